<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fs_Messages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fs_Messages))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.btnNo = New MailBooks.BtnEx
        Me.btnGo = New MailBooks.BtnEx
        Me.btnStop = New MailBooks.BtnEx
        Me.btnYes = New MailBooks.BtnEx
        Me.PB = New System.Windows.Forms.PictureBox
        Me.pb6 = New System.Windows.Forms.PictureBox
        Me.pb5 = New System.Windows.Forms.PictureBox
        Me.pb4 = New System.Windows.Forms.PictureBox
        Me.pb3 = New System.Windows.Forms.PictureBox
        Me.pb2 = New System.Windows.Forms.PictureBox
        Me.pb1 = New System.Windows.Forms.PictureBox
        Me.RTB = New System.Windows.Forms.RichTextBox
        Me.pnlButtons.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnNo)
        Me.pnlButtons.Controls.Add(Me.btnGo)
        Me.pnlButtons.Controls.Add(Me.btnStop)
        Me.pnlButtons.Controls.Add(Me.btnYes)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(4, 264)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(487, 59)
        Me.pnlButtons.TabIndex = 1
        '
        'btnNo
        '
        Me.btnNo.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnNo.Location = New System.Drawing.Point(372, 16)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(98, 27)
        Me.btnNo.TabIndex = 3
        Me.btnNo.Text = "No"
        '
        'btnGo
        '
        Me.btnGo.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnGo.Location = New System.Drawing.Point(252, 16)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(98, 27)
        Me.btnGo.TabIndex = 2
        Me.btnGo.Text = "Go"
        '
        'btnStop
        '
        Me.btnStop.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnStop.Location = New System.Drawing.Point(132, 16)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(98, 27)
        Me.btnStop.TabIndex = 1
        Me.btnStop.Text = "Stop"
        '
        'btnYes
        '
        Me.btnYes.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.btnYes.Location = New System.Drawing.Point(16, 15)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(98, 27)
        Me.btnYes.TabIndex = 0
        Me.btnYes.Text = "Yes"
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(386, 48)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(48, 48)
        Me.PB.TabIndex = 25
        Me.PB.TabStop = False
        '
        'pb6
        '
        Me.pb6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb6.Image = CType(resources.GetObject("pb6.Image"), System.Drawing.Image)
        Me.pb6.Location = New System.Drawing.Point(325, 47)
        Me.pb6.Margin = New System.Windows.Forms.Padding(0)
        Me.pb6.Name = "pb6"
        Me.pb6.Size = New System.Drawing.Size(48, 48)
        Me.pb6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb6.TabIndex = 24
        Me.pb6.TabStop = False
        Me.pb6.Visible = False
        '
        'pb5
        '
        Me.pb5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb5.Image = CType(resources.GetObject("pb5.Image"), System.Drawing.Image)
        Me.pb5.Location = New System.Drawing.Point(268, 47)
        Me.pb5.Margin = New System.Windows.Forms.Padding(0)
        Me.pb5.Name = "pb5"
        Me.pb5.Size = New System.Drawing.Size(48, 48)
        Me.pb5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb5.TabIndex = 23
        Me.pb5.TabStop = False
        Me.pb5.Visible = False
        '
        'pb4
        '
        Me.pb4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb4.Image = CType(resources.GetObject("pb4.Image"), System.Drawing.Image)
        Me.pb4.Location = New System.Drawing.Point(210, 47)
        Me.pb4.Margin = New System.Windows.Forms.Padding(0)
        Me.pb4.Name = "pb4"
        Me.pb4.Size = New System.Drawing.Size(48, 48)
        Me.pb4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb4.TabIndex = 22
        Me.pb4.TabStop = False
        Me.pb4.Visible = False
        '
        'pb3
        '
        Me.pb3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb3.Image = CType(resources.GetObject("pb3.Image"), System.Drawing.Image)
        Me.pb3.Location = New System.Drawing.Point(152, 47)
        Me.pb3.Margin = New System.Windows.Forms.Padding(0)
        Me.pb3.Name = "pb3"
        Me.pb3.Size = New System.Drawing.Size(48, 48)
        Me.pb3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb3.TabIndex = 21
        Me.pb3.TabStop = False
        Me.pb3.Visible = False
        '
        'pb2
        '
        Me.pb2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb2.Image = CType(resources.GetObject("pb2.Image"), System.Drawing.Image)
        Me.pb2.Location = New System.Drawing.Point(94, 47)
        Me.pb2.Margin = New System.Windows.Forms.Padding(0)
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(48, 48)
        Me.pb2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb2.TabIndex = 20
        Me.pb2.TabStop = False
        Me.pb2.Visible = False
        '
        'pb1
        '
        Me.pb1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pb1.Image = CType(resources.GetObject("pb1.Image"), System.Drawing.Image)
        Me.pb1.Location = New System.Drawing.Point(36, 47)
        Me.pb1.Margin = New System.Windows.Forms.Padding(0)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(48, 48)
        Me.pb1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb1.TabIndex = 19
        Me.pb1.TabStop = False
        Me.pb1.Visible = False
        '
        'RTB
        '
        Me.RTB.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTB.Cursor = System.Windows.Forms.Cursors.Default
        Me.RTB.DetectUrls = False
        Me.RTB.Location = New System.Drawing.Point(84, 129)
        Me.RTB.Name = "RTB"
        Me.RTB.ReadOnly = True
        Me.RTB.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RTB.Size = New System.Drawing.Size(327, 69)
        Me.RTB.TabIndex = 0
        Me.RTB.TabStop = False
        Me.RTB.Text = ""
        '
        'fs_Messages
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(495, 327)
        Me.CloseBox = False
        Me.ColorTheme = MailBooks.RForm.enmColorTheme.Metalic
        Me.Controls.Add(Me.RTB)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.pb6)
        Me.Controls.Add(Me.pb5)
        Me.Controls.Add(Me.pb4)
        Me.Controls.Add(Me.pb3)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.pb1)
        Me.Controls.Add(Me.pnlButtons)
        Me.MinimizeBox = False
        Me.Name = "fs_Messages"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "FS InfoBar"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pnlButtons As System.Windows.Forms.Panel
    Public WithEvents btnYes As BtnEx
    Public WithEvents btnNo As BtnEx
    Public WithEvents btnGo As BtnEx
    Public WithEvents btnStop As BtnEx
    Public WithEvents PB As System.Windows.Forms.PictureBox
    Public WithEvents pb6 As System.Windows.Forms.PictureBox
    Public WithEvents pb5 As System.Windows.Forms.PictureBox
    Public WithEvents pb4 As System.Windows.Forms.PictureBox
    Public WithEvents pb3 As System.Windows.Forms.PictureBox
    Public WithEvents pb2 As System.Windows.Forms.PictureBox
    Public WithEvents pb1 As System.Windows.Forms.PictureBox
    Public WithEvents RTB As System.Windows.Forms.RichTextBox
End Class
