Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TxtEx

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

#Region ".Windows Form Designer generated code"
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.T = New System.Windows.Forms.TextBox()
        Me.TimerFocus = New System.Windows.Forms.Timer(Me.components)
        Me.TimerText = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'T
        '
        Me.T.BackColor = System.Drawing.Color.White
        Me.T.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.T.Name = "T"
        Me.T.Multiline = False
        Me.T.Text = ""
        Me.T.WordWrap = False
        '
        'TimerFocus
        '
        Me.TimerFocus.Interval = 5
        '
        'TimerText
        '
        Me.TimerText.Interval = 5
        '
        'TxtEx
        '
        Me.Controls.Add(Me.T)
        Me.BackColor = System.Drawing.Color.White
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.Padding = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.Margin = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.Name = Name
        Me.Text = ""
        Me.Cursor = Me.T.Cursor
        Me.Size = New System.Drawing.Size(100, 23)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Private WithEvents T As System.Windows.Forms.TextBox
    Private WithEvents TimerFocus As System.Windows.Forms.Timer
    Private WithEvents TimerText As System.Windows.Forms.Timer

End Class
