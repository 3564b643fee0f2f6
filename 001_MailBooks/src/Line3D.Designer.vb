<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Line3D
    Inherits UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        Me.Name = "Line3D"
        Me.Size = New System.Drawing.Size(100, 2)
        Me.ForeColor = Color.DarkGray
        Me.BackColor = Color.White
        ResumeLayout()
        PerformLayout()

    End Sub
End Class
