<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Combo
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)

        _created = False

        Try
            If Disposing Then
                If Not components Is Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try

    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.LBL = New System.Windows.Forms.Label
        Me.TMR = New System.Windows.Forms.Timer
        Me.tmrShow = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        ' tmrShow
        '
        Me.tmrShow.Interval = 10
        Me.tmrShow.Stop()
        '
        ' TMR
        '
        Me.TMR.Interval = 10
        Me.TMR.Stop()
        '
        ' LBL
        '
        Me.LBL.BackColor = System.Drawing.Color.White
        Me.LBL.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL.Location = New System.Drawing.Point(1, 1)
        Me.LBL.Name = "LBL"
        Me.LBL.Size = New System.Drawing.Size(84, 21)
        Me.LBL.TabIndex = 0
        Me.LBL.Text = ""
        Me.LBL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        ' Combo
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.LBL)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ForeColor = System.Drawing.Color.Black
        Me.MaximumSize = New System.Drawing.Size(2000, 23)
        Me.MinimumSize = New System.Drawing.Size(25, 23)
        Me.Name = "Combo"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(106, 23)
        Tag = -1
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents LBL As System.Windows.Forms.Label
    Private WithEvents TMR As System.Windows.Forms.Timer
    Private WithEvents tmrShow As System.Windows.Forms.Timer

End Class
