<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fs_ListerEx
    Inherits MailBooks.RForm

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fs_ListerEx))
        Me.PNL = New MailBooks.PnlEx()
        Me.gpPrompt = New MailBooks.GPanel()
        Me.LinePrompt = New MailBooks.Line3D()
        Me.btnC = New MailBooks.BtnEx()
        Me.btnB = New MailBooks.BtnEx()
        Me.btnA = New MailBooks.BtnEx()
        Me.btnExit = New MailBooks.BtnEx()
        Me.btnDel = New MailBooks.BtnEx()
        Me.btnOK = New MailBooks.BtnEx()
        Me.btnEdit = New MailBooks.BtnEx()
        Me.btnNew = New MailBooks.BtnEx()
        Me.SeparatorDown = New MailBooks.Line3D()
        Me.SeparatorTop = New MailBooks.Line3D()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New MailBooks.TxtEx()
        Me.btnMark = New MailBooks.BtnEx()
        Me.lblCounter = New System.Windows.Forms.Label()
        Me.TTT = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrFocus = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'PNL
        '
        Me.PNL.Location = New System.Drawing.Point(17, 156)
        Me.PNL.Name = "PNL"
        Me.PNL.Size = New System.Drawing.Size(362, 100)
        '
        'gpPrompt
        '
        Me.gpPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gpPrompt.BorderWidth = 0
        Me.gpPrompt.HeaderHeight = 60
        Me.gpPrompt.HeaderText = Nothing
        Me.gpPrompt.HeaderTextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.gpPrompt.HeaderTextOffsetV = 10
        Me.gpPrompt.HeaderTextPosition = New System.Drawing.Point(5, 10)
        Me.gpPrompt.Location = New System.Drawing.Point(4, 24)
        Me.gpPrompt.Margin = New System.Windows.Forms.Padding(0)
        Me.gpPrompt.Name = "gpPrompt"
        Me.gpPrompt.Padding = New System.Windows.Forms.Padding(0, 60, 0, 0)
        Me.gpPrompt.PanelBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.gpPrompt.SeparatorColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.gpPrompt.SeparatorHeight = 0
        Me.gpPrompt.Size = New System.Drawing.Size(389, 60)
        Me.gpPrompt.SubText = Nothing
        Me.gpPrompt.SubTextFontColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.gpPrompt.Visible = False
        '
        'LinePrompt
        '
        Me.LinePrompt.Location = New System.Drawing.Point(4, 85)
        Me.LinePrompt.Name = "LinePrompt"
        Me.LinePrompt.Size = New System.Drawing.Size(100, 2)
        Me.LinePrompt.Visible = False
        '
        'btnC
        '
        Me.btnC.Location = New System.Drawing.Point(221, 456)
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(27, 27)
        Me.btnC.TabIndex = 32
        Me.btnC.Visible = False
        '
        'btnB
        '
        Me.btnB.Location = New System.Drawing.Point(181, 456)
        Me.btnB.Name = "btnB"
        Me.btnB.Size = New System.Drawing.Size(27, 27)
        Me.btnB.TabIndex = 31
        Me.btnB.Visible = False
        '
        'btnA
        '
        Me.btnA.Location = New System.Drawing.Point(143, 456)
        Me.btnA.Name = "btnA"
        Me.btnA.Size = New System.Drawing.Size(27, 27)
        Me.btnA.TabIndex = 30
        Me.btnA.Visible = False
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(274, 456)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(105, 27)
        Me.btnExit.TabIndex = 33
        Me.btnExit.Text = "Изход"
        Me.btnExit.Visible = False
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(17, 456)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(105, 27)
        Me.btnDel.TabIndex = 29
        Me.btnDel.Text = "Изтриване"
        Me.btnDel.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(274, 423)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(105, 27)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "ОК"
        Me.btnOK.Visible = False
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(143, 423)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(105, 27)
        Me.btnEdit.TabIndex = 27
        Me.btnEdit.Text = "Редакция"
        Me.btnEdit.Visible = False
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(17, 423)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(105, 27)
        Me.btnNew.TabIndex = 26
        Me.btnNew.Text = "Добавяне"
        Me.btnNew.Visible = False
        '
        'SeparatorDown
        '
        Me.SeparatorDown.Location = New System.Drawing.Point(44, 279)
        Me.SeparatorDown.Name = "SeparatorDown"
        Me.SeparatorDown.Size = New System.Drawing.Size(237, 2)
        Me.SeparatorDown.Visible = False
        '
        'SeparatorTop
        '
        Me.SeparatorTop.Location = New System.Drawing.Point(55, 271)
        Me.SeparatorTop.Name = "SeparatorTop"
        Me.SeparatorTop.Size = New System.Drawing.Size(204, 2)
        Me.SeparatorTop.Visible = False
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Location = New System.Drawing.Point(154, 325)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(94, 16)
        Me.lblFind.TabIndex = 24
        Me.lblFind.Text = "Търсен текст..."
        Me.lblFind.Visible = False
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(279, 325)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(100, 23)
        Me.txtFind.TabIndex = 25
        Me.txtFind.Visible = False
        '
        'btnMark
        '
        Me.btnMark.Icon = CType(resources.GetObject("btnMark.Icon"), System.Drawing.Icon)
        Me.btnMark.Location = New System.Drawing.Point(17, 94)
        Me.btnMark.Name = "btnMark"
        Me.btnMark.Size = New System.Drawing.Size(69, 27)
        Me.btnMark.TabIndex = 21
        Me.TTT.SetToolTip(Me.btnMark, "Маркиране на всички обекти в списъка")
        Me.btnMark.Visible = False
        '
        'lblCounter
        '
        Me.lblCounter.AutoSize = True
        Me.lblCounter.BackColor = System.Drawing.Color.Transparent
        Me.lblCounter.Location = New System.Drawing.Point(237, 94)
        Me.lblCounter.Name = "lblCounter"
        Me.lblCounter.Size = New System.Drawing.Size(142, 16)
        Me.lblCounter.TabIndex = 23
        Me.lblCounter.Text = "99999 избрани обекта."
        Me.lblCounter.Visible = False
        '
        'tmrFocus
        '
        Me.tmrFocus.Interval = 1000
        '
        'fs_ListerEx
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(397, 507)
        Me.Controls.Add(Me.PNL)
        Me.Controls.Add(Me.gpPrompt)
        Me.Controls.Add(Me.LinePrompt)
        Me.Controls.Add(Me.btnC)
        Me.Controls.Add(Me.btnB)
        Me.Controls.Add(Me.btnA)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.SeparatorDown)
        Me.Controls.Add(Me.SeparatorTop)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.btnMark)
        Me.Controls.Add(Me.lblCounter)
        Me.MinimizeBox = False
        Me.Name = "fs_ListerEx"
        Me.Text = "МОЯТ ФОРМУЛЯР"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PNL As MailBooks.PnlEx
    Public WithEvents gpPrompt As MailBooks.GPanel
    Public WithEvents LinePrompt As MailBooks.Line3D
    Public WithEvents btnC As MailBooks.BtnEx
    Public WithEvents btnB As MailBooks.BtnEx
    Public WithEvents btnA As MailBooks.BtnEx
    Public WithEvents btnExit As MailBooks.BtnEx
    Public WithEvents btnDel As MailBooks.BtnEx
    Public WithEvents btnOK As MailBooks.BtnEx
    Public WithEvents btnEdit As MailBooks.BtnEx
    Public WithEvents btnNew As MailBooks.BtnEx
    Public WithEvents SeparatorDown As MailBooks.Line3D
    Public WithEvents SeparatorTop As MailBooks.Line3D
    Public WithEvents lblFind As System.Windows.Forms.Label
    Public WithEvents txtFind As MailBooks.TxtEx
    Public WithEvents btnMark As MailBooks.BtnEx
    Public WithEvents lblCounter As System.Windows.Forms.Label
    Friend WithEvents TTT As System.Windows.Forms.ToolTip
    Friend WithEvents tmrFocus As System.Windows.Forms.Timer
End Class
