<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_400_About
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
        Me.btnExit = New MailBooks.BtnEx()
        Me.btnPay = New MailBooks.BtnEx()
        Me.L1 = New System.Windows.Forms.Label()
        Me.L2 = New System.Windows.Forms.Label()
        Me.L3 = New System.Windows.Forms.Label()
        Me.btnHowTo = New MailBooks.BtnEx()
        Me.GFrame1 = New MailBooks.GFrame()
        Me.L6 = New System.Windows.Forms.Label()
        Me.btnPayPal = New MailBooks.BtnEx()
        Me.btnEasyPay = New MailBooks.BtnEx()
        Me.GFrame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font(NameMe.ExitFont, 9.75!)
        Me.btnExit.Location = New System.Drawing.Point(569, 384)
        Me.btnExit.Name = NameMe.ExitName
        Me.btnExit.Size = New System.Drawing.Size(87, 27)
        Me.btnExit.TabIndex = 27
        Me.btnExit.Text = NameMe.ExitText
        '
        'btnPay
        '
        Me.btnPay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPay.Font = New System.Drawing.Font(NameMe.PayFont, 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnPay.Location = New System.Drawing.Point(347, 384)
        Me.btnPay.Name = NameMe.PayName
        Me.btnPay.Size = New System.Drawing.Size(105, 27)
        Me.btnPay.TabIndex = 28
        Me.btnPay.Text = NameMe.PayText
        '
        'L1
        '
        Me.L1.Font = New System.Drawing.Font(NameMe.L1Font, 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.L1.Location = New System.Drawing.Point(11, 56)
        Me.L1.Name = NameMe.L1Name
        Me.L1.Size = New System.Drawing.Size(663, 36)
        Me.L1.TabIndex = 29
        Me.L1.Text = NameMe.L1Text
        Me.L1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'L2
        '
        Me.L2.Font = New System.Drawing.Font(NameMe.L2Font, 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L2.ForeColor = System.Drawing.Color.DodgerBlue
        Me.L2.Location = New System.Drawing.Point(7, 92)
        Me.L2.Name = NameMe.L2Name
        Me.L2.Size = New System.Drawing.Size(667, 25)
        Me.L2.TabIndex = 30
        Me.L2.Text = NameMe.L2Text
        Me.L2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'L3
        '
        Me.L3.Font = New System.Drawing.Font(NameMe.L3Font, 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.L3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.L3.Location = New System.Drawing.Point(11, 142)
        Me.L3.Name = NameMe.L3Name
        Me.L3.Size = New System.Drawing.Size(663, 26)
        Me.L3.TabIndex = 31
        Me.L3.Text = NameMe.L3Text
        Me.L3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnHowTo
        '
        Me.btnHowTo.Font = New System.Drawing.Font(NameMe.HowToFont, 9.75!)
        Me.btnHowTo.Location = New System.Drawing.Point(24, 384)
        Me.btnHowTo.Name = NameMe.HowToName
        Me.btnHowTo.Size = New System.Drawing.Size(206, 27)
        Me.btnHowTo.TabIndex = 33
        Me.btnHowTo.Text = NameMe.HowToText
        '
        'GFrame1
        '
        Me.GFrame1.Controls.Add(Me.L6)
        Me.GFrame1.Location = New System.Drawing.Point(24, 166)
        Me.GFrame1.Margin = New System.Windows.Forms.Padding(20)
        Me.GFrame1.Name = NameMe.FrameName
        Me.GFrame1.Padding = New System.Windows.Forms.Padding(10)
        Me.GFrame1.Size = New System.Drawing.Size(632, 198)
        Me.GFrame1.TabIndex = 35
        Me.GFrame1.TabStop = False
        '
        'L6
        '
        Me.L6.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.L6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.L6.Location = New System.Drawing.Point(10, 10)
        Me.L6.Name = NameMe.L6Name
        Me.L6.Size = New System.Drawing.Size(612, 178)
        Me.L6.TabIndex = 0
        Me.L6.Text = NameMe.L6Text
        Me.L6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnPayPal
        '
        Me.btnPayPal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPayPal.Font = New System.Drawing.Font(NameMe.PayPalFont, 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnPayPal.Location = New System.Drawing.Point(236, 384)
        Me.btnPayPal.Name = NameMe.PayPalName
        Me.btnPayPal.Size = New System.Drawing.Size(105, 27)
        Me.btnPayPal.TabIndex = 36
        Me.btnPayPal.Text = NameMe.PayPalText
        '
        'btnEasyPay
        '
        Me.btnEasyPay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEasyPay.Font = New System.Drawing.Font(NameMe.EasyPayFont, 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnEasyPay.Location = New System.Drawing.Point(458, 384)
        Me.btnEasyPay.Name = NameMe.EasyPayName
        Me.btnEasyPay.Size = New System.Drawing.Size(105, 27)
        Me.btnEasyPay.TabIndex = 37
        Me.btnEasyPay.Text = NameMe.EasyPayText
        '
        'f_400_About
        '
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ButtonsBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.ButtonsForeColorOver = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(681, 433)
        Me.ColorTheme = MailBooks.enmColorTheme.Metalic
        Me.Controls.Add(Me.btnEasyPay)
        Me.Controls.Add(Me.btnPayPal)
        Me.Controls.Add(Me.GFrame1)
        Me.Controls.Add(Me.btnHowTo)
        Me.Controls.Add(Me.L3)
        Me.Controls.Add(Me.L2)
        Me.Controls.Add(Me.L1)
        Me.Controls.Add(Me.btnPay)
        Me.Controls.Add(Me.btnExit)
        Me.Name = NameMe.AboutFormName
        Me.Text = NameMe.AboutFormText
        Me.TitleBackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.TitleBackColorEnd = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.TitleBorderColor = System.Drawing.Color.FromArgb(CType(CType(78, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.GFrame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As MailBooks.BtnEx
    Friend WithEvents btnPay As MailBooks.BtnEx
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents L2 As System.Windows.Forms.Label
    Friend WithEvents L3 As System.Windows.Forms.Label
    Friend WithEvents btnHowTo As MailBooks.BtnEx
    Friend WithEvents GFrame1 As MailBooks.GFrame
    Friend WithEvents L6 As System.Windows.Forms.Label
    Friend WithEvents btnPayPal As MailBooks.BtnEx
    Friend WithEvents btnEasyPay As MailBooks.BtnEx
End Class
