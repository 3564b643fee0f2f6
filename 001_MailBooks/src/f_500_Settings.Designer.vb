Imports MailBooks

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_500_Settings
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
        Me.l1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.l2 = New System.Windows.Forms.Label()
        Me.pnlFind = New System.Windows.Forms.Panel()
        Me.chkGenre = New MailBooks.RadioBtn()
        Me.chkSeria = New MailBooks.RadioBtn()
        Me.chkAutor = New MailBooks.RadioBtn()
        Me.chkName = New MailBooks.RadioBtn()
        Me.optMain = New MailBooks.RadioBtn()
        Me.optFull = New MailBooks.RadioBtn()
        Me.optMy = New MailBooks.RadioBtn()
        Me.chkOwner = New MailBooks.RadioBtn()
        Me.l3 = New System.Windows.Forms.Label()
        Me.l4 = New System.Windows.Forms.Label()
        Me.btnExit = New MailBooks.BtnEx()
        Me.btnMainSave = New MailBooks.BtnEx()
        Me.btnMainNull = New MailBooks.BtnEx()
        Me.TxtEx1 = New MailBooks.TxtEx()
        Me.btnFullNull = New MailBooks.BtnEx()
        Me.btnFullSave = New MailBooks.BtnEx()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New MailBooks.BtnEx()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.SuspendLayout()
        '
        'l1
        '
        Me.l1.AutoSize = True
        Me.l1.Location = New System.Drawing.Point(35, 75)
        Me.l1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.l1.Name = "l1"
        Me.l1.Size = New System.Drawing.Size(99, 16)
        Me.l1.TabIndex = 21
        Me.l1.Text = "What to show"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optMy)
        Me.Panel1.Controls.Add(Me.optFull)
        Me.Panel1.Controls.Add(Me.optMain)
        Me.Panel1.Location = New System.Drawing.Point(324, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 81)
        Me.Panel1.TabIndex = 20
        '
        'l2
        '
        Me.l2.AutoSize = True
        Me.l2.Location = New System.Drawing.Point(35, 190)
        Me.l2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.l2.Name = "l2"
        Me.l2.Size = New System.Drawing.Size(274, 16)
        Me.l2.TabIndex = 26
        Me.l2.Text = "Selection characters when typing (search)"
        '
        'pnlFind
        '
        Me.pnlFind.Controls.Add(Me.chkGenre)
        Me.pnlFind.Controls.Add(Me.chkSeria)
        Me.pnlFind.Controls.Add(Me.chkAutor)
        Me.pnlFind.Controls.Add(Me.chkName)
        Me.pnlFind.Location = New System.Drawing.Point(324, 187)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(232, 52)
        Me.pnlFind.TabIndex = 27
        '
        'chkGenre
        '
        Me.chkGenre.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.chkGenre.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.chkGenre.Checked = True
        Me.chkGenre.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkGenre.CheckValue = 1
        Me.chkGenre.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkGenre.Location = New System.Drawing.Point(0, 29)
        Me.chkGenre.Modified = True
        Me.chkGenre.Name = "chkGenre"
        Me.chkGenre.Size = New System.Drawing.Size(129, 23)
        Me.chkGenre.TabIndex = 9
        Me.chkGenre.Tag = "4"
        Me.chkGenre.Text = "Genre"
        Me.chkGenre.TextPosition = New System.Drawing.Point(24, 3)
        '
        'chkSeria
        '
        Me.chkSeria.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.chkSeria.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.chkSeria.Checked = True
        Me.chkSeria.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkSeria.CheckValue = 1
        Me.chkSeria.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkSeria.Location = New System.Drawing.Point(136, 29)
        Me.chkSeria.Modified = True
        Me.chkSeria.Name = "chkSeria"
        Me.chkSeria.Size = New System.Drawing.Size(96, 23)
        Me.chkSeria.TabIndex = 7
        Me.chkSeria.Tag = "3"
        Me.chkSeria.Text = "Cycle"
        Me.chkSeria.TextPosition = New System.Drawing.Point(24, 3)
        '
        'chkAutor
        '
        Me.chkAutor.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.chkAutor.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.chkAutor.Checked = True
        Me.chkAutor.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkAutor.CheckValue = 1
        Me.chkAutor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkAutor.Location = New System.Drawing.Point(136, 0)
        Me.chkAutor.Modified = True
        Me.chkAutor.Name = "chkAutor"
        Me.chkAutor.Size = New System.Drawing.Size(96, 23)
        Me.chkAutor.TabIndex = 6
        Me.chkAutor.Tag = "1"
        Me.chkAutor.Text = "Author"
        Me.chkAutor.TextPosition = New System.Drawing.Point(24, 3)
        '
        'chkName
        '
        Me.chkName.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.chkName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.chkName.Checked = True
        Me.chkName.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkName.CheckValue = 1
        Me.chkName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkName.Location = New System.Drawing.Point(0, 0)
        Me.chkName.Modified = True
        Me.chkName.Name = "chkName"
        Me.chkName.Size = New System.Drawing.Size(129, 23)
        Me.chkName.TabIndex = 5
        Me.chkName.Tag = "2"
        Me.chkName.Text = "Name"
        Me.chkName.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optMain
        '
        Me.optMain.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optMain.BorderColor = System.Drawing.Color.SteelBlue
        Me.optMain.Checked = True
        Me.optMain.CheckMarkColor = System.Drawing.Color.Blue
        Me.optMain.CheckValue = 1
        Me.optMain.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optMain.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optMain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optMain.Location = New System.Drawing.Point(0, 0)
        Me.optMain.Modified = True
        Me.optMain.Name = "optMain"
        Me.optMain.Size = New System.Drawing.Size(232, 23)
        Me.optMain.TabIndex = 6
        Me.optMain.Tag = "2"
        Me.optMain.Text = "Only for account (My)"
        Me.optMain.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optFull
        '
        Me.optFull.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optFull.BorderColor = System.Drawing.Color.SteelBlue
        Me.optFull.CheckMarkColor = System.Drawing.Color.Blue
        Me.optFull.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optFull.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optFull.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optFull.Location = New System.Drawing.Point(0, 29)
        Me.optFull.Name = "optFull"
        Me.optFull.Size = New System.Drawing.Size(232, 23)
        Me.optFull.TabIndex = 7
        Me.optFull.Tag = "2"
        Me.optFull.Text = "Full of account + group + link"
        Me.optFull.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optMy
        '
        Me.optMy.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optMy.BorderColor = System.Drawing.Color.SteelBlue
        Me.optMy.CheckMarkColor = System.Drawing.Color.Blue
        Me.optMy.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optMy.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optMy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optMy.Location = New System.Drawing.Point(0, 58)
        Me.optMy.Name = "optMy"
        Me.optMy.Size = New System.Drawing.Size(232, 23)
        Me.optMy.TabIndex = 8
        Me.optMy.Tag = "2"
        Me.optMy.Text = "All including my"
        Me.optMy.TextPosition = New System.Drawing.Point(24, 3)
        '
        'chkOwner
        '
        Me.chkOwner.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.chkOwner.BorderColor = System.Drawing.Color.SteelBlue
        Me.chkOwner.Checked = True
        Me.chkOwner.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkOwner.CheckValue = 1
        Me.chkOwner.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.chkOwner.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkOwner.Location = New System.Drawing.Point(324, 273)
        Me.chkOwner.Modified = True
        Me.chkOwner.Name = "chkOwner"
        Me.chkOwner.Size = New System.Drawing.Size(232, 23)
        Me.chkOwner.TabIndex = 28
        Me.chkOwner.Tag = "5"
        Me.chkOwner.Text = "Books owners"
        Me.chkOwner.TextPosition = New System.Drawing.Point(24, 3)
        '
        'l3
        '
        Me.l3.AutoSize = True
        Me.l3.Location = New System.Drawing.Point(35, 273)
        Me.l3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.l3.Name = "l3"
        Me.l3.Size = New System.Drawing.Size(274, 16)
        Me.l3.TabIndex = 29
        Me.l3.Text = "Auto selection (0-5) tabs on the right panel"
        '
        'l4
        '
        Me.l4.AutoSize = True
        Me.l4.Location = New System.Drawing.Point(35, 334)
        Me.l4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.l4.Name = "l4"
        Me.l4.Size = New System.Drawing.Size(224, 16)
        Me.l4.TabIndex = 30
        Me.l4.Text = "Auto selection account in the list of"
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnExit.Location = New System.Drawing.Point(445, 412)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(111, 27)
        Me.btnExit.TabIndex = 31
        Me.btnExit.Text = "Exit"
        '
        'btnMainSave
        '
        Me.btnMainSave.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnMainSave.Location = New System.Drawing.Point(324, 471)
        Me.btnMainSave.Name = "btnMainSave"
        Me.btnMainSave.Size = New System.Drawing.Size(111, 23)
        Me.btnMainSave.TabIndex = 32
        Me.btnMainSave.Text = "Save"
        '
        'btnMainNull
        '
        Me.btnMainNull.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnMainNull.Location = New System.Drawing.Point(445, 471)
        Me.btnMainNull.Name = "btnMainNull"
        Me.btnMainNull.Size = New System.Drawing.Size(111, 23)
        Me.btnMainNull.TabIndex = 33
        Me.btnMainNull.Text = "Delete"
        '
        'TxtEx1
        '
        Me.TxtEx1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TxtEx1.Location = New System.Drawing.Point(582, 331)
        Me.TxtEx1.Name = "TxtEx1"
        Me.TxtEx1.Size = New System.Drawing.Size(100, 23)
        Me.TxtEx1.TabIndex = 34
        '
        'btnFullNull
        '
        Me.btnFullNull.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnFullNull.Location = New System.Drawing.Point(445, 360)
        Me.btnFullNull.Name = "btnFullNull"
        Me.btnFullNull.Size = New System.Drawing.Size(111, 23)
        Me.btnFullNull.TabIndex = 37
        Me.btnFullNull.Text = "Delete"
        '
        'btnFullSave
        '
        Me.btnFullSave.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnFullSave.Location = New System.Drawing.Point(324, 360)
        Me.btnFullSave.Name = "btnFullSave"
        Me.btnFullSave.Size = New System.Drawing.Size(111, 23)
        Me.btnFullSave.TabIndex = 36
        Me.btnFullSave.Text = "Save"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 363)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 16)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Substitute this account with a"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnSave.Location = New System.Drawing.Point(324, 412)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(111, 27)
        Me.btnSave.TabIndex = 38
        Me.btnSave.Text = "Save"
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(324, 331)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(232, 23)
        Me.Panel2.TabIndex = 39
        '
        'f_500_Settings
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(689, 501)
        Me.ColorTheme = MailBooks.enmColorTheme.Metalic
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnFullNull)
        Me.Controls.Add(Me.btnFullSave)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtEx1)
        Me.Controls.Add(Me.btnMainNull)
        Me.Controls.Add(Me.btnMainSave)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.l4)
        Me.Controls.Add(Me.l3)
        Me.Controls.Add(Me.chkOwner)
        Me.Controls.Add(Me.pnlFind)
        Me.Controls.Add(Me.l2)
        Me.Controls.Add(Me.l1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "f_500_Settings"
        Me.Text = "Settings and search"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Panel1.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents l1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents l2 As System.Windows.Forms.Label
    Friend WithEvents optMy As MailBooks.RadioBtn
    Friend WithEvents optFull As MailBooks.RadioBtn
    Friend WithEvents optMain As MailBooks.RadioBtn
    Friend WithEvents pnlFind As System.Windows.Forms.Panel
    Friend WithEvents chkGenre As MailBooks.RadioBtn
    Friend WithEvents chkSeria As MailBooks.RadioBtn
    Friend WithEvents chkAutor As MailBooks.RadioBtn
    Friend WithEvents chkName As MailBooks.RadioBtn
    Friend WithEvents chkOwner As MailBooks.RadioBtn
    Friend WithEvents l3 As System.Windows.Forms.Label
    Friend WithEvents l4 As System.Windows.Forms.Label
    Public WithEvents btnExit As MailBooks.BtnEx
    Public WithEvents btnMainSave As MailBooks.BtnEx
    Public WithEvents btnMainNull As MailBooks.BtnEx
    Friend WithEvents TxtEx1 As MailBooks.TxtEx
    Public WithEvents btnFullNull As MailBooks.BtnEx
    Public WithEvents btnFullSave As MailBooks.BtnEx
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnSave As MailBooks.BtnEx
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
