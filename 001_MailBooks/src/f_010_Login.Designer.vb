<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_010_Login
    Inherits MailBooks.RForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_010_Login))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.txtUserName = New MailBooks.TxtEx()
        Me.txtUserPass = New MailBooks.TxtEx()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.btnExit = New MailBooks.BtnEx()
        Me.btnOK = New MailBooks.BtnEx()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.txtMail = New MailBooks.TxtEx()
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkShow = New MailBooks.RadioBtn()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(4, 28)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(165, 193)
        Me.LogoPictureBox.TabIndex = 59
        Me.LogoPictureBox.TabStop = False
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(177, 54)
        Me.txtUserName.MaxLength = 15
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Required = True
        Me.txtUserName.ShortcutsEnabled = False
        Me.txtUserName.Size = New System.Drawing.Size(220, 23)
        Me.txtUserName.TabIndex = 0
        Me.TTT.SetToolTip(Me.txtUserName, "Потребителско име")
        '
        'txtUserPass
        '
        Me.txtUserPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtUserPass.Location = New System.Drawing.Point(178, 104)
        Me.txtUserPass.MaxLength = 15
        Me.txtUserPass.Name = "txtUserPass"
        Me.txtUserPass.Required = True
        Me.txtUserPass.ShortcutsEnabled = False
        Me.txtUserPass.Size = New System.Drawing.Size(195, 23)
        Me.txtUserPass.TabIndex = 1
        Me.TTT.SetToolTip(Me.txtUserPass, "Парола")
        Me.txtUserPass.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(175, 86)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(156, 16)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "Парола"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(175, 36)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(156, 16)
        Me.lblUserName.TabIndex = 4
        Me.lblUserName.Text = "Потребителско име"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(291, 186)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(106, 27)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Отказ"
        Me.TTT.SetToolTip(Me.btnExit, "Отказ")
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnOK.Location = New System.Drawing.Point(177, 186)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(106, 27)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "Запиши"
        Me.TTT.SetToolTip(Me.btnOK, "Запиши регистрационните данни ")
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.Location = New System.Drawing.Point(175, 136)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(201, 16)
        Me.lblMail.TabIndex = 61
        Me.lblMail.Text = "ел.поща(E-mail)"
        Me.lblMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMail
        '
        Me.txtMail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMail.Location = New System.Drawing.Point(177, 154)
        Me.txtMail.MaxLength = 50
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Required = True
        Me.txtMail.Size = New System.Drawing.Size(220, 23)
        Me.txtMail.TabIndex = 60
        Me.TTT.SetToolTip(Me.txtMail, "Ел.поща ")
        '
        'chkShow
        '
        Me.chkShow.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chkShow.BorderColor = System.Drawing.Color.SteelBlue
        Me.chkShow.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkShow.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.chkShow.ControlStyle = MailBooks.RadioBtn.enmControlStyle.CheckBoxOnly
        Me.chkShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkShow.Location = New System.Drawing.Point(374, 104)
        Me.chkShow.Name = "chkShow"
        Me.chkShow.Size = New System.Drawing.Size(23, 23)
        Me.chkShow.TabIndex = 62
        Me.chkShow.Text = "RadioBtn1"
        '
        'f_010_Login
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(409, 225)
        Me.ColorTheme = MailBooks.enmColorTheme.Metalic
        Me.Controls.Add(Me.chkShow)
        Me.Controls.Add(Me.lblMail)
        Me.Controls.Add(Me.txtMail)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.txtUserPass)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.MinimizeBox = False
        Me.Name = "f_010_Login"
        Me.Text = "Регистриране"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TopMost = True
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Public WithEvents txtUserName As MailBooks.TxtEx
    Public WithEvents txtUserPass As MailBooks.TxtEx
    Public WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents lblUserName As System.Windows.Forms.Label
    Public WithEvents btnExit As MailBooks.BtnEx
    Public WithEvents btnOK As MailBooks.BtnEx
    Public WithEvents lblMail As System.Windows.Forms.Label
    Public WithEvents txtMail As MailBooks.TxtEx
    Friend WithEvents TTT As System.Windows.Forms.ToolTip
    Friend WithEvents chkShow As MailBooks.RadioBtn
End Class
