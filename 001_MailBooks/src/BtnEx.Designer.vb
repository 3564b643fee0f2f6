<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BtnEx
    Inherits System.Windows.Forms.Control

    'Control ueberschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BtnEx
        '
        Me.Name = "BtnEx"
        Me.Size = New System.Drawing.Size(80, 27)
        Me.BackColor = Me._backColor
        Me.ForeColor = Me._foreColor
        Me.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Text = ""

        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
