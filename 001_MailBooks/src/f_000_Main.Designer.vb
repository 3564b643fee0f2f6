Partial Class f_000_Main
    Inherits RForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        CMD = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_000_Main))
        Me.fraBooks = New MailBooks.GFrame
        Me.dgvBooks = New MailBooks.DGVEx
        Me.CM = New System.Windows.Forms.ContextMenuStrip(Me.CMD)
        Me.mnuAsc = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBanBooks = New System.Windows.Forms.ToolStripMenuItem
        Me.SepN = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLocations = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuActiveUsers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVote = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditBook = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelBook = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRepAuthors = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRepBooks = New System.Windows.Forms.ToolStripMenuItem
        Me.Sep4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlLists = New System.Windows.Forms.Panel
        Me.optMyList = New MailBooks.RadioBtn
        Me.optFullList = New MailBooks.RadioBtn
        Me.optMainList = New MailBooks.RadioBtn
        Me.btnExit = New MailBooks.BtnEx
        Me.pnlFind = New System.Windows.Forms.Panel
        Me.optGenre = New MailBooks.RadioBtn
        Me.optOwner = New MailBooks.RadioBtn
        Me.optSeria = New MailBooks.RadioBtn
        Me.optAutor = New MailBooks.RadioBtn
        Me.optName = New MailBooks.RadioBtn
        Me.txtFind = New MailBooks.TxtEx
        Me.lblFind = New System.Windows.Forms.Label
        Me.lblFormat = New System.Windows.Forms.Label
        Me.lblLang = New System.Windows.Forms.Label
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnCopy = New MailBooks.BtnEx
        Me.btnAdd = New MailBooks.BtnEx
        Me.btnEdit = New MailBooks.BtnEx
        Me.btnDel = New MailBooks.BtnEx
        Me.btnHideBooks = New MailBooks.BtnEx
        Me.TTT = New System.Windows.Forms.ToolTip(Me.CMD)
        Me.btnRefresh = New MailBooks.BtnEx
        Me.btnMsg = New MailBooks.BtnEx
        Me.btnAsc = New MailBooks.BtnEx
        Me.btnSend = New MailBooks.BtnEx
        Me.btnGet = New MailBooks.BtnEx
        Me.btnRequests = New MailBooks.BtnEx
        Me.btnAccount = New MailBooks.BtnEx
        Me.btnInfo = New MailBooks.BtnEx
        Me.btnBooks = New MailBooks.BtnEx
        Me.btnHelp = New MailBooks.BtnEx
        Me.btnEnter = New MailBooks.BtnEx
        Me.btnLogs = New MailBooks.BtnEx
        Me.btnChat = New MailBooks.BtnEx
        Me.btnSettings = New MailBooks.BtnEx
        Me.chkFullFind = New MailBooks.RadioBtn
        Me.btnLang = New MailBooks.BtnEx
        Me.btnFormat = New MailBooks.BtnEx
        Me.btnLoad = New MailBooks.BtnEx
        Me.btnBack = New MailBooks.BtnEx
        Me.LN = New System.Windows.Forms.Label
        Me.LU = New System.Windows.Forms.Label
        Me.pnlMainButtons = New System.Windows.Forms.Panel
        Me.lblSearch = New System.Windows.Forms.Label
        Me.GFrame1 = New MailBooks.GFrame
        Me.tmrChecker = New System.Windows.Forms.Timer(Me.CMD)
        Me.tmrSYS = New System.Windows.Forms.Timer(Me.CMD)
        Me.tmrStop = New System.Windows.Forms.Timer(Me.CMD)
        Me.tmrChatAndLS = New System.Windows.Forms.Timer(Me.CMD)
        Me.tmrAgent = New System.Windows.Forms.Timer(Me.CMD)
        Me.tmrIP = New System.Windows.Forms.Timer(Me.CMD)
        Me.BW_IP = New System.ComponentModel.BackgroundWorker
        Me.VL3 = New MailBooks.Line3D
        Me.VL5 = New MailBooks.Line3D
        Me.VL4 = New MailBooks.Line3D
        Me.txtLang = New MailBooks.TxtEx
        Me.txtFormat = New MailBooks.TxtEx
        Me.VL2 = New MailBooks.Line3D
        Me.Helper = New System.Windows.Forms.HelpProvider
        Me.tmrFocus = New System.Windows.Forms.Timer(Me.CMD)
        Me.fraBooks.SuspendLayout()
        CType(Me.dgvBooks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CM.SuspendLayout()
        Me.pnlLists.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlMainButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraBooks
        '
        Me.fraBooks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraBooks.BackColorBegin = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.fraBooks.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.fraBooks.BorderColorBegin = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.fraBooks.BorderColorEnd = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.fraBooks.Controls.Add(Me.dgvBooks)
        Me.fraBooks.Location = New System.Drawing.Point(24, 150)
        Me.fraBooks.Name = "fraBooks"
        Me.fraBooks.Size = New System.Drawing.Size(984, 479)
        '
        'dgvBooks
        '
        Me.dgvBooks.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.dgvBooks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvBooks.ClickColor = System.Drawing.Color.Lavender
        Me.dgvBooks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBooks.HoverColor = System.Drawing.Color.LightSteelBlue
        Me.dgvBooks.Location = New System.Drawing.Point(6, 6)
        Me.dgvBooks.Name = "dgvBooks"
        Me.dgvBooks.Properties = Nothing
        Me.dgvBooks.ReadOnly = True
        Me.Helper.SetShowHelp(Me.dgvBooks, True)
        Me.dgvBooks.Size = New System.Drawing.Size(972, 467)
        Me.dgvBooks.TabIndex = 0
        '
        'CM
        '
        Me.CM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAsc, Me.Sep1, Me.mnuBanBooks, Me.SepN, Me.mnuLocations, Me.Sep2, Me.mnuActiveUsers, Me.mnuVote, Me.Sep3, Me.mnuEditBook, Me.mnuDelBook, Me.mnuRepAuthors, Me.mnuRepBooks, Me.Sep4, Me.mnuExit})
        Me.CM.Name = "mnu"
        Me.CM.Size = New System.Drawing.Size(363, 254)
        '
        'mnuAsc
        '
        Me.mnuAsc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.mnuAsc.ForeColor = System.Drawing.Color.RoyalBlue
        Me.mnuAsc.Name = "mnuAsc"
        Me.mnuAsc.Size = New System.Drawing.Size(362, 22)
        Me.mnuAsc.Text = "ASC приложение"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Size = New System.Drawing.Size(359, 6)
        '
        'mnuBanBooks
        '
        Me.mnuBanBooks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mnuBanBooks.ForeColor = System.Drawing.Color.Brown
        Me.mnuBanBooks.Name = "mnuBanBooks"
        Me.mnuBanBooks.Size = New System.Drawing.Size(362, 22)
        Me.mnuBanBooks.Text = "Проверка запрещенных книг"
        '
        'SepN
        '
        Me.SepN.Name = "SepN"
        Me.SepN.Size = New System.Drawing.Size(359, 6)
        '
        'mnuLocations
        '
        Me.mnuLocations.Name = "mnuLocations"
        Me.mnuLocations.Size = New System.Drawing.Size(362, 22)
        Me.mnuLocations.Text = "Кой е от близо ?"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Size = New System.Drawing.Size(359, 6)
        '
        'mnuActiveUsers
        '
        Me.mnuActiveUsers.Name = "mnuActiveUsers"
        Me.mnuActiveUsers.Size = New System.Drawing.Size(362, 22)
        Me.mnuActiveUsers.Text = "Активни потребители"
        '
        'mnuVote
        '
        Me.mnuVote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mnuVote.Name = "mnuVote"
        Me.mnuVote.Size = New System.Drawing.Size(362, 22)
        Me.mnuVote.Text = "Гласуване"
        Me.mnuVote.Visible = False
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Size = New System.Drawing.Size(359, 6)
        Me.Sep3.Visible = False
        '
        'mnuEditBook
        '
        Me.mnuEditBook.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mnuEditBook.Name = "mnuEditBook"
        Me.mnuEditBook.Size = New System.Drawing.Size(362, 22)
        Me.mnuEditBook.Text = "Редакция на книга"
        Me.mnuEditBook.Visible = False
        '
        'mnuDelBook
        '
        Me.mnuDelBook.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mnuDelBook.Name = "mnuDelBook"
        Me.mnuDelBook.Size = New System.Drawing.Size(362, 22)
        Me.mnuDelBook.Text = "Изтрий книга"
        Me.mnuDelBook.Visible = False
        '
        'mnuRepAuthors
        '
        Me.mnuRepAuthors.Name = "mnuRepAuthors"
        Me.mnuRepAuthors.Size = New System.Drawing.Size(362, 22)
        Me.mnuRepAuthors.Text = "Проверка имената на автори"
        Me.mnuRepAuthors.Visible = False
        '
        'mnuRepBooks
        '
        Me.mnuRepBooks.Name = "mnuRepBooks"
        Me.mnuRepBooks.Size = New System.Drawing.Size(362, 22)
        Me.mnuRepBooks.Text = "Проверка на имената на книги"
        Me.mnuRepBooks.Visible = False
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Size = New System.Drawing.Size(359, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.mnuExit.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(362, 22)
        Me.mnuExit.Text = "Изход от програмата"
        '
        'pnlLists
        '
        Me.pnlLists.Controls.Add(Me.optMyList)
        Me.pnlLists.Controls.Add(Me.optFullList)
        Me.pnlLists.Controls.Add(Me.optMainList)
        Me.pnlLists.Location = New System.Drawing.Point(221, 49)
        Me.pnlLists.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlLists.Name = "pnlLists"
        Me.pnlLists.Size = New System.Drawing.Size(164, 81)
        Me.pnlLists.TabIndex = 102
        '
        'optMyList
        '
        Me.optMyList.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optMyList.BorderColor = System.Drawing.Color.SteelBlue
        Me.optMyList.CheckMarkColor = System.Drawing.Color.Blue
        Me.optMyList.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optMyList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optMyList.Location = New System.Drawing.Point(0, 58)
        Me.optMyList.Name = "optMyList"
        Me.optMyList.Size = New System.Drawing.Size(164, 23)
        Me.optMyList.TabIndex = 10
        Me.optMyList.TabStop = False
        Me.optMyList.Tag = "3"
        Me.optMyList.Text = "Моята библиотека"
        Me.TTT.SetToolTip(Me.optMyList, "Показва стойности от текущо избраната  библиотека")
        '
        'optFullList
        '
        Me.optFullList.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optFullList.BorderColor = System.Drawing.Color.SteelBlue
        Me.optFullList.CheckMarkColor = System.Drawing.Color.Blue
        Me.optFullList.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optFullList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optFullList.Location = New System.Drawing.Point(0, 29)
        Me.optFullList.Name = "optFullList"
        Me.optFullList.Size = New System.Drawing.Size(164, 23)
        Me.optFullList.TabIndex = 9
        Me.optFullList.TabStop = False
        Me.optFullList.Tag = "2"
        Me.optFullList.Text = "Пълна колекция"
        Me.TTT.SetToolTip(Me.optFullList, "Показва стойностите от пълната колекция")
        '
        'optMainList
        '
        Me.optMainList.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optMainList.BorderColor = System.Drawing.Color.SteelBlue
        Me.optMainList.Checked = True
        Me.optMainList.CheckMarkColor = System.Drawing.Color.Blue
        Me.optMainList.CheckValue = 1
        Me.optMainList.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optMainList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optMainList.Location = New System.Drawing.Point(0, 0)
        Me.optMainList.Name = "optMainList"
        Me.optMainList.Size = New System.Drawing.Size(164, 23)
        Me.optMainList.TabIndex = 6
        Me.optMainList.TabStop = False
        Me.optMainList.Tag = "1"
        Me.optMainList.Text = "Основна колекция"
        Me.TTT.SetToolTip(Me.optMainList, "Показва стойностите от основната колекция")
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(916, 649)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(92, 27)
        Me.btnExit.TabIndex = 1
        Me.btnExit.Text = "Изход"
        Me.TTT.SetToolTip(Me.btnExit, "Изход от програмата")
        '
        'pnlFind
        '
        Me.pnlFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFind.Controls.Add(Me.optGenre)
        Me.pnlFind.Controls.Add(Me.optOwner)
        Me.pnlFind.Controls.Add(Me.optSeria)
        Me.pnlFind.Controls.Add(Me.optAutor)
        Me.pnlFind.Controls.Add(Me.optName)
        Me.pnlFind.Location = New System.Drawing.Point(399, 49)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(232, 81)
        Me.pnlFind.TabIndex = 5
        '
        'optGenre
        '
        Me.optGenre.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optGenre.BorderColor = System.Drawing.Color.SteelBlue
        Me.optGenre.CheckMarkColor = System.Drawing.Color.Blue
        Me.optGenre.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optGenre.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optGenre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optGenre.Location = New System.Drawing.Point(136, 0)
        Me.optGenre.Name = "optGenre"
        Me.optGenre.Size = New System.Drawing.Size(96, 23)
        Me.optGenre.TabIndex = 9
        Me.optGenre.Tag = "4"
        Me.optGenre.Text = "Жанр"
        Me.optGenre.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optOwner
        '
        Me.optOwner.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optOwner.BorderColor = System.Drawing.Color.SteelBlue
        Me.optOwner.CheckMarkColor = System.Drawing.Color.Blue
        Me.optOwner.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optOwner.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optOwner.Location = New System.Drawing.Point(0, 58)
        Me.optOwner.Name = "optOwner"
        Me.optOwner.Size = New System.Drawing.Size(129, 23)
        Me.optOwner.TabIndex = 8
        Me.optOwner.Tag = "5"
        Me.optOwner.Text = "Собственик"
        Me.optOwner.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optSeria
        '
        Me.optSeria.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optSeria.BorderColor = System.Drawing.Color.SteelBlue
        Me.optSeria.CheckMarkColor = System.Drawing.Color.Blue
        Me.optSeria.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optSeria.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optSeria.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optSeria.Location = New System.Drawing.Point(136, 58)
        Me.optSeria.Name = "optSeria"
        Me.optSeria.Size = New System.Drawing.Size(96, 23)
        Me.optSeria.TabIndex = 7
        Me.optSeria.Tag = "3"
        Me.optSeria.Text = "Серия"
        Me.optSeria.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optAutor
        '
        Me.optAutor.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optAutor.BorderColor = System.Drawing.Color.SteelBlue
        Me.optAutor.CheckMarkColor = System.Drawing.Color.Blue
        Me.optAutor.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optAutor.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optAutor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optAutor.Location = New System.Drawing.Point(136, 29)
        Me.optAutor.Name = "optAutor"
        Me.optAutor.Size = New System.Drawing.Size(96, 23)
        Me.optAutor.TabIndex = 6
        Me.optAutor.Tag = "1"
        Me.optAutor.Text = "Автор"
        Me.optAutor.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optName
        '
        Me.optName.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optName.BorderColor = System.Drawing.Color.SteelBlue
        Me.optName.Checked = True
        Me.optName.CheckMarkColor = System.Drawing.Color.Blue
        Me.optName.CheckValue = 1
        Me.optName.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optName.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optName.Location = New System.Drawing.Point(0, 29)
        Me.optName.Name = "optName"
        Me.optName.Size = New System.Drawing.Size(129, 23)
        Me.optName.TabIndex = 5
        Me.optName.Tag = "2"
        Me.optName.Text = "Име"
        Me.optName.TextPosition = New System.Drawing.Point(24, 3)
        '
        'txtFind
        '
        Me.txtFind.AcceptsTab = True
        Me.txtFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFind.Location = New System.Drawing.Point(645, 78)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(3, 3, 17, 3)
        Me.txtFind.MaxLength = 50
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(162, 23)
        Me.txtFind.TabIndex = 6
        Me.TTT.SetToolTip(Me.txtFind, "Търси стойността показана в това поле.")
        '
        'lblFind
        '
        Me.lblFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFind.AutoSize = True
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFind.Location = New System.Drawing.Point(642, 57)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(171, 16)
        Me.lblFind.TabIndex = 9
        Me.lblFind.Text = "Търси по ... намерено :"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFormat
        '
        Me.lblFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(820, 81)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(53, 16)
        Me.lblFormat.TabIndex = 12
        Me.lblFormat.Text = "Формат"
        '
        'lblLang
        '
        Me.lblLang.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLang.AutoSize = True
        Me.lblLang.Location = New System.Drawing.Point(820, 110)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Size = New System.Drawing.Size(34, 16)
        Me.lblLang.TabIndex = 14
        Me.lblLang.Text = "Език"
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Controls.Add(Me.btnCopy)
        Me.pnlButtons.Controls.Add(Me.btnAdd)
        Me.pnlButtons.Controls.Add(Me.btnEdit)
        Me.pnlButtons.Controls.Add(Me.btnDel)
        Me.pnlButtons.Controls.Add(Me.btnHideBooks)
        Me.pnlButtons.Location = New System.Drawing.Point(24, 649)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(736, 27)
        Me.pnlButtons.TabIndex = 16
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Location = New System.Drawing.Point(430, 0)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(98, 27)
        Me.btnCopy.TabIndex = 7
        Me.btnCopy.Text = "Копие"
        Me.TTT.SetToolTip(Me.btnCopy, "Изтрива избраните книги.")
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(638, 0)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(98, 27)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Добави"
        Me.TTT.SetToolTip(Me.btnAdd, "Добавя нова книга с тази група от стойности.")
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(534, 0)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(98, 27)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Редактирай"
        Me.TTT.SetToolTip(Me.btnEdit, "Коригира промените за тази група стойности.")
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDel.Location = New System.Drawing.Point(326, 0)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(98, 27)
        Me.btnDel.TabIndex = 4
        Me.btnDel.Text = "Изтрий"
        Me.TTT.SetToolTip(Me.btnDel, "Изтрива избраните книги.")
        '
        'btnHideBooks
        '
        Me.btnHideBooks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHideBooks.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnHideBooks.Location = New System.Drawing.Point(0, 0)
        Me.btnHideBooks.Name = "btnHideBooks"
        Me.btnHideBooks.Size = New System.Drawing.Size(320, 27)
        Me.btnHideBooks.TabIndex = 8
        Me.btnHideBooks.Text = "Скриване / показване на книги от колекцията"
        Me.TTT.SetToolTip(Me.btnHideBooks, "Скрива или показва всички книги от колекцията селектирани по страна.")
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Icon = CType(resources.GetObject("btnRefresh.Icon"), System.Drawing.Icon)
        Me.btnRefresh.Location = New System.Drawing.Point(976, 92)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(32, 38)
        Me.btnRefresh.TabIndex = 23
        Me.TTT.SetToolTip(Me.btnRefresh, "Точности")
        '
        'btnMsg
        '
        Me.btnMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnMsg.Location = New System.Drawing.Point(42, 0)
        Me.btnMsg.Name = "btnMsg"
        Me.btnMsg.Size = New System.Drawing.Size(28, 27)
        Me.btnMsg.TabIndex = 26
        Me.btnMsg.Text = "?"
        Me.btnMsg.TextPosition = New System.Drawing.Point(2, 5)
        Me.TTT.SetToolTip(Me.btnMsg, "Выводи съобщението с текущото за указания номер")
        '
        'btnAsc
        '
        Me.btnAsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAsc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnAsc.Location = New System.Drawing.Point(370, 0)
        Me.btnAsc.Name = "btnAsc"
        Me.btnAsc.Size = New System.Drawing.Size(92, 27)
        Me.btnAsc.TabIndex = 25
        Me.btnAsc.Text = "Научи ->"
        Me.TTT.SetToolTip(Me.btnAsc, "Обучаващо приложение")
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSend.Location = New System.Drawing.Point(174, 0)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(92, 27)
        Me.btnSend.TabIndex = 24
        Me.btnSend.Text = "Изпрати"
        Me.TTT.SetToolTip(Me.btnSend, "Изпраща избраната книга ")
        '
        'btnGet
        '
        Me.btnGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnGet.Location = New System.Drawing.Point(272, 0)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(92, 27)
        Me.btnGet.TabIndex = 23
        Me.btnGet.Text = "Провери"
        Me.TTT.SetToolTip(Me.btnGet, "Проверява за нови събщения")
        '
        'btnRequests
        '
        Me.btnRequests.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRequests.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnRequests.Location = New System.Drawing.Point(76, 0)
        Me.btnRequests.Name = "btnRequests"
        Me.btnRequests.Size = New System.Drawing.Size(92, 27)
        Me.btnRequests.TabIndex = 27
        Me.btnRequests.Text = "Заявки ->"
        Me.TTT.SetToolTip(Me.btnRequests, "Изпраща заявка за още ")
        '
        'btnAccount
        '
        Me.btnAccount.Location = New System.Drawing.Point(24, 49)
        Me.btnAccount.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAccount.Name = "btnAccount"
        Me.btnAccount.Size = New System.Drawing.Size(68, 23)
        Me.btnAccount.TabIndex = 17
        Me.btnAccount.Text = "Профил"
        Me.TTT.SetToolTip(Me.btnAccount, "Показва профила на  потребителя.")
        '
        'btnInfo
        '
        Me.btnInfo.Location = New System.Drawing.Point(96, 78)
        Me.btnInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(79, 23)
        Me.btnInfo.TabIndex = 24
        Me.btnInfo.Text = "Инфо"
        Me.TTT.SetToolTip(Me.btnInfo, "Показва промените в приложението. ")
        '
        'btnBooks
        '
        Me.btnBooks.Location = New System.Drawing.Point(51, 107)
        Me.btnBooks.Margin = New System.Windows.Forms.Padding(2)
        Me.btnBooks.Name = "btnBooks"
        Me.btnBooks.Size = New System.Drawing.Size(124, 23)
        Me.btnBooks.TabIndex = 26
        Me.btnBooks.Text = "Отваряне на книги"
        Me.TTT.SetToolTip(Me.btnBooks, "Отваря книги собащени от потребители.")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(24, 78)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(68, 23)
        Me.btnHelp.TabIndex = 28
        Me.btnHelp.Text = "Помощ"
        Me.TTT.SetToolTip(Me.btnHelp, "Помощ за потребителя.")
        '
        'btnEnter
        '
        Me.btnEnter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnEnter.Location = New System.Drawing.Point(645, 107)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(162, 23)
        Me.btnEnter.TabIndex = 29
        Me.btnEnter.Text = "Премини"
        Me.TTT.SetToolTip(Me.btnEnter, "Търси стойността показана в горното поле.")
        '
        'btnLogs
        '
        Me.btnLogs.ImagePosition = New System.Drawing.Point(3, 3)
        Me.btnLogs.Location = New System.Drawing.Point(96, 49)
        Me.btnLogs.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(79, 23)
        Me.btnLogs.TabIndex = 33
        Me.btnLogs.Text = "Вход"
        Me.TTT.SetToolTip(Me.btnLogs, "Преминава към секция вход в приложението.")
        '
        'btnChat
        '
        Me.btnChat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnChat.Location = New System.Drawing.Point(0, 0)
        Me.btnChat.Name = "btnChat"
        Me.btnChat.Size = New System.Drawing.Size(36, 27)
        Me.btnChat.TabIndex = 28
        Me.btnChat.Text = "Чат"
        Me.btnChat.TextPosition = New System.Drawing.Point(2, 5)
        Me.TTT.SetToolTip(Me.btnChat, "Повиква чат програмата")
        '
        'btnSettings
        '
        Me.btnSettings.Icon = CType(resources.GetObject("btnSettings.Icon"), System.Drawing.Icon)
        Me.btnSettings.Location = New System.Drawing.Point(24, 107)
        Me.btnSettings.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(23, 23)
        Me.btnSettings.TabIndex = 107
        Me.TTT.SetToolTip(Me.btnSettings, "Настройки за връзка")
        '
        'chkFullFind
        '
        Me.chkFullFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFullFind.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.chkFullFind.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.chkFullFind.Checked = True
        Me.chkFullFind.CheckMarkColor = System.Drawing.Color.Blue
        Me.chkFullFind.CheckValue = 1
        Me.chkFullFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkFullFind.Location = New System.Drawing.Point(823, 49)
        Me.chkFullFind.Name = "chkFullFind"
        Me.chkFullFind.Size = New System.Drawing.Size(137, 23)
        Me.chkFullFind.TabIndex = 103
        Me.chkFullFind.Text = "Пълно търсене"
        Me.TTT.SetToolTip(Me.chkFullFind, "При избран бутон търси всички стойности и мнжества " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "без да маркира има ли книги с " & _
                    "тази група стойности.")
        '
        'btnLang
        '
        Me.btnLang.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLang.Image = CType(resources.GetObject("btnLang.Image"), System.Drawing.Image)
        Me.btnLang.Location = New System.Drawing.Point(937, 107)
        Me.btnLang.Name = "btnLang"
        Me.btnLang.Size = New System.Drawing.Size(23, 23)
        Me.btnLang.TabIndex = 113
        Me.TTT.SetToolTip(Me.btnLang, "Търсене по стойността. Извежда списък от стойности подходящ за избрания жанр или " & _
                "собственик")
        '
        'btnFormat
        '
        Me.btnFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFormat.Image = CType(resources.GetObject("btnFormat.Image"), System.Drawing.Image)
        Me.btnFormat.Location = New System.Drawing.Point(937, 78)
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(23, 23)
        Me.btnFormat.TabIndex = 115
        Me.TTT.SetToolTip(Me.btnFormat, "Търсене по стойността. Извежда списък от стойности подходящ за избрания жанр или " & _
                "собственик")
        '
        'btnLoad
        '
        Me.btnLoad.Icon = CType(resources.GetObject("btnLoad.Icon"), System.Drawing.Icon)
        Me.btnLoad.Location = New System.Drawing.Point(182, 49)
        Me.btnLoad.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(32, 81)
        Me.btnLoad.TabIndex = 117
        Me.TTT.SetToolTip(Me.btnLoad, "показва или скрива лентата с итемите")
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Icon = CType(resources.GetObject("btnBack.Icon"), System.Drawing.Icon)
        Me.btnBack.Location = New System.Drawing.Point(976, 49)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(32, 38)
        Me.btnBack.TabIndex = 109
        '
        'LN
        '
        Me.LN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LN.ForeColor = System.Drawing.Color.Blue
        Me.LN.Location = New System.Drawing.Point(680, 132)
        Me.LN.Name = "LN"
        Me.LN.Size = New System.Drawing.Size(333, 15)
        Me.LN.TabIndex = 19
        Me.LN.Text = "Няма итеми извен текущия шаблон"
        Me.LN.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LU
        '
        Me.LU.AutoSize = True
        Me.LU.ForeColor = System.Drawing.Color.Blue
        Me.LU.Location = New System.Drawing.Point(21, 132)
        Me.LU.Name = "LU"
        Me.LU.Size = New System.Drawing.Size(83, 16)
        Me.LU.TabIndex = 21
        Me.LU.Text = "Common Text"
        '
        'pnlMainButtons
        '
        Me.pnlMainButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMainButtons.Controls.Add(Me.btnChat)
        Me.pnlMainButtons.Controls.Add(Me.btnRequests)
        Me.pnlMainButtons.Controls.Add(Me.btnMsg)
        Me.pnlMainButtons.Controls.Add(Me.btnAsc)
        Me.pnlMainButtons.Controls.Add(Me.btnSend)
        Me.pnlMainButtons.Controls.Add(Me.btnGet)
        Me.pnlMainButtons.Location = New System.Drawing.Point(448, 649)
        Me.pnlMainButtons.Name = "pnlMainButtons"
        Me.pnlMainButtons.Size = New System.Drawing.Size(462, 27)
        Me.pnlMainButtons.TabIndex = 25
        '
        'lblSearch
        '
        Me.lblSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSearch.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblSearch.Location = New System.Drawing.Point(397, 52)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(92, 16)
        Me.lblSearch.TabIndex = 30
        Me.lblSearch.Text = "Търси по ...:"
        '
        'GFrame1
        '
        Me.GFrame1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GFrame1.BorderColorBegin = System.Drawing.Color.RoyalBlue
        Me.GFrame1.BorderColorEnd = System.Drawing.Color.RoyalBlue
        Me.GFrame1.BorderWidth = 1
        Me.GFrame1.Location = New System.Drawing.Point(399, 70)
        Me.GFrame1.Name = "GFrame1"
        Me.GFrame1.Padding = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.GFrame1.Size = New System.Drawing.Size(129, 2)
        '
        'tmrChecker
        '
        Me.tmrChecker.Interval = 22000
        '
        'tmrSYS
        '
        Me.tmrSYS.Interval = 3000
        '
        'tmrStop
        '
        Me.tmrStop.Interval = 8000
        '
        'tmrChatAndLS
        '
        Me.tmrChatAndLS.Interval = 61000
        '
        'tmrAgent
        '
        Me.tmrAgent.Interval = 55000
        '
        'tmrIP
        '
        Me.tmrIP.Interval = 80000
        '
        'VL3
        '
        Me.VL3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VL3.ForeColor = System.Drawing.Color.Gray
        Me.VL3.Location = New System.Drawing.Point(637, 49)
        Me.VL3.Name = "VL3"
        Me.VL3.Orientation = MailBooks.Line3D.enmOrientation.Vertical
        Me.VL3.Size = New System.Drawing.Size(2, 81)
        '
        'VL5
        '
        Me.VL5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VL5.ForeColor = System.Drawing.Color.Gray
        Me.VL5.Location = New System.Drawing.Point(968, 49)
        Me.VL5.Name = "VL5"
        Me.VL5.Orientation = MailBooks.Line3D.enmOrientation.Vertical
        Me.VL5.Size = New System.Drawing.Size(2, 81)
        '
        'VL4
        '
        Me.VL4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VL4.ForeColor = System.Drawing.Color.Gray
        Me.VL4.Location = New System.Drawing.Point(814, 49)
        Me.VL4.Name = "VL4"
        Me.VL4.Orientation = MailBooks.Line3D.enmOrientation.Vertical
        Me.VL4.Size = New System.Drawing.Size(2, 81)
        '
        'txtLang
        '
        Me.txtLang.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtLang.Location = New System.Drawing.Point(886, 107)
        Me.txtLang.Name = "txtLang"
        Me.txtLang.ReadOnly = True
        Me.txtLang.Size = New System.Drawing.Size(50, 23)
        Me.txtLang.TabIndex = 111
        Me.txtLang.TabStop = False
        '
        'txtFormat
        '
        Me.txtFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFormat.Location = New System.Drawing.Point(886, 78)
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.ReadOnly = True
        Me.txtFormat.Size = New System.Drawing.Size(50, 23)
        Me.txtFormat.TabIndex = 114
        Me.txtFormat.TabStop = False
        '
        'VL2
        '
        Me.VL2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VL2.ForeColor = System.Drawing.Color.Gray
        Me.VL2.Location = New System.Drawing.Point(391, 49)
        Me.VL2.Name = "VL2"
        Me.VL2.Orientation = MailBooks.Line3D.enmOrientation.Vertical
        Me.VL2.Size = New System.Drawing.Size(2, 81)
        '
        'tmrFocus
        '
        Me.tmrFocus.Interval = 1000
        '
        'f_000_Main
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.BorderStyle = MailBooks.RForm.enmBorderStyle.SizableMoveable
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1032, 700)
        Me.ColorTheme = MailBooks.RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.pnlMainButtons)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.VL2)
        Me.Controls.Add(Me.btnFormat)
        Me.Controls.Add(Me.txtFormat)
        Me.Controls.Add(Me.btnLang)
        Me.Controls.Add(Me.txtLang)
        Me.Controls.Add(Me.VL4)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnSettings)
        Me.Controls.Add(Me.VL5)
        Me.Controls.Add(Me.VL3)
        Me.Controls.Add(Me.chkFullFind)
        Me.Controls.Add(Me.pnlLists)
        Me.Controls.Add(Me.btnLogs)
        Me.Controls.Add(Me.GFrame1)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnBooks)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.LU)
        Me.Controls.Add(Me.LN)
        Me.Controls.Add(Me.btnAccount)
        Me.Controls.Add(Me.lblLang)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.pnlFind)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.fraBooks)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = True
        Me.MinimumSize = New System.Drawing.Size(1032, 700)
        Me.Name = "f_000_Main"
        Me.Text = "f_000_Main"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.fraBooks.ResumeLayout(False)
        CType(Me.dgvBooks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CM.ResumeLayout(False)
        Me.pnlLists.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlMainButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
