<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_810_Information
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
        Me.fraRTB = New GFrame()
        Me.RTB = New System.Windows.Forms.RichTextBox()
        Me.btnExit = New BtnEx()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.tmrHold = New System.Windows.Forms.Timer(Me.components)
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.fraRTB.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraRTB
        '
        Me.fraRTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.fraRTB.BackColorBegin = System.Drawing.Color.White
        Me.fraRTB.BorderWidth = 5
        Me.fraRTB.Controls.Add(Me.RTB)
        Me.fraRTB.Location = New System.Drawing.Point(24, 69)
        Me.fraRTB.Margin = New System.Windows.Forms.Padding(20, 40, 20, 17)
        Me.fraRTB.Name = "fraRTB"
        Me.fraRTB.Padding = New System.Windows.Forms.Padding(10)
        Me.fraRTB.Size = New System.Drawing.Size(602, 613)
        '
        'RTB
        '
        Me.RTB.BackColor = System.Drawing.Color.White
        Me.RTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RTB.Location = New System.Drawing.Point(10, 10)
        Me.RTB.Name = "RTB"
        Me.RTB.ReadOnly = True
        Me.RTB.Size = New System.Drawing.Size(582, 593)
        Me.RTB.TabIndex = 0
        Me.RTB.Text = ""
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnExit.Location = New System.Drawing.Point(250, 702)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(150, 27)
        Me.btnExit.TabIndex = 43
        Me.btnExit.Text = "Chiudi"
        '
        'lblPrompt
        '
        Me.lblPrompt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPrompt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPrompt.Location = New System.Drawing.Point(24, 44)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(602, 18)
        Me.lblPrompt.TabIndex = 44
        Me.lblPrompt.Text = "PROMPT"
        Me.lblPrompt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmrHold
        '
        Me.tmrHold.Interval = 1000
        '
        'tmrBlink
        '
        Me.tmrBlink.Interval = 1500
        '
        'f_810_Information
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(650, 750)
        Me.CloseBox = False
        Me.ColorTheme = enmColorTheme.Metalic
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.fraRTB)
        Me.MinimizeBox = False
        Me.Name = "f_810_Information"
        Me.Text = "INFORMAZIONE PER L'UTENTE"
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ToolTipCloseText = "Chiude il form corrente."
        Me.fraRTB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraRTB As GFrame
    Public WithEvents RTB As System.Windows.Forms.RichTextBox
    Public WithEvents btnExit As BtnEx

    Public WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents tmrHold As System.Windows.Forms.Timer
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
End Class
