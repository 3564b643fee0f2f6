<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
	Inherits System.Windows.Forms.Form

	'Форма переопределяет dispose для очистки списка компонентов.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Является обязательной для конструктора форм Windows Forms
	Private components As System.ComponentModel.IContainer

	'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
	'Для ее изменения используйте конструктор форм Windows Form.  
	'Не изменяйте ее в редакторе исходного кода.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.PanelContent = New System.Windows.Forms.Panel()
		Me.TextContent = New System.Windows.Forms.RichTextBox()
		Me.ComboMonth = New System.Windows.Forms.ComboBox()
		Me.LabelMonth = New System.Windows.Forms.Label()
		Me.ComboYear = New System.Windows.Forms.ComboBox()
		Me.LabelYear = New System.Windows.Forms.Label()
		Me.ButtonTools = New System.Windows.Forms.Button()
		Me.ButtonLs = New System.Windows.Forms.Button()
		Me.ButtonToday = New System.Windows.Forms.Button()
		Me.PanelDays = New System.Windows.Forms.Panel()
		Me.ButtonDay31 = New System.Windows.Forms.Button()
		Me.ButtonDay30 = New System.Windows.Forms.Button()
		Me.ButtonDay29 = New System.Windows.Forms.Button()
		Me.ButtonDay28 = New System.Windows.Forms.Button()
		Me.ButtonDay27 = New System.Windows.Forms.Button()
		Me.ButtonDay26 = New System.Windows.Forms.Button()
		Me.ButtonDay24 = New System.Windows.Forms.Button()
		Me.ButtonDay23 = New System.Windows.Forms.Button()
		Me.ButtonDay25 = New System.Windows.Forms.Button()
		Me.ButtonDay22 = New System.Windows.Forms.Button()
		Me.ButtonDay21 = New System.Windows.Forms.Button()
		Me.ButtonDay20 = New System.Windows.Forms.Button()
		Me.ButtonDay19 = New System.Windows.Forms.Button()
		Me.ButtonDay18 = New System.Windows.Forms.Button()
		Me.ButtonDay17 = New System.Windows.Forms.Button()
		Me.ButtonDay16 = New System.Windows.Forms.Button()
		Me.ButtonDay15 = New System.Windows.Forms.Button()
		Me.ButtonDay14 = New System.Windows.Forms.Button()
		Me.ButtonDay13 = New System.Windows.Forms.Button()
		Me.ButtonDay12 = New System.Windows.Forms.Button()
		Me.ButtonDay11 = New System.Windows.Forms.Button()
		Me.ButtonDay10 = New System.Windows.Forms.Button()
		Me.ButtonDay9 = New System.Windows.Forms.Button()
		Me.ButtonDay8 = New System.Windows.Forms.Button()
		Me.ButtonDay7 = New System.Windows.Forms.Button()
		Me.ButtonDay6 = New System.Windows.Forms.Button()
		Me.ButtonDay5 = New System.Windows.Forms.Button()
		Me.ButtonDay4 = New System.Windows.Forms.Button()
		Me.ButtonDay3 = New System.Windows.Forms.Button()
		Me.ButtonDay2 = New System.Windows.Forms.Button()
		Me.ButtonDay1 = New System.Windows.Forms.Button()
		Me.LabelTitle = New System.Windows.Forms.Label()
		Me.ButtonClose = New System.Windows.Forms.Button()
		Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
		Me.ButtonHelp = New System.Windows.Forms.Button()
		Me.LabelWebsite = New System.Windows.Forms.Label()
		Me.TextBoxHidden = New System.Windows.Forms.TextBox()
		Me.TimerFocus = New System.Windows.Forms.Timer(Me.components)
		Me.ButtonOpenFile = New System.Windows.Forms.Button()
		Me.TimerLoadBackground = New System.Windows.Forms.Timer(Me.components)
		Me.TimerLoadChat = New System.Windows.Forms.Timer(Me.components)
		Me.WorkerLaunchTool = New System.ComponentModel.BackgroundWorker()
		Me.WorkerLaunchUpdate = New System.ComponentModel.BackgroundWorker()
		Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
		Me.WorkerRefreshStatus = New System.ComponentModel.BackgroundWorker()
		Me.TimerLoadUpdates = New System.Windows.Forms.Timer(Me.components)
		Me.LabelChangelog = New System.Windows.Forms.Label()
		Me.PanelContent.SuspendLayout()
		Me.PanelDays.SuspendLayout()
		Me.SuspendLayout()
		'
		'PanelContent
		'
		Me.PanelContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.PanelContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PanelContent.Controls.Add(Me.TextContent)
		Me.PanelContent.Location = New System.Drawing.Point(12, 93)
		Me.PanelContent.Name = TextValues.ck
		Me.PanelContent.Size = New System.Drawing.Size(976, 511)
		Me.PanelContent.TabIndex = 2
		'
		'TextContent
		'
		Me.TextContent.BackColor = System.Drawing.Color.White
		Me.TextContent.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.TextContent.Cursor = System.Windows.Forms.Cursors.Default
		Me.TextContent.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TextContent.Location = New System.Drawing.Point(0, 0)
		Me.TextContent.Name = TextValues.cm
		Me.TextContent.ReadOnly = True
		Me.TextContent.Size = New System.Drawing.Size(974, 509)
		Me.TextContent.TabIndex = 2
		Me.TextContent.Text = ""
		'
		'ComboMonth
		'
		Me.ComboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboMonth.FormattingEnabled = True
		Me.ComboMonth.Items.AddRange(New Object() {TextValues.co, TextValues.ᜀ, TextValues.cr, TextValues.ct, TextValues.cu, TextValues.ᜠ, TextValues.ᜢ, TextValues.ᜤ, TextValues.ᜦ, TextValues.ᜨ, TextValues.ᜪ, TextValues.ᜬ})
		Me.ComboMonth.Location = New System.Drawing.Point(133, 24)
		Me.ComboMonth.Margin = New System.Windows.Forms.Padding(3, 15, 3, 7)
		Me.ComboMonth.Name = TextValues.ᜮ
		Me.ComboMonth.Size = New System.Drawing.Size(150, 24)
		Me.ComboMonth.TabIndex = 31
		'
		'LabelMonth
		'
		Me.LabelMonth.AutoSize = True
		Me.LabelMonth.Font = New System.Drawing.Font(TextValues.ᜰ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.LabelMonth.Location = New System.Drawing.Point(130, 6)
		Me.LabelMonth.Name = TextValues.cv
		Me.LabelMonth.Size = New System.Drawing.Size(45, 16)
		Me.LabelMonth.TabIndex = 32
		Me.LabelMonth.Text = TextValues.ᝂ
		'
		'ComboYear
		'
		Me.ComboYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboYear.FormattingEnabled = True
		Me.ComboYear.Items.AddRange(New Object() {TextValues.ᝄ})
		Me.ComboYear.Location = New System.Drawing.Point(12, 24)
		Me.ComboYear.Margin = New System.Windows.Forms.Padding(3, 15, 3, 7)
		Me.ComboYear.Name = TextValues.ᝆ
		Me.ComboYear.Size = New System.Drawing.Size(90, 24)
		Me.ComboYear.TabIndex = 33
		'
		'LabelYear
		'
		Me.LabelYear.AutoSize = True
		Me.LabelYear.Font = New System.Drawing.Font(TextValues.ᝈ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.LabelYear.Location = New System.Drawing.Point(9, 6)
		Me.LabelYear.Name = TextValues.ᝊ
		Me.LabelYear.Size = New System.Drawing.Size(50, 16)
		Me.LabelYear.TabIndex = 34
		Me.LabelYear.Text = TextValues.ᝌ
		'
		'ButtonTools
		'
		Me.ButtonTools.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ButtonTools.Font = New System.Drawing.Font(TextValues.ᝎ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonTools.Location = New System.Drawing.Point(311, 616)
		Me.ButtonTools.Name = TextValues.ᝐ
		Me.ButtonTools.Size = New System.Drawing.Size(245, 24)
		Me.ButtonTools.TabIndex = 36
		Me.ButtonTools.Text = TextValues.cx
		Me.ButtonTools.UseVisualStyleBackColor = True
		'
		'ButtonLs
		'
		Me.ButtonLs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ButtonLs.Font = New System.Drawing.Font(TextValues.cz, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonLs.Location = New System.Drawing.Point(60, 616)
		Me.ButtonLs.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
		Me.ButtonLs.Name = TextValues.db
		Me.ButtonLs.Size = New System.Drawing.Size(245, 24)
		Me.ButtonLs.TabIndex = 37
		Me.ButtonLs.Text = TextValues.ᝀ
		Me.ButtonLs.UseVisualStyleBackColor = True
		'
		'ButtonToday
		'
		Me.ButtonToday.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonToday.Font = New System.Drawing.Font(TextValues.de, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonToday.Location = New System.Drawing.Point(662, 616)
		Me.ButtonToday.Name = TextValues.dg
		Me.ButtonToday.Size = New System.Drawing.Size(245, 24)
		Me.ButtonToday.TabIndex = 38
		Me.ButtonToday.Text = TextValues.di
		Me.ButtonToday.UseVisualStyleBackColor = True
		'
		'PanelDays
		'
		Me.PanelDays.Controls.Add(Me.ButtonDay31)
		Me.PanelDays.Controls.Add(Me.ButtonDay30)
		Me.PanelDays.Controls.Add(Me.ButtonDay29)
		Me.PanelDays.Controls.Add(Me.ButtonDay28)
		Me.PanelDays.Controls.Add(Me.ButtonDay27)
		Me.PanelDays.Controls.Add(Me.ButtonDay26)
		Me.PanelDays.Controls.Add(Me.ButtonDay24)
		Me.PanelDays.Controls.Add(Me.ButtonDay23)
		Me.PanelDays.Controls.Add(Me.ButtonDay25)
		Me.PanelDays.Controls.Add(Me.ButtonDay22)
		Me.PanelDays.Controls.Add(Me.ButtonDay21)
		Me.PanelDays.Controls.Add(Me.ButtonDay20)
		Me.PanelDays.Controls.Add(Me.ButtonDay19)
		Me.PanelDays.Controls.Add(Me.ButtonDay18)
		Me.PanelDays.Controls.Add(Me.ButtonDay17)
		Me.PanelDays.Controls.Add(Me.ButtonDay16)
		Me.PanelDays.Controls.Add(Me.ButtonDay15)
		Me.PanelDays.Controls.Add(Me.ButtonDay14)
		Me.PanelDays.Controls.Add(Me.ButtonDay13)
		Me.PanelDays.Controls.Add(Me.ButtonDay12)
		Me.PanelDays.Controls.Add(Me.ButtonDay11)
		Me.PanelDays.Controls.Add(Me.ButtonDay10)
		Me.PanelDays.Controls.Add(Me.ButtonDay9)
		Me.PanelDays.Controls.Add(Me.ButtonDay8)
		Me.PanelDays.Controls.Add(Me.ButtonDay7)
		Me.PanelDays.Controls.Add(Me.ButtonDay6)
		Me.PanelDays.Controls.Add(Me.ButtonDay5)
		Me.PanelDays.Controls.Add(Me.ButtonDay4)
		Me.PanelDays.Controls.Add(Me.ButtonDay3)
		Me.PanelDays.Controls.Add(Me.ButtonDay2)
		Me.PanelDays.Controls.Add(Me.ButtonDay1)
		Me.PanelDays.Location = New System.Drawing.Point(12, 58)
		Me.PanelDays.Name = TextValues.ᝠ
		Me.PanelDays.Size = New System.Drawing.Size(976, 24)
		Me.PanelDays.TabIndex = 39
		'
		'ButtonDay31
		'
		Me.ButtonDay31.Font = New System.Drawing.Font(TextValues.ᝢ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay31.Location = New System.Drawing.Point(944, 0)
		Me.ButtonDay31.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay31.Name = TextValues.ᝤ
		Me.ButtonDay31.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay31.TabIndex = 32
		Me.ButtonDay31.Text = TextValues.ᝦ
		Me.ButtonDay31.UseVisualStyleBackColor = True
		'
		'ButtonDay30
		'
		Me.ButtonDay30.Font = New System.Drawing.Font(TextValues.ᝨ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay30.Location = New System.Drawing.Point(912, 0)
		Me.ButtonDay30.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay30.Name = TextValues.ᝪ
		Me.ButtonDay30.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay30.TabIndex = 61
		Me.ButtonDay30.Text = TextValues.ᝬ
		Me.ButtonDay30.UseVisualStyleBackColor = True
		'
		'ButtonDay29
		'
		Me.ButtonDay29.Font = New System.Drawing.Font(TextValues.ᝮ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay29.Location = New System.Drawing.Point(880, 0)
		Me.ButtonDay29.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay29.Name = TextValues.ᝰ
		Me.ButtonDay29.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay29.TabIndex = 60
		Me.ButtonDay29.Text = TextValues.dl
		Me.ButtonDay29.UseVisualStyleBackColor = True
		'
		'ButtonDay28
		'
		Me.ButtonDay28.Font = New System.Drawing.Font(TextValues.គ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay28.Location = New System.Drawing.Point(848, 0)
		Me.ButtonDay28.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay28.Name = TextValues.ង
		Me.ButtonDay28.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay28.TabIndex = 59
		Me.ButtonDay28.Text = TextValues.ឆ
		Me.ButtonDay28.UseVisualStyleBackColor = True
		'
		'ButtonDay27
		'
		Me.ButtonDay27.Font = New System.Drawing.Font(TextValues.ឈ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay27.Location = New System.Drawing.Point(816, 0)
		Me.ButtonDay27.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay27.Name = TextValues.ដ
		Me.ButtonDay27.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay27.TabIndex = 58
		Me.ButtonDay27.Text = TextValues.ឌ
		Me.ButtonDay27.UseVisualStyleBackColor = True
		'
		'ButtonDay26
		'
		Me.ButtonDay26.Font = New System.Drawing.Font(TextValues.ណ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay26.Location = New System.Drawing.Point(784, 0)
		Me.ButtonDay26.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay26.Name = TextValues.ថ
		Me.ButtonDay26.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay26.TabIndex = 57
		Me.ButtonDay26.Text = TextValues.ធ
		Me.ButtonDay26.UseVisualStyleBackColor = True
		'
		'ButtonDay24
		'
		Me.ButtonDay24.Font = New System.Drawing.Font(TextValues.ប, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay24.Location = New System.Drawing.Point(720, 0)
		Me.ButtonDay24.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay24.Name = TextValues.ព
		Me.ButtonDay24.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay24.TabIndex = 56
		Me.ButtonDay24.Text = TextValues.ក
		Me.ButtonDay24.UseVisualStyleBackColor = True
		'
		'ButtonDay23
		'
		Me.ButtonDay23.Font = New System.Drawing.Font(TextValues.រ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay23.Location = New System.Drawing.Point(688, 0)
		Me.ButtonDay23.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay23.Name = TextValues.វ
		Me.ButtonDay23.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay23.TabIndex = 55
		Me.ButtonDay23.Text = TextValues.ឞ
		Me.ButtonDay23.UseVisualStyleBackColor = True
		'
		'ButtonDay25
		'
		Me.ButtonDay25.Font = New System.Drawing.Font(TextValues.ហ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay25.Location = New System.Drawing.Point(752, 0)
		Me.ButtonDay25.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay25.Name = TextValues.អ
		Me.ButtonDay25.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay25.TabIndex = 54
		Me.ButtonDay25.Text = TextValues.ឤ
		Me.ButtonDay25.UseVisualStyleBackColor = True
		'
		'ButtonDay22
		'
		Me.ButtonDay22.Font = New System.Drawing.Font(TextValues.ឦ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay22.Location = New System.Drawing.Point(656, 0)
		Me.ButtonDay22.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay22.Name = TextValues.ឨ
		Me.ButtonDay22.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay22.TabIndex = 53
		Me.ButtonDay22.Text = TextValues.ឪ
		Me.ButtonDay22.UseVisualStyleBackColor = True
		'
		'ButtonDay21
		'
		Me.ButtonDay21.Font = New System.Drawing.Font(TextValues.ឬ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay21.Location = New System.Drawing.Point(623, 0)
		Me.ButtonDay21.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay21.Name = TextValues.ឮ
		Me.ButtonDay21.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay21.TabIndex = 52
		Me.ButtonDay21.Text = TextValues.ឰ
		Me.ButtonDay21.UseVisualStyleBackColor = True
		'
		'ButtonDay20
		'
		Me.ButtonDay20.Font = New System.Drawing.Font(TextValues.ឲ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay20.Location = New System.Drawing.Point(591, 0)
		Me.ButtonDay20.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay20.Name = TextValues.dp
		Me.ButtonDay20.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay20.TabIndex = 51
		Me.ButtonDay20.Text = TextValues.dr
		Me.ButtonDay20.UseVisualStyleBackColor = True
		'
		'ButtonDay19
		'
		Me.ButtonDay19.Font = New System.Drawing.Font(TextValues.dt, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay19.Location = New System.Drawing.Point(559, 0)
		Me.ButtonDay19.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay19.Name = TextValues.dv
		Me.ButtonDay19.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay19.TabIndex = 50
		Me.ButtonDay19.Text = TextValues.dx
		Me.ButtonDay19.UseVisualStyleBackColor = True
		'
		'ButtonDay18
		'
		Me.ButtonDay18.Font = New System.Drawing.Font(TextValues.dz, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay18.Location = New System.Drawing.Point(527, 0)
		Me.ButtonDay18.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay18.Name = TextValues.eb
		Me.ButtonDay18.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay18.TabIndex = 49
		Me.ButtonDay18.Text = TextValues.ed
		Me.ButtonDay18.UseVisualStyleBackColor = True
		'
		'ButtonDay17
		'
		Me.ButtonDay17.Font = New System.Drawing.Font(TextValues.ef, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay17.Location = New System.Drawing.Point(495, 0)
		Me.ButtonDay17.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay17.Name = TextValues.eh
		Me.ButtonDay17.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay17.TabIndex = 38
		Me.ButtonDay17.Text = TextValues.ei
		Me.ButtonDay17.UseVisualStyleBackColor = True
		'
		'ButtonDay16
		'
		Me.ButtonDay16.Font = New System.Drawing.Font(TextValues.ek, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay16.Location = New System.Drawing.Point(463, 0)
		Me.ButtonDay16.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay16.Name = TextValues.em
		Me.ButtonDay16.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay16.TabIndex = 48
		Me.ButtonDay16.Text = TextValues.ៜ
		Me.ButtonDay16.UseVisualStyleBackColor = True
		'
		'ButtonDay15
		'
		Me.ButtonDay15.Font = New System.Drawing.Font(TextValues.ep, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay15.Location = New System.Drawing.Point(431, 0)
		Me.ButtonDay15.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay15.Name = TextValues.er
		Me.ButtonDay15.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay15.TabIndex = 47
		Me.ButtonDay15.Text = TextValues.et
		Me.ButtonDay15.UseVisualStyleBackColor = True
		'
		'ButtonDay14
		'
		Me.ButtonDay14.Font = New System.Drawing.Font(TextValues.ev, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay14.Location = New System.Drawing.Point(399, 0)
		Me.ButtonDay14.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay14.Name = TextValues.ex
		Me.ButtonDay14.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay14.TabIndex = 46
		Me.ButtonDay14.Text = TextValues.ez
		Me.ButtonDay14.UseVisualStyleBackColor = True
		'
		'ButtonDay13
		'
		Me.ButtonDay13.Font = New System.Drawing.Font(TextValues.fb, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay13.Location = New System.Drawing.Point(367, 0)
		Me.ButtonDay13.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay13.Name = TextValues.fd
		Me.ButtonDay13.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay13.TabIndex = 45
		Me.ButtonDay13.Text = TextValues.ff
		Me.ButtonDay13.UseVisualStyleBackColor = True
		'
		'ButtonDay12
		'
		Me.ButtonDay12.Font = New System.Drawing.Font(TextValues.fh, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay12.Location = New System.Drawing.Point(335, 0)
		Me.ButtonDay12.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay12.Name = TextValues.fj
		Me.ButtonDay12.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay12.TabIndex = 44
		Me.ButtonDay12.Text = TextValues.fl
		Me.ButtonDay12.UseVisualStyleBackColor = True
		'
		'ButtonDay11
		'
		Me.ButtonDay11.Font = New System.Drawing.Font(TextValues.fn, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay11.Location = New System.Drawing.Point(303, 0)
		Me.ButtonDay11.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay11.Name = TextValues.fp
		Me.ButtonDay11.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay11.TabIndex = 43
		Me.ButtonDay11.Text = TextValues.fr
		Me.ButtonDay11.UseVisualStyleBackColor = True
		'
		'ButtonDay10
		'
		Me.ButtonDay10.Font = New System.Drawing.Font(TextValues.ft, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay10.Location = New System.Drawing.Point(271, 0)
		Me.ButtonDay10.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay10.Name = TextValues.fv
		Me.ButtonDay10.Size = New System.Drawing.Size(32, 24)
		Me.ButtonDay10.TabIndex = 42
		Me.ButtonDay10.Text = TextValues.fx
		Me.ButtonDay10.UseVisualStyleBackColor = True
		'
		'ButtonDay9
		'
		Me.ButtonDay9.Font = New System.Drawing.Font(TextValues.fz, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay9.Location = New System.Drawing.Point(241, 0)
		Me.ButtonDay9.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay9.Name = TextValues.gb
		Me.ButtonDay9.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay9.TabIndex = 36
		Me.ButtonDay9.Text = "9"
		Me.ButtonDay9.UseVisualStyleBackColor = True
		'
		'ButtonDay8
		'
		Me.ButtonDay8.Font = New System.Drawing.Font(TextValues.gd, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay8.Location = New System.Drawing.Point(211, 0)
		Me.ButtonDay8.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay8.Name = TextValues.gf
		Me.ButtonDay8.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay8.TabIndex = 41
		Me.ButtonDay8.Text = "8"
		Me.ButtonDay8.UseVisualStyleBackColor = True
		'
		'ButtonDay7
		'
		Me.ButtonDay7.Font = New System.Drawing.Font(TextValues.gg, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay7.Location = New System.Drawing.Point(181, 0)
		Me.ButtonDay7.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay7.Name = TextValues.gi
		Me.ButtonDay7.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay7.TabIndex = 40
		Me.ButtonDay7.Text = "7"
		Me.ButtonDay7.UseVisualStyleBackColor = True
		'
		'ButtonDay6
		'
		Me.ButtonDay6.Font = New System.Drawing.Font(TextValues.gk, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay6.Location = New System.Drawing.Point(151, 0)
		Me.ButtonDay6.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay6.Name = TextValues.gm
		Me.ButtonDay6.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay6.TabIndex = 39
		Me.ButtonDay6.Text = "6"
		Me.ButtonDay6.UseVisualStyleBackColor = True
		'
		'ButtonDay5
		'
		Me.ButtonDay5.Font = New System.Drawing.Font(TextValues.ᠠ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay5.Location = New System.Drawing.Point(121, 0)
		Me.ButtonDay5.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay5.Name = TextValues.ᠢ
		Me.ButtonDay5.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay5.TabIndex = 37
		Me.ButtonDay5.Text = "5"
		Me.ButtonDay5.UseVisualStyleBackColor = True
		'
		'ButtonDay4
		'
		Me.ButtonDay4.Font = New System.Drawing.Font(TextValues.ᠤ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay4.Location = New System.Drawing.Point(91, 0)
		Me.ButtonDay4.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay4.Name = TextValues.ᠦ
		Me.ButtonDay4.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay4.TabIndex = 35
		Me.ButtonDay4.Text = "4"
		Me.ButtonDay4.UseVisualStyleBackColor = True
		'
		'ButtonDay3
		'
		Me.ButtonDay3.Font = New System.Drawing.Font(TextValues.ᠨ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay3.Location = New System.Drawing.Point(60, 0)
		Me.ButtonDay3.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay3.Name = TextValues.ᠪ
		Me.ButtonDay3.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay3.TabIndex = 34
		Me.ButtonDay3.Text = "3"
		Me.ButtonDay3.UseVisualStyleBackColor = True
		'
		'ButtonDay2
		'
		Me.ButtonDay2.Font = New System.Drawing.Font(TextValues.ᠬ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay2.Location = New System.Drawing.Point(30, 0)
		Me.ButtonDay2.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay2.Name = TextValues.ᠮ
		Me.ButtonDay2.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay2.TabIndex = 33
		Me.ButtonDay2.Text = "2"
		Me.ButtonDay2.UseVisualStyleBackColor = True
		'
		'ButtonDay1
		'
		Me.ButtonDay1.Font = New System.Drawing.Font(TextValues.ᠰ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonDay1.Location = New System.Drawing.Point(0, 0)
		Me.ButtonDay1.Margin = New System.Windows.Forms.Padding(0)
		Me.ButtonDay1.Name = TextValues.ᠲ
		Me.ButtonDay1.Size = New System.Drawing.Size(30, 24)
		Me.ButtonDay1.TabIndex = 31
		Me.ButtonDay1.Text = "1"
		Me.ButtonDay1.UseVisualStyleBackColor = True
		'
		'LabelTitle
		'
		Me.LabelTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelTitle.Font = New System.Drawing.Font(TextValues.ᡂ, 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.LabelTitle.ForeColor = System.Drawing.Color.RoyalBlue
		Me.LabelTitle.Location = New System.Drawing.Point(316, 25)
		Me.LabelTitle.Name = TextValues.ᡄ
		Me.LabelTitle.Size = New System.Drawing.Size(544, 21)
		Me.LabelTitle.TabIndex = 40
		Me.LabelTitle.Text = TextValues.ᡆ
		Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'ButtonClose
		'
		Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonClose.Font = New System.Drawing.Font(TextValues.ᡈ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonClose.Location = New System.Drawing.Point(913, 616)
		Me.ButtonClose.Name = TextValues.ᡊ
		Me.ButtonClose.Size = New System.Drawing.Size(75, 24)
		Me.ButtonClose.TabIndex = 42
		Me.ButtonClose.Text = TextValues.ᡌ
		Me.ButtonClose.UseVisualStyleBackColor = True
		'
		'TimerRefresh
		'
		Me.TimerRefresh.Interval = 10000
		'
		'ButtonHelp
		'
		Me.ButtonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ButtonHelp.Font = New System.Drawing.Font(TextValues.ᡎ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonHelp.Location = New System.Drawing.Point(581, 616)
		Me.ButtonHelp.Name = TextValues.ᡐ
		Me.ButtonHelp.Size = New System.Drawing.Size(75, 24)
		Me.ButtonHelp.TabIndex = 43
		Me.ButtonHelp.Text = TextValues.ᡒ
		Me.ButtonHelp.UseVisualStyleBackColor = True
		'
		'LabelWebsite
		'
		Me.LabelWebsite.AutoSize = True
		Me.LabelWebsite.Cursor = System.Windows.Forms.Cursors.Hand
		Me.LabelWebsite.Font = New System.Drawing.Font(TextValues.ᡔ, 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.LabelWebsite.ForeColor = System.Drawing.Color.DodgerBlue
		Me.LabelWebsite.Location = New System.Drawing.Point(864, 27)
		Me.LabelWebsite.Name = TextValues.ᡖ
		Me.LabelWebsite.Size = New System.Drawing.Size(127, 16)
		Me.LabelWebsite.TabIndex = 44
		Me.LabelWebsite.Text = TextValues.ᡀ
		'
		'TextBoxHidden
		'
		Me.TextBoxHidden.Location = New System.Drawing.Point(806, -1)
		Me.TextBoxHidden.Name = TextValues.ᡚ
		Me.TextBoxHidden.Size = New System.Drawing.Size(10, 23)
		Me.TextBoxHidden.TabIndex = 45
		'
		'TimerFocus
		'
		Me.TimerFocus.Interval = 2
		'
		'ButtonOpenFile
		'
		Me.ButtonOpenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.ButtonOpenFile.Font = New System.Drawing.Font(TextValues.ᡜ, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.ButtonOpenFile.Location = New System.Drawing.Point(12, 616)
		Me.ButtonOpenFile.Name = TextValues.ᡞ
		Me.ButtonOpenFile.Size = New System.Drawing.Size(42, 24)
		Me.ButtonOpenFile.TabIndex = 46
		Me.ButtonOpenFile.Text = TextValues.ᡠ
		Me.ButtonOpenFile.UseVisualStyleBackColor = True
		'
		'TimerLoadBackground
		'
		Me.TimerLoadBackground.Interval = 61000
		'
		'TimerLoadChat
		'
		Me.TimerLoadChat.Interval = 15000
		'
		'ImageListIcons
		'
		Me.ImageListIcons.ImageStream = CType(resources.GetObject(TextValues.ᡢ), System.Windows.Forms.ImageListStreamer)
		Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageListIcons.Images.SetKeyName(0, TextValues.ᡤ)
		Me.ImageListIcons.Images.SetKeyName(1, TextValues.ᡦ)
		'
		'TimerLoadUpdates
		'
		Me.TimerLoadUpdates.Interval = 20
		'
		'LabelChangelog
		'
		Me.LabelChangelog.AutoSize = True
		Me.LabelChangelog.Cursor = System.Windows.Forms.Cursors.Hand
		Me.LabelChangelog.Font = New System.Drawing.Font(TextValues.ᡨ, 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.LabelChangelog.ForeColor = System.Drawing.Color.SeaGreen
		Me.LabelChangelog.Location = New System.Drawing.Point(864, 6)
		Me.LabelChangelog.Name = TextValues.ᡪ
		Me.LabelChangelog.Size = New System.Drawing.Size(125, 16)
		Me.LabelChangelog.TabIndex = 47
		Me.LabelChangelog.Text = TextValues.ᡬ
		'
		'MainForm
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(1000, 652)
		Me.Controls.Add(Me.LabelChangelog)
		Me.Controls.Add(Me.ButtonOpenFile)
		Me.Controls.Add(Me.TextBoxHidden)
		Me.Controls.Add(Me.LabelWebsite)
		Me.Controls.Add(Me.ButtonHelp)
		Me.Controls.Add(Me.ButtonClose)
		Me.Controls.Add(Me.LabelTitle)
		Me.Controls.Add(Me.PanelDays)
		Me.Controls.Add(Me.ButtonToday)
		Me.Controls.Add(Me.ButtonLs)
		Me.Controls.Add(Me.ButtonTools)
		Me.Controls.Add(Me.LabelYear)
		Me.Controls.Add(Me.ComboYear)
		Me.Controls.Add(Me.LabelMonth)
		Me.Controls.Add(Me.ComboMonth)
		Me.Controls.Add(Me.PanelContent)
		Me.Font = New System.Drawing.Font(TextValues.ᡮ, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
		Me.Icon = CType(resources.GetObject(TextValues.ᡰ), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MinimumSize = New System.Drawing.Size(1016, 690)
		Me.Name = TextValues.ᡲ
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = TextValues.ᢂ
		Me.PanelContent.ResumeLayout(False)
		Me.PanelDays.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents PanelContent As System.Windows.Forms.Panel
    Friend WithEvents ComboMonth As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMonth As System.Windows.Forms.Label
    Friend WithEvents ComboYear As System.Windows.Forms.ComboBox
    Friend WithEvents LabelYear As System.Windows.Forms.Label
    Friend WithEvents TextContent As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonTools As System.Windows.Forms.Button
    Friend WithEvents ButtonLs As System.Windows.Forms.Button
    Friend WithEvents ButtonToday As System.Windows.Forms.Button
    Friend WithEvents PanelDays As System.Windows.Forms.Panel
    Friend WithEvents ButtonDay31 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay30 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay29 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay28 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay27 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay26 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay24 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay23 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay25 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay22 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay21 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay20 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay19 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay18 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay17 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay16 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay15 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay14 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay13 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay12 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay11 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay10 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay9 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay8 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay7 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay6 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay5 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay4 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay3 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay2 As System.Windows.Forms.Button
    Friend WithEvents ButtonDay1 As System.Windows.Forms.Button
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelWebsite As System.Windows.Forms.Label
    Friend WithEvents TextBoxHidden As System.Windows.Forms.TextBox
    Friend WithEvents TimerFocus As System.Windows.Forms.Timer
    Friend WithEvents ButtonOpenFile As System.Windows.Forms.Button
    Friend WithEvents TimerLoadBackground As System.Windows.Forms.Timer
    Friend WithEvents TimerLoadChat As System.Windows.Forms.Timer
    Friend WithEvents WorkerLaunchTool As System.ComponentModel.BackgroundWorker
	Friend WithEvents WorkerLaunchUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents ImageListIcons As System.Windows.Forms.ImageList
    Friend WithEvents WorkerRefreshStatus As System.ComponentModel.BackgroundWorker
    Friend WithEvents TimerLoadUpdates As System.Windows.Forms.Timer
    Friend WithEvents LabelChangelog As System.Windows.Forms.Label

End Class
