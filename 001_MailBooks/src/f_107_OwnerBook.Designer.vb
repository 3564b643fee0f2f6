<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_107_OwnerBook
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_107_OwnerBook))
        Me.btnLang = New MailBooks.BtnEx()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.lblSeria = New System.Windows.Forms.Label()
        Me.txtLang = New MailBooks.TxtEx()
        Me.txtSeria = New MailBooks.TxtEx()
        Me.txtName = New MailBooks.TxtEx()
        Me.lblName = New System.Windows.Forms.Label()
        Me.btnFormat = New MailBooks.BtnEx()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.txtFormat = New MailBooks.TxtEx()
        Me.btnBook = New MailBooks.BtnEx()
        Me.lblPart = New System.Windows.Forms.Label()
        Me.txtPart = New MailBooks.TxtEx()
        Me.btnSave = New MailBooks.BtnEx()
        Me.btnExit = New MailBooks.BtnEx()
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.txtAuthor = New MailBooks.TxtEx()
        Me.btnAll = New MailBooks.BtnEx()
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSimilar = New MailBooks.BtnEx()
        Me.SuspendLayout()
        '
        'btnLang
        '
        Me.btnLang.Enabled = False
        Me.btnLang.Image = CType(resources.GetObject("btnLang.Image"), System.Drawing.Image)
        Me.btnLang.Location = New System.Drawing.Point(255, 131)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(23, 23)
        Me.btnLang.TabIndex = 15
        '
        'lblLang
        '
        Me.lblLang.AutoSize = True
        Me.lblLang.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblLang.Location = New System.Drawing.Point(18, 134)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Size = New System.Drawing.Size(34, 16)
        Me.lblLang.TabIndex = 13
        Me.lblLang.Text = "Ланг:"
        '
        'lblSeria
        '
        Me.lblSeria.AutoSize = True
        Me.lblSeria.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblSeria.Location = New System.Drawing.Point(534, 76)
        Me.lblSeria.Name = "lblSeria"
        Me.lblSeria.Size = New System.Drawing.Size(65, 16)
        Me.lblSeria.TabIndex = 11
        Me.lblSeria.Text = "Серийная:"
        '
        'txtLang
        '
        Me.txtLang.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtLang.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtLang.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLang.Location = New System.Drawing.Point(101, 131)
        Me.txtLang.MaxLength = 2
        Me.txtLang.Name = "txtLang"
        Me.txtLang.ReadOnly = True
        Me.txtLang.Size = New System.Drawing.Size(153, 23)
        Me.txtLang.TabIndex = 4
        '
        'txtSeria
        '
        Me.txtSeria.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtSeria.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSeria.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSeria.Location = New System.Drawing.Point(605, 73)
        Me.txtSeria.MaxLength = 100
        Me.txtSeria.Name = "txtSeria"
        Me.txtSeria.ReadOnly = True
        Me.txtSeria.Size = New System.Drawing.Size(361, 23)
        Me.txtSeria.TabIndex = 2
        '
        'txtName
        '
        Me.txtName.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtName.Location = New System.Drawing.Point(101, 44)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(793, 23)
        Me.txtName.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblName.Location = New System.Drawing.Point(18, 47)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(62, 16)
        Me.lblName.TabIndex = 9
        Me.lblName.Text = "Название:"
        '
        'btnFormat
        '
        Me.btnFormat.Enabled = False
        Me.btnFormat.Image = CType(resources.GetObject("btnFormat.Image"), System.Drawing.Image)
        Me.btnFormat.Location = New System.Drawing.Point(255, 160)
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(23, 23)
        Me.btnFormat.TabIndex = 16
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(18, 163)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(53, 16)
        Me.lblFormat.TabIndex = 14
        Me.lblFormat.Text = "Формат:"
        '
        'txtFormat
        '
        Me.txtFormat.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtFormat.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtFormat.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFormat.Location = New System.Drawing.Point(101, 160)
        Me.txtFormat.MaxLength = 5
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.ReadOnly = True
        Me.txtFormat.Size = New System.Drawing.Size(153, 23)
        Me.txtFormat.TabIndex = 5
        '
        'btnBook
        '
        Me.btnBook.Image = CType(resources.GetObject("btnBook.Image"), System.Drawing.Image)
        Me.btnBook.Location = New System.Drawing.Point(895, 44)
        Me.btnBook.Name = "btnBook"
        Me.btnBook.Size = New System.Drawing.Size(23, 23)
        Me.btnBook.TabIndex = 6
        Me.TTT.SetToolTip(Me.btnBook, "Выбрать книгу")
        '
        'lblPart
        '
        Me.lblPart.AutoSize = True
        Me.lblPart.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblPart.Location = New System.Drawing.Point(18, 105)
        Me.lblPart.Name = "lblPart"
        Me.lblPart.Size = New System.Drawing.Size(70, 16)
        Me.lblPart.TabIndex = 12
        Me.lblPart.Text = "Часть серии:"
        '
        'txtPart
        '
        Me.txtPart.AllowedSimbols = "0123456789"
        Me.txtPart.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtPart.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPart.Location = New System.Drawing.Point(101, 102)
        Me.txtPart.MaxLength = 5
        Me.txtPart.Name = "txtPart"
        Me.txtPart.ReadOnly = True
        Me.txtPart.Size = New System.Drawing.Size(177, 23)
        Me.txtPart.TabIndex = 3
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(730, 156)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(115, 27)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Записать"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(851, 156)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(115, 27)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "Выйти"
        '
        'lblAuthor
        '
        Me.lblAuthor.AutoSize = True
        Me.lblAuthor.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.lblAuthor.Location = New System.Drawing.Point(18, 76)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(43, 16)
        Me.lblAuthor.TabIndex = 10
        Me.lblAuthor.Text = "Автор:"
        '
        'txtAuthor
        '
        Me.txtAuthor.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAuthor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor.Location = New System.Drawing.Point(101, 73)
        Me.txtAuthor.MaxLength = 100
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.ReadOnly = True
        Me.txtAuthor.Size = New System.Drawing.Size(398, 23)
        Me.txtAuthor.TabIndex = 1
        '
        'btnAll
        '
        Me.btnAll.Image = CType(resources.GetObject("btnAll.Image"), System.Drawing.Image)
        Me.btnAll.Location = New System.Drawing.Point(943, 44)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(23, 23)
        Me.btnAll.TabIndex = 17
        Me.TTT.SetToolTip(Me.btnAll, "Выбрать все книги автора")
        '
        'TTT
        '
        '
        'btnSimilar
        '
        Me.btnSimilar.Image = CType(resources.GetObject("btnSimilar.Image"), System.Drawing.Image)
        Me.btnSimilar.Location = New System.Drawing.Point(919, 44)
        Me.btnSimilar.Name = "btnSimilar"
        Me.btnSimilar.Size = New System.Drawing.Size(23, 23)
        Me.btnSimilar.TabIndex = 18
        Me.TTT.SetToolTip(Me.btnSimilar, "Выбрать все книги автора с таким же названием")
        '
        'f_107_OwnerBook
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(984, 201)
        Me.ColorTheme = RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.btnSimilar)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.lblAuthor)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblPart)
        Me.Controls.Add(Me.txtPart)
        Me.Controls.Add(Me.btnBook)
        Me.Controls.Add(Me.btnFormat)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.txtFormat)
        Me.Controls.Add(Me.btnLang)
        Me.Controls.Add(Me.lblLang)
        Me.Controls.Add(Me.lblSeria)
        Me.Controls.Add(Me.txtLang)
        Me.Controls.Add(Me.txtSeria)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.KeyPreview = True
        Me.Name = "f_107_OwnerBook"
        Me.Text = "Редактирование данных книги"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLang As BtnEx
    Friend WithEvents lblLang As Label
    Friend WithEvents lblSeria As Label
    Friend WithEvents txtLang As TxtEx
    Friend WithEvents txtSeria As TxtEx
    Friend WithEvents txtName As TxtEx
    Friend WithEvents lblName As Label
    Friend WithEvents btnFormat As BtnEx
    Friend WithEvents lblFormat As Label
    Friend WithEvents txtFormat As TxtEx
    Friend WithEvents btnBook As BtnEx
    Friend WithEvents lblPart As Label
    Friend WithEvents txtPart As TxtEx
    Friend WithEvents btnSave As BtnEx
    Friend WithEvents btnExit As BtnEx
    Friend WithEvents lblAuthor As Label
    Friend WithEvents txtAuthor As TxtEx
    Friend WithEvents TTT As ToolTip
    Friend WithEvents btnAll As BtnEx
    Friend WithEvents btnSimilar As BtnEx
End Class
