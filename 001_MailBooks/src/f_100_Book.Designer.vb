<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_100_Book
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
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.txtAuthor = New MailBooks.TxtEx()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New MailBooks.TxtEx()
        Me.lblSeria = New System.Windows.Forms.Label()
        Me.txtSeria = New MailBooks.TxtEx()
        Me.lblPart = New System.Windows.Forms.Label()
        Me.txtPart = New MailBooks.TxtEx()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.txtYear = New MailBooks.TxtEx()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.txtLang = New MailBooks.TxtEx()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.txtFormat = New MailBooks.TxtEx()
        Me.lblWorkers = New System.Windows.Forms.Label()
        Me.txtWorkers = New MailBooks.TxtEx()
        Me.lblNotes = New System.Windows.Forms.Label()
        Me.txtNotes = New MailBooks.TxtEx()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.txtLink = New MailBooks.TxtEx()
        Me.lblAnnotation = New System.Windows.Forms.Label()
        Me.txtAnnotation = New MailBooks.TxtEx()
        Me.btnLang = New MailBooks.BtnEx()
        Me.btnFormat = New MailBooks.BtnEx()
        Me.btnSave = New MailBooks.BtnEx()
        Me.btnExit = New MailBooks.BtnEx()
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lblAuthor
        '
        Me.lblAuthor.AutoSize = True
        Me.lblAuthor.Location = New System.Drawing.Point(18, 47)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(70, 16)
        Me.lblAuthor.TabIndex = 20
        Me.lblAuthor.Text = "lblAuthor"
        '
        'txtAuthor
        '
        Me.txtAuthor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAuthor.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor.Location = New System.Drawing.Point(101, 44)
        Me.txtAuthor.MaxLength = 100
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(398, 23)
        Me.txtAuthor.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(18, 76)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(70, 16)
        Me.lblName.TabIndex = 21
        Me.lblName.Text = "lblName"
        '
        'txtName
        '
        Me.txtName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtName.Location = New System.Drawing.Point(101, 73)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(793, 23)
        Me.txtName.TabIndex = 1
        '
        'lblSeria
        '
        Me.lblSeria.AutoSize = True
        Me.lblSeria.Location = New System.Drawing.Point(505, 47)
        Me.lblSeria.Name = "lblSeria"
        Me.lblSeria.Size = New System.Drawing.Size(70, 16)
        Me.lblSeria.TabIndex = 22
        Me.lblSeria.Text = "lblSeria"
        '
        'txtSeria
        '
        Me.txtSeria.ReadOnly = True
        Me.txtSeria.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtSeria.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSeria.Location = New System.Drawing.Point(605, 44)
        Me.txtSeria.MaxLength = 100
        Me.txtSeria.Name = "txtSeria"
        Me.txtSeria.Size = New System.Drawing.Size(361, 23)
        Me.txtSeria.TabIndex = 2
        '
        'lblPart
        '
        Me.lblPart.AutoSize = True
        Me.lblPart.Location = New System.Drawing.Point(18, 105)
        Me.lblPart.Name = "lblPart"
        Me.lblPart.Size = New System.Drawing.Size(70, 16)
        Me.lblPart.TabIndex = 23
        Me.lblPart.Text = "lblPart"
        '
        'txtPart
        '
        Me.txtPart.AllowedSimbols = "0123456789"
        Me.txtPart.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtPart.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPart.Location = New System.Drawing.Point(101, 102)
        Me.txtPart.MaxLength = 10
        Me.txtPart.Name = "txtPart"
        Me.txtPart.Size = New System.Drawing.Size(153, 23)
        Me.txtPart.TabIndex = 3
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Location = New System.Drawing.Point(295, 105)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(70, 16)
        Me.lblYear.TabIndex = 24
        Me.lblYear.Text = "lblYear"
        '
        'txtYear
        '
        Me.txtYear.AllowedSimbols = "0123456789"
        Me.txtYear.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtYear.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtYear.Location = New System.Drawing.Point(395, 102)
        Me.txtYear.MaxLength = 4
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(104, 23)
        Me.txtYear.TabIndex = 4
        '
        'lblLang
        '
        Me.lblLang.AutoSize = True
        Me.lblLang.Location = New System.Drawing.Point(18, 134)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Size = New System.Drawing.Size(70, 16)
        Me.lblLang.TabIndex = 25
        Me.lblLang.Text = "lblLang"
        '
        'txtLang
        '
        Me.txtLang.ReadOnly = True
        Me.txtLang.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtLang.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLang.Location = New System.Drawing.Point(101, 131)
        Me.txtLang.MaxLength = 10
        Me.txtLang.Name = "txtLang"
        Me.txtLang.Size = New System.Drawing.Size(153, 23)
        Me.txtLang.TabIndex = 5
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(295, 134)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(70, 16)
        Me.lblFormat.TabIndex = 26
        Me.lblFormat.Text = "lblFormat"
        '
        'txtFormat
        '
        Me.txtFormat.ReadOnly = True
        Me.txtFormat.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtFormat.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFormat.Location = New System.Drawing.Point(395, 131)
        Me.txtFormat.MaxLength = 20
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.Size = New System.Drawing.Size(104, 23)
        Me.txtFormat.TabIndex = 6
        '
        'lblWorkers
        '
        Me.lblWorkers.AutoSize = True
        Me.lblWorkers.Location = New System.Drawing.Point(505, 105)
        Me.lblWorkers.Name = "lblWorkers"
        Me.lblWorkers.Size = New System.Drawing.Size(70, 16)
        Me.lblWorkers.TabIndex = 27
        Me.lblWorkers.Text = "lblWorkers"
        '
        'txtWorkers
        '
        Me.txtWorkers.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtWorkers.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtWorkers.Location = New System.Drawing.Point(605, 102)
        Me.txtWorkers.MaxLength = 300
        Me.txtWorkers.Name = "txtWorkers"
        Me.txtWorkers.Size = New System.Drawing.Size(361, 23)
        Me.txtWorkers.TabIndex = 7
        '
        'lblNotes
        '
        Me.lblNotes.AutoSize = True
        Me.lblNotes.Location = New System.Drawing.Point(505, 134)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(70, 16)
        Me.lblNotes.TabIndex = 28
        Me.lblNotes.Text = "lblNotes"
        '
        'txtNotes
        '
        Me.txtNotes.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtNotes.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(605, 131)
        Me.txtNotes.MaxLength = 1000
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(361, 23)
        Me.txtNotes.TabIndex = 8
        '
        'lblLink
        '
        Me.lblLink.AutoSize = True
        Me.lblLink.Location = New System.Drawing.Point(18, 163)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(70, 16)
        Me.lblLink.TabIndex = 29
        Me.lblLink.Text = "lblLink"
        '
        'txtLink
        '
        Me.txtLink.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtLink.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLink.Location = New System.Drawing.Point(101, 160)
        Me.txtLink.MaxLength = 500
        Me.txtLink.Name = "txtLink"
        Me.txtLink.Size = New System.Drawing.Size(865, 23)
        Me.txtLink.TabIndex = 9
        '
        'lblAnnotation
        '
        Me.lblAnnotation.AutoSize = True
        Me.lblAnnotation.Location = New System.Drawing.Point(18, 192)
        Me.lblAnnotation.Name = "lblAnnotation"
        Me.lblAnnotation.Size = New System.Drawing.Size(70, 16)
        Me.lblAnnotation.TabIndex = 30
        Me.lblAnnotation.Text = "lblAnnotation"
        '
        'txtAnnotation
        '
        Me.txtAnnotation.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAnnotation.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAnnotation.Location = New System.Drawing.Point(101, 189)
        Me.txtAnnotation.MaxLength = 2000
        Me.txtAnnotation.Name = "txtAnnotation"
        Me.txtAnnotation.Size = New System.Drawing.Size(865, 23)
        Me.txtAnnotation.TabIndex = 10
        '
        'btnLang
        '
        Me.btnLang.Location = New System.Drawing.Point(255, 131)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(23, 23)
        Me.btnLang.TabIndex = 11
        Me.btnLang.Text = "..."
        Me.TTT.SetToolTip(Me.btnLang, "btnLang")
        '
        'btnFormat
        '
        Me.btnFormat.Location = New System.Drawing.Point(500, 131)
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(23, 23)
        Me.btnFormat.TabIndex = 12
        Me.btnFormat.Text = "..."
        Me.TTT.SetToolTip(Me.btnFormat, "btnFormat")
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(730, 222)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(115, 27)
        Me.btnSave.TabIndex = 13
        Me.btnSave.Text = "btnSave"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(851, 222)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(115, 27)
        Me.btnExit.TabIndex = 14
        Me.btnExit.Text = "btnExit"
        '
        'f_100_Book
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(984, 267)
        Me.ColorTheme = RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnLang)
        Me.Controls.Add(Me.btnFormat)
        Me.Controls.Add(Me.lblAuthor)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblSeria)
        Me.Controls.Add(Me.txtSeria)
        Me.Controls.Add(Me.lblPart)
        Me.Controls.Add(Me.txtPart)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.lblLang)
        Me.Controls.Add(Me.txtLang)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.txtFormat)
        Me.Controls.Add(Me.lblWorkers)
        Me.Controls.Add(Me.txtWorkers)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.txtLink)
        Me.Controls.Add(Me.lblAnnotation)
        Me.Controls.Add(Me.txtAnnotation)
        Me.KeyPreview = True
        Me.Name = "f_100_Book"
        Me.Text = "f_100_Book"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAuthor As Label
    Friend WithEvents txtAuthor As TxtEx
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TxtEx
    Friend WithEvents lblSeria As Label
    Friend WithEvents txtSeria As TxtEx
    Friend WithEvents lblPart As Label
    Friend WithEvents txtPart As TxtEx
    Friend WithEvents lblYear As Label
    Friend WithEvents txtYear As TxtEx
    Friend WithEvents lblLang As Label
    Friend WithEvents txtLang As TxtEx
    Friend WithEvents lblFormat As Label
    Friend WithEvents txtFormat As TxtEx
    Friend WithEvents lblWorkers As Label
    Friend WithEvents txtWorkers As TxtEx
    Friend WithEvents lblNotes As Label
    Friend WithEvents txtNotes As TxtEx
    Friend WithEvents lblLink As Label
    Friend WithEvents txtLink As TxtEx
    Friend WithEvents lblAnnotation As Label
    Friend WithEvents txtAnnotation As TxtEx
    Friend WithEvents btnLang As BtnEx
    Friend WithEvents btnFormat As BtnEx
    Friend WithEvents btnSave As BtnEx
    Friend WithEvents btnExit As BtnEx
    Friend WithEvents TTT As ToolTip
End Class
