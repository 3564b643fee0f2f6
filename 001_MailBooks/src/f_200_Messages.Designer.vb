<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_200_Messages
    Inherits RForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_200_Messages))
        Me.fraIN = New MailBooks.GFrame()
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.L1 = New System.Windows.Forms.Label()
        Me.L2 = New System.Windows.Forms.Label()
        Me.txtUser = New MailBooks.TxtEx()
        Me.L3 = New System.Windows.Forms.Label()
        Me.btnUser = New MailBooks.BtnEx()
        Me.L4 = New System.Windows.Forms.Label()
        Me.fraOUT = New MailBooks.GFrame()
        Me.TXT = New MailBooks.TxtEx()
        Me.btnSend = New MailBooks.BtnEx()
        Me.btnExit = New MailBooks.BtnEx()
        Me.tmrMsg = New System.Windows.Forms.Timer(Me.components)
        Me.btnHistory = New MailBooks.BtnEx()
        Me.L5 = New System.Windows.Forms.Label()
        Me.L6 = New System.Windows.Forms.Label()
        Me.fraIN.SuspendLayout()
        Me.fraOUT.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraIN
        '
        Me.fraIN.BackColorBegin = System.Drawing.Color.White
        Me.fraIN.BackColorEnd = System.Drawing.Color.White
        Me.fraIN.Controls.Add(Me.RTB)
        Me.fraIN.Location = New System.Drawing.Point(24, 59)
        Me.fraIN.Margin = New System.Windows.Forms.Padding(20, 30, 20, 10)
        Me.fraIN.Name = "fraIN"
        Me.fraIN.Padding = New System.Windows.Forms.Padding(10)
        Me.fraIN.Size = New System.Drawing.Size(752, 270)
        Me.fraIN.TabIndex = 1
        Me.fraIN.TabStop = False
        '
        'RTB
        '
        Me.RTB.BackColor = System.Drawing.Color.White
        Me.RTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTB.Location = New System.Drawing.Point(10, 10)
        Me.RTB.Name = "RTB"
        Me.RTB.Size = New System.Drawing.Size(732, 250)
        Me.RTB.TabIndex = 1
        Me.RTB.Text = ""
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L1.Location = New System.Drawing.Point(21, 40)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(202, 16)
        Me.L1.TabIndex = 2
        Me.L1.Text = "Σημαντικές πληροφορίες :"
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L2.Location = New System.Drawing.Point(21, 349)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(232, 16)
        Me.L2.TabIndex = 3
        Me.L2.Text = "Αποστολή Νέου Μηνύματος στον :"
        '
        'txtUser
        '
        Me.txtUser.AllowClear = True
        Me.txtUser.AutoFind = True
        Me.txtUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtUser.Location = New System.Drawing.Point(24, 393)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.ReadOnly = True
        Me.txtUser.Size = New System.Drawing.Size(728, 23)
        Me.txtUser.TabIndex = 4
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.Location = New System.Drawing.Point(21, 374)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(101, 16)
        Me.L3.TabIndex = 5
        Me.L3.Text = "Πληκτρολόγησε :"
        '
        'btnUser
        '
        Me.btnUser.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnUser.Image = CType(resources.GetObject("btnUser.Image"), System.Drawing.Image)
        Me.btnUser.Location = New System.Drawing.Point(753, 393)
        Me.btnUser.MaskColorBottomLeft = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnUser.MaskColorBottomRight = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnUser.MaskColorTopLeft = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnUser.MaskColorTopRight = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnUser.Name = "btnUser"
        Me.btnUser.Size = New System.Drawing.Size(23, 23)
        Me.btnUser.TabIndex = 22
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.Location = New System.Drawing.Point(21, 431)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(273, 16)
        Me.L4.TabIndex = 23
        Me.L4.Text = "Γράψε το Κείμενο του Μηνύματος. Η αποστολή του"
        '
        'fraOUT
        '
        Me.fraOUT.BackColorBegin = System.Drawing.Color.White
        Me.fraOUT.BackColorEnd = System.Drawing.Color.White
        Me.fraOUT.Controls.Add(Me.TXT)
        Me.fraOUT.Location = New System.Drawing.Point(24, 449)
        Me.fraOUT.Margin = New System.Windows.Forms.Padding(20, 30, 20, 10)
        Me.fraOUT.Name = "fraOUT"
        Me.fraOUT.Padding = New System.Windows.Forms.Padding(7)
        Me.fraOUT.Size = New System.Drawing.Size(752, 83)
        Me.fraOUT.TabIndex = 24
        Me.fraOUT.TabStop = False
        '
        'TXT
        '
        Me.TXT.AcceptsReturn = True
        Me.TXT.AllowClear = True
        Me.TXT.BorderColor = System.Drawing.Color.White
        Me.TXT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TXT.Location = New System.Drawing.Point(7, 7)
        Me.TXT.MultiLine = True
        Me.TXT.Name = "TXT"
        Me.TXT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TXT.Size = New System.Drawing.Size(738, 69)
        Me.TXT.TabIndex = 5
        Me.TXT.WordWrap = True
        '
        'btnSend
        '
        Me.btnSend.Enabled = False
        Me.btnSend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSend.Location = New System.Drawing.Point(540, 551)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(115, 27)
        Me.btnSend.TabIndex = 25
        Me.btnSend.Text = "Αποστολή"
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnExit.Location = New System.Drawing.Point(661, 551)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(115, 27)
        Me.btnExit.TabIndex = 26
        Me.btnExit.Text = "Έξοδος"
        '
        'tmrMsg
        '
        Me.tmrMsg.Interval = 5000
        '
        'btnHistory
        '
        Me.btnHistory.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnHistory.Location = New System.Drawing.Point(24, 551)
        Me.btnHistory.Name = "btnHistory"
        Me.btnHistory.Size = New System.Drawing.Size(115, 27)
        Me.btnHistory.TabIndex = 27
        Me.btnHistory.Text = "Κονσόλα"
        '
        'L5
        '
        Me.L5.ForeColor = System.Drawing.Color.Blue
        Me.L5.Location = New System.Drawing.Point(159, 374)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(621, 16)
        Me.L5.TabIndex = 28
        Me.L5.Text = "Για αποστολή κλικ πάνω στο όνομα του παραλήπτη."
        Me.L5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.L5.Visible = False
        '
        'L6
        '
        Me.L6.AutoSize = True
        Me.L6.ForeColor = System.Drawing.Color.Blue
        Me.L6.Location = New System.Drawing.Point(515, 431)
        Me.L6.Name = "L6"
        Me.L6.Size = New System.Drawing.Size(265, 16)
        Me.L6.TabIndex = 30
        Me.L6.Text = "static"
        Me.L6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.L6.Visible = False
        '
        'f_200_Messages
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.ColorTheme = MailBooks.enmColorTheme.Metalic
        Me.Controls.Add(Me.L6)
        Me.Controls.Add(Me.L5)
        Me.Controls.Add(Me.btnHistory)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.fraOUT)
        Me.Controls.Add(Me.L4)
        Me.Controls.Add(Me.btnUser)
        Me.Controls.Add(Me.L3)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.L2)
        Me.Controls.Add(Me.L1)
        Me.Controls.Add(Me.fraIN)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "f_200_Messages"
        Me.Text = "Διαχείριση Μηνυμάτων"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.fraIN.ResumeLayout(False)
        Me.fraOUT.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fraIN As MailBooks.GFrame
    Friend WithEvents RTB As System.Windows.Forms.RichTextBox
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents txtUser As MailBooks.TxtEx
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents btnUser As MailBooks.BtnEx
    Friend WithEvents L4 As System.Windows.Forms.Label
    Friend WithEvents fraOUT As MailBooks.GFrame
    Friend WithEvents btnSend As MailBooks.BtnEx
    Friend WithEvents btnExit As MailBooks.BtnEx
    Friend WithEvents TXT As MailBooks.TxtEx
    Friend WithEvents tmrMsg As System.Windows.Forms.Timer
    Friend WithEvents btnHistory As MailBooks.BtnEx
    Friend WithEvents L5 As System.Windows.Forms.Label
    Friend WithEvents L6 As System.Windows.Forms.Label
End Class
