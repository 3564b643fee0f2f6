<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_105_MainBooks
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_105_MainBooks))
        Me.btnSave = New MailBooks.BtnEx()
        Me.btnExit = New MailBooks.BtnEx()
        Me.btnSimilar = New MailBooks.BtnEx()
        Me.btnAll = New MailBooks.BtnEx()
        Me.btnBook = New MailBooks.BtnEx()
        Me.pnlAuthor = New MailBooks.PnlEx()
        Me.btnAuthor = New MailBooks.BtnEx()
        Me.txtAuthor4 = New MailBooks.TxtEx()
        Me.txtAuthor2 = New MailBooks.TxtEx()
        Me.txtAuthor3 = New MailBooks.TxtEx()
        Me.L3 = New System.Windows.Forms.Label()
        Me.L4 = New System.Windows.Forms.Label()
        Me.L2 = New System.Windows.Forms.Label()
        Me.L1 = New System.Windows.Forms.Label()
        Me.txtAuthor = New MailBooks.TxtEx()
        Me.optAuthor = New MailBooks.RadioBtn()
        Me.pnlBook = New MailBooks.PnlEx()
        Me.lblAName = New System.Windows.Forms.Label()
        Me.txtAName = New MailBooks.TxtEx()
        Me.pnlData = New System.Windows.Forms.Panel()
        Me.btnSeria = New MailBooks.BtnEx()
        Me.txtSeria = New MailBooks.TxtEx()
        Me.txtPart = New MailBooks.TxtEx()
        Me.txtLang = New MailBooks.TxtEx()
        Me.lblSeria = New System.Windows.Forms.Label()
        Me.lblPart = New System.Windows.Forms.Label()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.txtYear = New MailBooks.TxtEx()
        Me.txtAnnotation = New MailBooks.TxtEx()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.lblAnnot = New System.Windows.Forms.Label()
        Me.txtGenre = New MailBooks.TxtEx()
        Me.btnGenre = New MailBooks.BtnEx()
        Me.lblGenre = New System.Windows.Forms.Label()
        Me.Line3D1 = New MailBooks.Line3D()
        Me.optMove = New MailBooks.RadioBtn()
        Me.txtMove = New MailBooks.TxtEx()
        Me.lblMove = New System.Windows.Forms.Label()
        Me.optEdit = New MailBooks.RadioBtn()
        Me.txtName = New MailBooks.TxtEx()
        Me.lblName = New System.Windows.Forms.Label()
        Me.optBook = New MailBooks.RadioBtn()
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlSeria = New MailBooks.PnlEx()
        Me.btnNewSeria = New MailBooks.BtnEx()
        Me.btnOldSeria = New MailBooks.BtnEx()
        Me.txtNewSeria = New MailBooks.TxtEx()
        Me.L6 = New System.Windows.Forms.Label()
        Me.L5 = New System.Windows.Forms.Label()
        Me.txtOldSeria = New MailBooks.TxtEx()
        Me.optSeria = New MailBooks.RadioBtn()
        Me.btnPart = New MailBooks.BtnEx()
        Me.pnlAuthor.SuspendLayout()
        Me.pnlBook.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.pnlSeria.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Theme, 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSave.Location = New System.Drawing.Point(756, 689)
        Me.btnSave.Name = My.Resources.Var_Environment.f_105_MainBooks_btnSave
        Me.btnSave.Size = New System.Drawing.Size(115, 27)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = My.Resources.Var_Environment.f_105_MainBooks_btnSave_Text
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(877, 689)
        Me.btnExit.Name = My.Resources.Var_Environment.f_105_MainBooks_btnExit
        Me.btnExit.Size = New System.Drawing.Size(115, 27)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = My.Resources.Var_Environment.f_105_MainBooks_btnExit_Text
        '
        'btnSimilar
        '
        Me.btnSimilar.Image = CType(resources.GetObject("btnSimilar.Image"), System.Drawing.Image)
        Me.btnSimilar.Location = New System.Drawing.Point(910, 69)
        Me.btnSimilar.Name = My.Resources.Var_Environment.f_105_MainBooks_btnSimilar
        Me.btnSimilar.Size = New System.Drawing.Size(23, 23)
        Me.btnSimilar.TabIndex = 3
        Me.TTT.SetToolTip(Me.btnSimilar, My.Resources.Var_Environment.f_105_MainBooks_btnSimilar_ToolTip)
        '
        'btnAll
        '
        Me.btnAll.Image = CType(resources.GetObject("btnAll.Image"), System.Drawing.Image)
        Me.btnAll.Location = New System.Drawing.Point(934, 69)
        Me.btnAll.Name = My.Resources.Var_Environment.f_105_MainBooks_btnAll
        Me.btnAll.Size = New System.Drawing.Size(23, 23)
        Me.btnAll.TabIndex = 4
        Me.TTT.SetToolTip(Me.btnAll, My.Resources.Var_Environment.f_105_MainBooks_btnAll_ToolTip)
        '
        'btnBook
        '
        Me.btnBook.Image = CType(resources.GetObject("btnBook.Image"), System.Drawing.Image)
        Me.btnBook.Location = New System.Drawing.Point(886, 69)
        Me.btnBook.Name = My.Resources.Var_Environment.f_105_MainBooks_btnBook
        Me.btnBook.Size = New System.Drawing.Size(23, 23)
        Me.btnBook.TabIndex = 2
        Me.TTT.SetToolTip(Me.btnBook, My.Resources.Var_Environment.f_105_MainBooks_btnBook_ToolTip)
        '
        'pnlAuthor
        '
        Me.pnlAuthor.Controls.Add(Me.btnAuthor)
        Me.pnlAuthor.Controls.Add(Me.txtAuthor4)
        Me.pnlAuthor.Controls.Add(Me.txtAuthor2)
        Me.pnlAuthor.Controls.Add(Me.txtAuthor3)
        Me.pnlAuthor.Controls.Add(Me.L3)
        Me.pnlAuthor.Controls.Add(Me.L4)
        Me.pnlAuthor.Controls.Add(Me.L2)
        Me.pnlAuthor.Controls.Add(Me.L1)
        Me.pnlAuthor.Controls.Add(Me.txtAuthor)
        Me.pnlAuthor.Location = New System.Drawing.Point(24, 73)
        Me.pnlAuthor.Name = My.Resources.Var_Environment.f_105_MainBooks_pnlAuthor
        Me.pnlAuthor.Size = New System.Drawing.Size(471, 132)
        '
        'btnAuthor
        '
        Me.btnAuthor.Image = CType(resources.GetObject("btnAuthor.Image"), System.Drawing.Image)
        Me.btnAuthor.Location = New System.Drawing.Point(438, 11)
        Me.btnAuthor.Name = My.Resources.Var_Environment.f_105_MainBooks_btnAuthor
        Me.btnAuthor.Size = New System.Drawing.Size(23, 23)
        Me.btnAuthor.TabIndex = 43
        Me.TTT.SetToolTip(Me.btnAuthor, My.Resources.Var_Environment.f_105_MainBooks_btnAuthor_ToolTip)
        '
        'txtAuthor4
        '
        Me.txtAuthor4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor4.ClearOnDisable = False
        Me.txtAuthor4.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor4.Location = New System.Drawing.Point(82, 99)
        Me.txtAuthor4.MaxLength = 100
        Me.txtAuthor4.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAuthor4
        Me.txtAuthor4.Size = New System.Drawing.Size(379, 23)
        Me.txtAuthor4.TabIndex = 3
        '
        'txtAuthor2
        '
        Me.txtAuthor2.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAuthor2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor2.ClearOnDisable = False
        Me.txtAuthor2.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor2.Location = New System.Drawing.Point(82, 40)
        Me.txtAuthor2.MaxLength = 100
        Me.txtAuthor2.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAuthor2
        Me.txtAuthor2.Size = New System.Drawing.Size(379, 23)
        Me.txtAuthor2.TabIndex = 1
        '
        'txtAuthor3
        '
        Me.txtAuthor3.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAuthor3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor3.ClearOnDisable = False
        Me.txtAuthor3.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor3.Location = New System.Drawing.Point(82, 70)
        Me.txtAuthor3.MaxLength = 100
        Me.txtAuthor3.Modified = True
        Me.txtAuthor3.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAuthor3
        Me.txtAuthor3.Size = New System.Drawing.Size(379, 23)
        Me.txtAuthor3.TabIndex = 2
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.BackColor = System.Drawing.Color.AliceBlue
        Me.L3.Location = New System.Drawing.Point(11, 73)
        Me.L3.Name = My.Resources.Var_Environment.f_105_MainBooks_L3
        Me.L3.Size = New System.Drawing.Size(69, 16)
        Me.L3.TabIndex = 6
        Me.L3.Text = My.Resources.Var_Environment.f_105_MainBooks_L3_T
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.BackColor = System.Drawing.Color.AliceBlue
        Me.L4.Location = New System.Drawing.Point(11, 102)
        Me.L4.Name = My.Resources.Var_Environment.f_105_MainBooks_L4
        Me.L4.Size = New System.Drawing.Size(68, 16)
        Me.L4.TabIndex = 7
        Me.L4.Text = My.Resources.Var_Environment.f_105_MainBooks_L4_T
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.BackColor = System.Drawing.Color.AliceBlue
        Me.L2.Location = New System.Drawing.Point(11, 43)
        Me.L2.Name = My.Resources.Var_Environment.f_105_MainBooks_L2
        Me.L2.Size = New System.Drawing.Size(68, 16)
        Me.L2.TabIndex = 5
        Me.L2.Text = My.Resources.Var_Environment.f_105_MainBooks_L2_T
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.BackColor = System.Drawing.Color.AliceBlue
        Me.L1.Location = New System.Drawing.Point(11, 14)
        Me.L1.Name = My.Resources.Var_Environment.f_105_MainBooks_L1
        Me.L1.Size = New System.Drawing.Size(43, 16)
        Me.L1.TabIndex = 4
        Me.L1.Text = My.Resources.Var_Environment.f_105_MainBooks_L1_T
        '
        'txtAuthor
        '
        Me.txtAuthor.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAuthor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthor.ClearOnDisable = False
        Me.txtAuthor.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Theme, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAuthor.Location = New System.Drawing.Point(82, 11)
        Me.txtAuthor.MaxLength = 100
        Me.txtAuthor.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAuthor
        Me.txtAuthor.Required = True
        Me.txtAuthor.Size = New System.Drawing.Size(355, 23)
        Me.txtAuthor.TabIndex = 0
        '
        'optAuthor
        '
        Me.optAuthor.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optAuthor.BorderColor = System.Drawing.Color.SteelBlue
        Me.optAuthor.CheckMarkColor = System.Drawing.Color.Blue
        Me.optAuthor.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optAuthor.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optAuthor.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Theme, 9.75!, System.Drawing.FontStyle.Bold)
        Me.optAuthor.Location = New System.Drawing.Point(24, 49)
        Me.optAuthor.Name = My.Resources.Var_Environment.f_105_MainBooks_optAuthor
        Me.optAuthor.Size = New System.Drawing.Size(471, 23)
        Me.optAuthor.TabIndex = 0
        Me.optAuthor.Text = My.Resources.Var_Environment.f_105_MainBooks_optAuthor_Text
        '
        'pnlBook
        '
        Me.pnlBook.Controls.Add(Me.lblAName)
        Me.pnlBook.Controls.Add(Me.txtAName)
        Me.pnlBook.Controls.Add(Me.btnSimilar)
        Me.pnlBook.Controls.Add(Me.btnAll)
        Me.pnlBook.Controls.Add(Me.btnBook)
        Me.pnlBook.Controls.Add(Me.pnlData)
        Me.pnlBook.Controls.Add(Me.Line3D1)
        Me.pnlBook.Controls.Add(Me.optMove)
        Me.pnlBook.Controls.Add(Me.txtMove)
        Me.pnlBook.Controls.Add(Me.lblMove)
        Me.pnlBook.Controls.Add(Me.optEdit)
        Me.pnlBook.Controls.Add(Me.txtName)
        Me.pnlBook.Controls.Add(Me.lblName)
        Me.pnlBook.Location = New System.Drawing.Point(24, 252)
        Me.pnlBook.Name = My.Resources.Var_Environment.f_105_MainBooks_pnlBook
        Me.pnlBook.Size = New System.Drawing.Size(968, 426)
        '
        'lblAName
        '
        Me.lblAName.AutoSize = True
        Me.lblAName.BackColor = System.Drawing.Color.AliceBlue
        Me.lblAName.Location = New System.Drawing.Point(9, 14)
        Me.lblAName.Name = My.Resources.Var_Environment.f_105_MainBooks_lblAName
        Me.lblAName.Size = New System.Drawing.Size(43, 16)
        Me.lblAName.TabIndex = 12
        Me.lblAName.Text = My.Resources.Var_Environment.f_105_MainBooks_lblAName_Text
        '
        'txtAName
        '
        Me.txtAName.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtAName.ClearOnDisable = False
        Me.txtAName.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAName.Location = New System.Drawing.Point(104, 11)
        Me.txtAName.MaxLength = 100
        Me.txtAName.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAName
        Me.txtAName.ReadOnly = True
        Me.txtAName.Size = New System.Drawing.Size(853, 23)
        Me.txtAName.TabIndex = 11
        '
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlData.Controls.Add(Me.btnPart)
        Me.pnlData.Controls.Add(Me.btnSeria)
        Me.pnlData.Controls.Add(Me.txtSeria)
        Me.pnlData.Controls.Add(Me.txtPart)
        Me.pnlData.Controls.Add(Me.txtLang)
        Me.pnlData.Controls.Add(Me.lblSeria)
        Me.pnlData.Controls.Add(Me.lblPart)
        Me.pnlData.Controls.Add(Me.lblLang)
        Me.pnlData.Controls.Add(Me.txtYear)
        Me.pnlData.Controls.Add(Me.txtAnnotation)
        Me.pnlData.Controls.Add(Me.lblYear)
        Me.pnlData.Controls.Add(Me.lblAnnot)
        Me.pnlData.Controls.Add(Me.txtGenre)
        Me.pnlData.Controls.Add(Me.btnGenre)
        Me.pnlData.Controls.Add(Me.lblGenre)
        Me.pnlData.Location = New System.Drawing.Point(12, 113)
        Me.pnlData.Name = My.Resources.Var_Environment.f_105_MainBooks_pnlData
        Me.pnlData.Size = New System.Drawing.Size(945, 303)
        Me.pnlData.TabIndex = 9
        '
        'btnSeria
        '
        Me.btnSeria.Image = CType(resources.GetObject("btnSeria.Image"), System.Drawing.Image)
        Me.btnSeria.Location = New System.Drawing.Point(922, 0)
        Me.btnSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_btnSeria
        Me.btnSeria.Size = New System.Drawing.Size(23, 23)
        Me.btnSeria.TabIndex = 13
        '
        'txtSeria
        '
        Me.txtSeria.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtSeria.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSeria.ClearOnDisable = False
        Me.txtSeria.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtSeria.Location = New System.Drawing.Point(92, 0)
        Me.txtSeria.MaxLength = 100
        Me.txtSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_txtSeria
        Me.txtSeria.Size = New System.Drawing.Size(829, 23)
        Me.txtSeria.TabIndex = 0
        '
        'txtPart
        '
        Me.txtPart.AllowClear = True
        Me.txtPart.AllowedSimbols = My.Resources.Var_Environment.f_105_MainBooks_txtPart_AchtungOnlyTheseSimbolsAreAllowed
        Me.txtPart.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtPart.ClearOnDisable = False
        Me.txtPart.Font = New System.Drawing.Font(My.Resources.Var_Environment.f_105_MainBooks_txtPart_FontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtPart.Location = New System.Drawing.Point(92, 29)
        Me.txtPart.MaxLength = 10
        Me.txtPart.Name = My.Resources.Var_Environment.f_105_MainBooks_txtPart
        Me.txtPart.ReadOnly = True
        Me.txtPart.Size = New System.Drawing.Size(75, 23)
        Me.txtPart.TabIndex = 1
        '
        'txtLang
        '
        Me.txtLang.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtLang.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtLang.ClearOnDisable = False
        Me.txtLang.Font = New System.Drawing.Font(My.Resources.Var_Environment.f_105_MainBooks_txtLang_FontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLang.Location = New System.Drawing.Point(870, 29)
        Me.txtLang.MaxLength = 2
        Me.txtLang.Name = My.Resources.Var_Environment.f_105_MainBooks_txtLang
        Me.txtLang.ReadOnly = True
        Me.txtLang.Size = New System.Drawing.Size(75, 23)
        Me.txtLang.TabIndex = 3
        Me.txtLang.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSeria
        '
        Me.lblSeria.AutoSize = True
        Me.lblSeria.BackColor = System.Drawing.Color.AliceBlue
        Me.lblSeria.Location = New System.Drawing.Point(-3, 3)
        Me.lblSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_lblSeria
        Me.lblSeria.Size = New System.Drawing.Size(65, 16)
        Me.lblSeria.TabIndex = 7
        Me.lblSeria.Text = My.Resources.Var_Environment.f_105_MainBooks_lblSeria_Text
        '
        'lblPart
        '
        Me.lblPart.AutoSize = True
        Me.lblPart.BackColor = System.Drawing.Color.AliceBlue
        Me.lblPart.Location = New System.Drawing.Point(-3, 32)
        Me.lblPart.Name = My.Resources.Var_Environment.f_105_MainBooks_lblPart
        Me.lblPart.Size = New System.Drawing.Size(70, 16)
        Me.lblPart.TabIndex = 8
        Me.lblPart.Text = My.Resources.Var_Environment.f_105_MainBooks_lblPart_Text
        '
        'lblLang
        '
        Me.lblLang.AutoSize = True
        Me.lblLang.BackColor = System.Drawing.Color.AliceBlue
        Me.lblLang.Location = New System.Drawing.Point(830, 32)
        Me.lblLang.Name = My.Resources.Var_Environment.f_105_MainBooks_lblLang
        Me.lblLang.Size = New System.Drawing.Size(34, 16)
        Me.lblLang.TabIndex = 0
        Me.lblLang.Text = My.Resources.Var_Environment.f_105_MainBooks_lblLang_Text
        '
        'txtYear
        '
        Me.txtYear.AllowedSimbols = My.Resources.Var_Environment.NumberCommaSpace
        Me.txtYear.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtYear.ClearOnDisable = False
        Me.txtYear.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtYear.Location = New System.Drawing.Point(486, 29)
        Me.txtYear.MaxLength = 4
        Me.txtYear.Name = My.Resources.Var_Environment.f_105_MainBooks_txtYear
        Me.txtYear.Size = New System.Drawing.Size(75, 23)
        Me.txtYear.TabIndex = 2
        Me.txtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAnnotation
        '
        Me.txtAnnotation.AcceptsReturn = True
        Me.txtAnnotation.ClearOnDisable = False
        Me.txtAnnotation.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAnnotation.Location = New System.Drawing.Point(0, 109)
        Me.txtAnnotation.MaxLength = 999
        Me.txtAnnotation.MultiLine = True
        Me.txtAnnotation.Name = My.Resources.Var_Environment.f_105_MainBooks_txtAnnotation
        Me.txtAnnotation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAnnotation.Size = New System.Drawing.Size(945, 193)
        Me.txtAnnotation.TabIndex = 11
        Me.txtAnnotation.WordWrap = True
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.BackColor = System.Drawing.Color.AliceBlue
        Me.lblYear.Location = New System.Drawing.Point(353, 32)
        Me.lblYear.Name = My.Resources.Var_Environment.f_105_MainBooks_lblYear
        Me.lblYear.Size = New System.Drawing.Size(127, 16)
        Me.lblYear.TabIndex = 12
        Me.lblYear.Text = My.Resources.Var_Environment.f_105_MainBooks_lblYear_Text
        '
        'lblAnnot
        '
        Me.lblAnnot.AutoSize = True
        Me.lblAnnot.BackColor = System.Drawing.Color.AliceBlue
        Me.lblAnnot.Location = New System.Drawing.Point(-3, 90)
        Me.lblAnnot.Name = My.Resources.Var_Environment.f_105_MainBooks_lblAnnot
        Me.lblAnnot.Size = New System.Drawing.Size(64, 16)
        Me.lblAnnot.TabIndex = 10
        Me.lblAnnot.Text = My.Resources.Var_Environment.f_105_MainBooks_lblAnnot_Text
        '
        'txtGenre
        '
        Me.txtGenre.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtGenre.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtGenre.ClearOnDisable = False
        Me.txtGenre.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtGenre.Location = New System.Drawing.Point(92, 58)
        Me.txtGenre.MaxLength = 100
        Me.txtGenre.Name = My.Resources.Var_Environment.f_105_MainBooks_txtGenre
        Me.txtGenre.ReadOnly = True
        Me.txtGenre.Size = New System.Drawing.Size(829, 23)
        Me.txtGenre.TabIndex = 4
        '
        'btnGenre
        '
        Me.btnGenre.Image = CType(resources.GetObject("btnGenre.Image"), System.Drawing.Image)
        Me.btnGenre.Location = New System.Drawing.Point(922, 58)
        Me.btnGenre.Name = My.Resources.Var_Environment.f_105_MainBooks_btnGenre
        Me.btnGenre.Size = New System.Drawing.Size(23, 23)
        Me.btnGenre.TabIndex = 6
        '
        'lblGenre
        '
        Me.lblGenre.AutoSize = True
        Me.lblGenre.BackColor = System.Drawing.Color.AliceBlue
        Me.lblGenre.Location = New System.Drawing.Point(-3, 61)
        Me.lblGenre.Name = My.Resources.Var_Environment.f_105_MainBooks_lblGenre
        Me.lblGenre.Size = New System.Drawing.Size(41, 16)
        Me.lblGenre.TabIndex = 9
        Me.lblGenre.Text = My.Resources.Var_Environment.f_105_MainBooks_lblGenre_T
        '
        'Line3D1
        '
        Me.Line3D1.Location = New System.Drawing.Point(2, 102)
        Me.Line3D1.Name = My.Resources.Var_Environment.f_105_MainBooks_Line3D1
        Me.Line3D1.Size = New System.Drawing.Size(965, 2)
        '
        'optMove
        '
        Me.optMove.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optMove.BorderColor = System.Drawing.Color.SteelBlue
        Me.optMove.CheckMarkColor = System.Drawing.Color.Blue
        Me.optMove.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optMove.ControlStyle = MailBooks.RadioBtn.enmControlStyle.CheckBoxOnly
        Me.optMove.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optMove.Location = New System.Drawing.Point(104, 69)
        Me.optMove.Name = My.Resources.Var_Environment.f_105_MainBooks_optMove
        Me.optMove.Size = New System.Drawing.Size(23, 23)
        Me.optMove.TabIndex = 6
        '
        'txtMove
        '
        Me.txtMove.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMove.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMove.Location = New System.Drawing.Point(128, 69)
        Me.txtMove.MaxLength = 200
        Me.txtMove.Name = My.Resources.Var_Environment.f_105_MainBooks_txtMove
        Me.txtMove.ReadOnly = True
        Me.txtMove.Size = New System.Drawing.Size(757, 23)
        Me.txtMove.TabIndex = 1
        '
        'lblMove
        '
        Me.lblMove.AutoSize = True
        Me.lblMove.BackColor = System.Drawing.Color.AliceBlue
        Me.lblMove.Location = New System.Drawing.Point(9, 72)
        Me.lblMove.Name = My.Resources.Var_Environment.f_105_MainBooks_lblMove
        Me.lblMove.Size = New System.Drawing.Size(92, 16)
        Me.lblMove.TabIndex = 8
        Me.lblMove.Text = My.Resources.Var_Environment.f_105_MainBooks_lblMove_Text
        '
        'optEdit
        '
        Me.optEdit.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optEdit.BorderColor = System.Drawing.Color.SteelBlue
        Me.optEdit.Checked = True
        Me.optEdit.CheckMarkColor = System.Drawing.Color.Blue
        Me.optEdit.CheckValue = 1
        Me.optEdit.ControlStyle = MailBooks.RadioBtn.enmControlStyle.CheckBoxOnly
        Me.optEdit.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optEdit.Location = New System.Drawing.Point(104, 40)
        Me.optEdit.Name = My.Resources.Var_Environment.f_105_MainBooks_optEdit
        Me.optEdit.Size = New System.Drawing.Size(23, 23)
        Me.optEdit.TabIndex = 5
        '
        'txtName
        '
        Me.txtName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName.ClearOnDisable = False
        Me.txtName.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtName.Location = New System.Drawing.Point(128, 40)
        Me.txtName.MaxLength = 200
        Me.txtName.Name = My.Resources.Var_Environment.f_105_MainBooks_txtName
        Me.txtName.Required = True
        Me.txtName.Size = New System.Drawing.Size(829, 23)
        Me.txtName.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.AliceBlue
        Me.lblName.Location = New System.Drawing.Point(9, 43)
        Me.lblName.Name = My.Resources.Var_Environment.f_105_MainBooks_lblName
        Me.lblName.Size = New System.Drawing.Size(62, 16)
        Me.lblName.TabIndex = 7
        Me.lblName.Text = My.Resources.Var_Environment.f_105_MainBooks_lblName_Text
        '
        'optBook
        '
        Me.optBook.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optBook.BorderColor = System.Drawing.Color.SteelBlue
        Me.optBook.Checked = True
        Me.optBook.CheckMarkColor = System.Drawing.Color.Blue
        Me.optBook.CheckValue = 1
        Me.optBook.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optBook.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optBook.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Theme, 9.75!, System.Drawing.FontStyle.Bold)
        Me.optBook.Location = New System.Drawing.Point(24, 228)
        Me.optBook.Name = My.Resources.Var_Environment.f_105_MainBooks_optBook
        Me.optBook.Size = New System.Drawing.Size(968, 23)
        Me.optBook.TabIndex = 1
        Me.optBook.Text = My.Resources.Var_Environment.f_105_MainBooks_optBook_Text
        '
        'pnlSeria
        '
        Me.pnlSeria.Controls.Add(Me.btnNewSeria)
        Me.pnlSeria.Controls.Add(Me.btnOldSeria)
        Me.pnlSeria.Controls.Add(Me.txtNewSeria)
        Me.pnlSeria.Controls.Add(Me.L6)
        Me.pnlSeria.Controls.Add(Me.L5)
        Me.pnlSeria.Controls.Add(Me.txtOldSeria)
        Me.pnlSeria.Location = New System.Drawing.Point(521, 73)
        Me.pnlSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_pnlSeria
        Me.pnlSeria.Size = New System.Drawing.Size(471, 132)
        '
        'btnNewSeria
        '
        Me.btnNewSeria.Image = CType(resources.GetObject("btnNewSeria.Image"), System.Drawing.Image)
        Me.btnNewSeria.Location = New System.Drawing.Point(437, 69)
        Me.btnNewSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_btnNewSeria
        Me.btnNewSeria.Size = New System.Drawing.Size(23, 53)
        Me.btnNewSeria.TabIndex = 15
        '
        'btnOldSeria
        '
        Me.btnOldSeria.Image = CType(resources.GetObject("btnOldSeria.Image"), System.Drawing.Image)
        Me.btnOldSeria.Location = New System.Drawing.Point(437, 11)
        Me.btnOldSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_btnOldSeria
        Me.btnOldSeria.Size = New System.Drawing.Size(23, 53)
        Me.btnOldSeria.TabIndex = 14
        '
        'txtNewSeria
        '
        Me.txtNewSeria.AcceptsReturn = True
        Me.txtNewSeria.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtNewSeria.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNewSeria.ClearOnDisable = False
        Me.txtNewSeria.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtNewSeria.Location = New System.Drawing.Point(82, 70)
        Me.txtNewSeria.MaxLength = 100
        Me.txtNewSeria.Modified = True
        Me.txtNewSeria.MultiLine = True
        Me.txtNewSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_txtNewSeria
        Me.txtNewSeria.Size = New System.Drawing.Size(354, 52)
        Me.txtNewSeria.TabIndex = 2
        Me.txtNewSeria.WordWrap = True
        '
        'L6
        '
        Me.L6.AutoSize = True
        Me.L6.BackColor = System.Drawing.Color.AliceBlue
        Me.L6.Location = New System.Drawing.Point(10, 73)
        Me.L6.Name = My.Resources.Var_Environment.f_105_MainBooks_L6
        Me.L6.Size = New System.Drawing.Size(63, 16)
        Me.L6.TabIndex = 6
        Me.L6.Text = My.Resources.Var_Environment.f_105_MainBooks_L6_T
        '
        'L5
        '
        Me.L5.AutoSize = True
        Me.L5.BackColor = System.Drawing.Color.AliceBlue
        Me.L5.Location = New System.Drawing.Point(10, 14)
        Me.L5.Name = My.Resources.Var_Environment.f_105_MainBooks_L5
        Me.L5.Size = New System.Drawing.Size(69, 16)
        Me.L5.TabIndex = 4
        Me.L5.Text = My.Resources.Var_Environment.f_105_MainBooks_L5_T
        '
        'txtOldSeria
        '
        Me.txtOldSeria.AcceptsReturn = True
        Me.txtOldSeria.AutoSettings = MailBooks.TxtEx.e_Autos.EnterAsTab
        Me.txtOldSeria.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOldSeria.ClearOnDisable = False
        Me.txtOldSeria.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Text, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtOldSeria.Location = New System.Drawing.Point(82, 11)
        Me.txtOldSeria.MaxLength = 100
        Me.txtOldSeria.MultiLine = True
        Me.txtOldSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_txtOldSeria
        Me.txtOldSeria.ReadOnly = True
        Me.txtOldSeria.Size = New System.Drawing.Size(354, 53)
        Me.txtOldSeria.TabIndex = 0
        Me.txtOldSeria.WordWrap = True
        '
        'optSeria
        '
        Me.optSeria.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optSeria.BorderColor = System.Drawing.Color.SteelBlue
        Me.optSeria.CheckMarkColor = System.Drawing.Color.Blue
        Me.optSeria.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optSeria.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optSeria.Font = New System.Drawing.Font(My.Resources.Var_Environment.Font_Theme, 9.75!, System.Drawing.FontStyle.Bold)
        Me.optSeria.Location = New System.Drawing.Point(521, 49)
        Me.optSeria.Name = My.Resources.Var_Environment.f_105_MainBooks_optSeria
        Me.optSeria.Size = New System.Drawing.Size(471, 23)
        Me.optSeria.TabIndex = 7
        Me.optSeria.Text = My.Resources.Var_Environment.f_105_MainBooks_optSeria_Text
        '
        'btnPart
        '
        Me.btnPart.Image = CType(resources.GetObject("btnPart.Image"), System.Drawing.Image)
        Me.btnPart.Location = New System.Drawing.Point(168, 29)
        Me.btnPart.Name = My.Resources.Var_Environment.f_105_MainBooks_btnPart
        Me.btnPart.Size = New System.Drawing.Size(23, 23)
        Me.btnPart.TabIndex = 14
        '
        'f_105_MainBooks
        '
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 731)
        Me.ColorTheme = MailBooks.RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.optSeria)
        Me.Controls.Add(Me.pnlSeria)
        Me.Controls.Add(Me.optBook)
        Me.Controls.Add(Me.pnlBook)
        Me.Controls.Add(Me.optAuthor)
        Me.Controls.Add(Me.pnlAuthor)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnExit)
        Me.Name = My.Resources.Var_Environment.f_105_MainBooks
        Me.Text = My.Resources.Var_Environment.f_105_MainBooks_T
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.pnlAuthor.ResumeLayout(False)
        Me.pnlAuthor.PerformLayout()
        Me.pnlBook.ResumeLayout(False)
        Me.pnlBook.PerformLayout()
        Me.pnlData.ResumeLayout(False)
        Me.pnlData.PerformLayout()
        Me.pnlSeria.ResumeLayout(False)
        Me.pnlSeria.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As BtnEx
    Friend WithEvents btnExit As BtnEx
    Friend WithEvents pnlAuthor As PnlEx
    Friend WithEvents txtAuthor4 As TxtEx
    Friend WithEvents txtAuthor2 As TxtEx
    Friend WithEvents txtAuthor3 As TxtEx
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents L4 As System.Windows.Forms.Label
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents txtAuthor As TxtEx
    Friend WithEvents optAuthor As RadioBtn
    Friend WithEvents pnlBook As PnlEx
    Friend WithEvents btnSimilar As BtnEx
    Friend WithEvents btnAll As BtnEx
    Friend WithEvents btnBook As BtnEx
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents txtSeria As TxtEx
    Friend WithEvents txtPart As TxtEx
    Friend WithEvents txtLang As TxtEx
    Friend WithEvents lblSeria As System.Windows.Forms.Label
    Friend WithEvents lblPart As System.Windows.Forms.Label
    Friend WithEvents lblLang As System.Windows.Forms.Label
    Friend WithEvents txtYear As TxtEx
    Friend WithEvents txtAnnotation As TxtEx
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents lblAnnot As System.Windows.Forms.Label
    Friend WithEvents txtGenre As TxtEx
    Friend WithEvents btnGenre As BtnEx
    Friend WithEvents lblGenre As System.Windows.Forms.Label
    Friend WithEvents Line3D1 As Line3D
    Friend WithEvents optMove As RadioBtn
    Friend WithEvents txtMove As TxtEx
    Friend WithEvents lblMove As System.Windows.Forms.Label
    Friend WithEvents optEdit As RadioBtn
    Friend WithEvents txtName As TxtEx
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents optBook As RadioBtn
    Friend WithEvents TTT As System.Windows.Forms.ToolTip
    Friend WithEvents btnSeria As BtnEx
    Friend WithEvents pnlSeria As PnlEx
    Friend WithEvents btnNewSeria As BtnEx
    Friend WithEvents btnOldSeria As BtnEx
    Friend WithEvents txtNewSeria As TxtEx
    Friend WithEvents L6 As System.Windows.Forms.Label
    Friend WithEvents L5 As System.Windows.Forms.Label
    Friend WithEvents txtOldSeria As TxtEx
    Friend WithEvents optSeria As RadioBtn
    Friend WithEvents lblAName As System.Windows.Forms.Label
    Friend WithEvents txtAName As TxtEx
    Friend WithEvents btnAuthor As BtnEx
    Friend WithEvents btnPart As BtnEx
End Class
