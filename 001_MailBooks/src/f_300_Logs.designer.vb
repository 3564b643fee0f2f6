<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_300_Logs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_300_Logs))
        Me.fraLogs = New MailBooks.GFrame()
        Me.pnlFind = New System.Windows.Forms.Panel()
        Me.optOwner = New MailBooks.RadioBtn()
        Me.optAutor = New MailBooks.RadioBtn()
        Me.optName = New MailBooks.RadioBtn()
        Me.optSend = New MailBooks.RadioBtn()
        Me.optRequest = New MailBooks.RadioBtn()
        Me.pnlLogs = New System.Windows.Forms.Panel()
        Me.optGet = New MailBooks.RadioBtn()
        Me.btnEnter = New MailBooks.BtnEx()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.txtFind = New MailBooks.TxtEx()
        Me.btnRefresh = New MailBooks.BtnEx()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnExit = New MailBooks.BtnEx()
        Me.dgvLogs = New MailBooks.DGVEx()
        Me.fraLogs.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.pnlLogs.SuspendLayout()
        CType(Me.dgvLogs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraLogs
        '
        Me.fraLogs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraLogs.BackColorBegin = System.Drawing.Color.White
        Me.fraLogs.BackColorEnd = System.Drawing.Color.White
        Me.fraLogs.BorderColorBegin = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(164, Byte), Integer))
        Me.fraLogs.BorderColorEnd = System.Drawing.Color.FromArgb(CType(CType(218, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.fraLogs.Controls.Add(Me.dgvLogs)
        Me.fraLogs.Location = New System.Drawing.Point(24, 150)
        Me.fraLogs.Name = "fraLogs"
        Me.fraLogs.Size = New System.Drawing.Size(976, 479)
        '
        'pnlFind
        '
        Me.pnlFind.Controls.Add(Me.optOwner)
        Me.pnlFind.Controls.Add(Me.optAutor)
        Me.pnlFind.Controls.Add(Me.optName)
        Me.pnlFind.Location = New System.Drawing.Point(24, 49)
        Me.pnlFind.Margin = New System.Windows.Forms.Padding(3, 20, 3, 17)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(220, 81)
        Me.pnlFind.TabIndex = 33
        Me.pnlFind.Visible = False
        '
        'optOwner
        '
        Me.optOwner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optOwner.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optOwner.BorderColor = System.Drawing.Color.SteelBlue
        Me.optOwner.CheckMarkColor = System.Drawing.Color.Blue
        Me.optOwner.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optOwner.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optOwner.Location = New System.Drawing.Point(0, 58)
        Me.optOwner.Name = "optOwner"
        Me.optOwner.Size = New System.Drawing.Size(220, 23)
        Me.optOwner.TabIndex = 8
        Me.optOwner.Text = "por Usuario"
        Me.optOwner.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optAutor
        '
        Me.optAutor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optAutor.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optAutor.BorderColor = System.Drawing.Color.SteelBlue
        Me.optAutor.CheckMarkColor = System.Drawing.Color.Blue
        Me.optAutor.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optAutor.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optAutor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optAutor.Location = New System.Drawing.Point(0, 29)
        Me.optAutor.Name = "optAutor"
        Me.optAutor.Size = New System.Drawing.Size(220, 23)
        Me.optAutor.TabIndex = 6
        Me.optAutor.Text = "por Autor"
        Me.optAutor.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optName
        '
        Me.optName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optName.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optName.BorderColor = System.Drawing.Color.SteelBlue
        Me.optName.Checked = True
        Me.optName.CheckMarkColor = System.Drawing.Color.Blue
        Me.optName.CheckValue = 1
        Me.optName.ColorTheme = MailBooks.RadioBtn.enmColorTheme.Blue
        Me.optName.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optName.Location = New System.Drawing.Point(0, 0)
        Me.optName.Name = "optName"
        Me.optName.Size = New System.Drawing.Size(220, 23)
        Me.optName.TabIndex = 5
        Me.optName.Text = "por Título"
        Me.optName.TextPosition = New System.Drawing.Point(24, 3)
        '
        'optSend
        '
        Me.optSend.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.optSend.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.optSend.CheckMarkColor = System.Drawing.Color.Blue
        Me.optSend.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optSend.Location = New System.Drawing.Point(0, 29)
        Me.optSend.Name = "optSend"
        Me.optSend.Size = New System.Drawing.Size(220, 23)
        Me.optSend.TabIndex = 5
        Me.optSend.Text = "Solicitados"
        '
        'optRequest
        '
        Me.optRequest.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.optRequest.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.optRequest.CheckMarkColor = System.Drawing.Color.Blue
        Me.optRequest.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optRequest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optRequest.Location = New System.Drawing.Point(0, 0)
        Me.optRequest.Name = "optRequest"
        Me.optRequest.Size = New System.Drawing.Size(220, 23)
        Me.optRequest.TabIndex = 6
        Me.optRequest.Text = "Solicitudes"
        '
        'pnlLogs
        '
        Me.pnlLogs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLogs.Controls.Add(Me.optGet)
        Me.pnlLogs.Controls.Add(Me.optRequest)
        Me.pnlLogs.Controls.Add(Me.optSend)
        Me.pnlLogs.Location = New System.Drawing.Point(780, 49)
        Me.pnlLogs.Margin = New System.Windows.Forms.Padding(3, 20, 3, 17)
        Me.pnlLogs.Name = "pnlLogs"
        Me.pnlLogs.Size = New System.Drawing.Size(220, 81)
        Me.pnlLogs.TabIndex = 102
        '
        'optGet
        '
        Me.optGet.BackColorEnd = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.optGet.BorderColor = System.Drawing.Color.FromArgb(CType(CType(124, Byte), Integer), CType(CType(123, Byte), Integer), CType(CType(144, Byte), Integer))
        Me.optGet.CheckMarkColor = System.Drawing.Color.Blue
        Me.optGet.ControlType = MailBooks.RadioBtn.enmControlType.OptionButton
        Me.optGet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.optGet.Location = New System.Drawing.Point(0, 58)
        Me.optGet.Name = "optGet"
        Me.optGet.Size = New System.Drawing.Size(220, 23)
        Me.optGet.TabIndex = 7
        Me.optGet.Text = "Obtenidos"
        '
        'btnEnter
        '
        Me.btnEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnEnter.Location = New System.Drawing.Point(495, 78)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(64, 23)
        Me.btnEnter.TabIndex = 105
        Me.btnEnter.Text = "Buscar"
        Me.btnEnter.Visible = False
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFind.Location = New System.Drawing.Point(266, 56)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(280, 16)
        Me.lblFind.TabIndex = 104
        Me.lblFind.Text = "¿Cuales Libros quieres ver?"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblFind.Visible = False
        '
        'txtFind
        '
        Me.txtFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFind.Location = New System.Drawing.Point(269, 78)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(3, 3, 17, 3)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(225, 23)
        Me.txtFind.TabIndex = 103
        Me.txtFind.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(269, 107)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(290, 23)
        Me.btnRefresh.TabIndex = 106
        Me.btnRefresh.Text = "Mostrar Todos"
        Me.btnRefresh.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(685, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 107
        Me.Label1.Text = "Fecha Log:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.Location = New System.Drawing.Point(753, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 15)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "Ver"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(900, 650)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(100, 27)
        Me.btnExit.TabIndex = 109
        Me.btnExit.Text = "Salir"
        '
        'dgvLogs
        '
        Me.dgvLogs.ClickColor = System.Drawing.Color.Lavender
        Me.dgvLogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLogs.HoverColor = System.Drawing.Color.LightSteelBlue
        Me.dgvLogs.Location = New System.Drawing.Point(6, 6)
        Me.dgvLogs.Name = "dgvLogs"
        Me.dgvLogs.Size = New System.Drawing.Size(964, 467)
        Me.dgvLogs.TabIndex = 0
        '
        'f_300_Logs
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.BorderStyle = MailBooks.RForm.enmBorderStyle.Fixed
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.ColorTheme = MailBooks.RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.pnlLogs)
        Me.Controls.Add(Me.pnlFind)
        Me.Controls.Add(Me.fraLogs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1024, 700)
        Me.Name = "f_300_Logs"
        Me.Text = "Logs"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.fraLogs.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.pnlLogs.ResumeLayout(False)
        CType(Me.dgvLogs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fraLogs As GFrame
    Friend WithEvents pnlFind As System.Windows.Forms.Panel
    Friend WithEvents optOwner As RadioBtn
    Friend WithEvents optAutor As RadioBtn
    Friend WithEvents optName As RadioBtn
    Friend WithEvents optSend As RadioBtn
    Friend WithEvents optRequest As RadioBtn
    Friend WithEvents pnlLogs As System.Windows.Forms.Panel
    Friend WithEvents optGet As RadioBtn
    Friend WithEvents btnEnter As BtnEx
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents txtFind As TxtEx
    Friend WithEvents btnRefresh As BtnEx
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnExit As BtnEx
    Friend WithEvents dgvLogs As DGVEx
End Class
