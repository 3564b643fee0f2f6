<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class f_999_StopWork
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(f_999_StopWork))
        Me.txtMsg = New TxtEx()
        Me.btnOK = New BtnEx()
        Me.tmrExit = New System.Windows.Forms.Timer(Me.components)
        Me.lblOut = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblSec = New System.Windows.Forms.Label()
        Me.lblTxt = New System.Windows.Forms.Label()
        Me.tmrTime = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtMsg
        '
        Me.txtMsg.AcceptsReturn = True
        Me.txtMsg.BorderColor = System.Drawing.Color.SteelBlue
        Me.txtMsg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMsg.HoverBackColor = System.Drawing.Color.White
        Me.txtMsg.Location = New System.Drawing.Point(19, 84)
        Me.txtMsg.Margin = New System.Windows.Forms.Padding(15, 16, 3, 3)
        Me.txtMsg.MultiLine = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.OnFocusBackColor = System.Drawing.Color.White
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtMsg.Size = New System.Drawing.Size(486, 74)
        Me.txtMsg.TabIndex = 3
        Me.txtMsg.WordWrap = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnOK.ForeColor = System.Drawing.Color.Indigo
        Me.btnOK.Location = New System.Drawing.Point(158, 241)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(208, 27)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'tmrExit
        '
        Me.tmrExit.Interval = 90000
        '
        'lblOut
        '
        Me.lblOut.AutoSize = True
        Me.lblOut.Location = New System.Drawing.Point(19, 48)
        Me.lblOut.Name = "lblOut"
        Me.lblOut.Size = New System.Drawing.Size(327, 16)
        Me.lblOut.TabIndex = 0
        Me.lblOut.Text = "Applicazione automaticamente in chiusura tra  - secondi."
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTime.Location = New System.Drawing.Point(346, 48)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(24, 16)
        Me.lblTime.TabIndex = 1
        Me.lblTime.Text = "90"
        '
        'lblSec
        '
        Me.lblSec.AutoSize = True
        Me.lblSec.Location = New System.Drawing.Point(370, 48)
        Me.lblSec.Name = "lblSec"
        Me.lblSec.Size = New System.Drawing.Size(54, 16)
        Me.lblSec.TabIndex = 2
        Me.lblSec.Text = "secondi."
        '
        'lblTxt
        '
        Me.lblTxt.Location = New System.Drawing.Point(19, 179)
        Me.lblTxt.Name = "lblTxt"
        Me.lblTxt.Size = New System.Drawing.Size(486, 54)
        Me.lblTxt.TabIndex = 4
        Me.lblTxt.Text = "NB: ripristinare sempre il fuso orario del computer rimuovendo il segno di spunta " & _
    "dalla voce finale presente nel menu di personalizzazione."
        Me.lblTxt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmrTime
        '
        Me.tmrTime.Interval = 1000
        '
        'f_999_StopWork
        '
        Me.BackColor = System.Drawing.Color.LavenderBlush
        Me.BorderColor = System.Drawing.Color.Purple
        Me.ButtonsBackColorEnd = System.Drawing.Color.Violet
        Me.ButtonsForeColorOver = System.Drawing.Color.Purple
        Me.ClientSize = New System.Drawing.Size(525, 290)
        Me.CloseBox = False
        Me.ColorTheme = enmColorTheme.Purple
        Me.Controls.Add(Me.lblTxt)
        Me.Controls.Add(Me.lblSec)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblOut)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtMsg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "f_999_StopWork"
        Me.Text = "PERIODO DI PROVA TERMINATO"
        Me.TitleBackColor = System.Drawing.Color.LavenderBlush
        Me.TitleBackColorEnd = System.Drawing.Color.Purple
        Me.TitleBorderColor = System.Drawing.Color.Purple
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtMsg As TxtEx
    Friend WithEvents btnOK As BtnEx
    Friend WithEvents tmrExit As System.Windows.Forms.Timer
    Friend WithEvents lblOut As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblSec As System.Windows.Forms.Label
    Friend WithEvents lblTxt As System.Windows.Forms.Label
    Friend WithEvents tmrTime As System.Windows.Forms.Timer
End Class
