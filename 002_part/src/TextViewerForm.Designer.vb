<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextViewerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.TextView = New System.Windows.Forms.RichTextBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.ContentPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'p
        '
        Me.ContentPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContentPanel.BackColor = System.Drawing.Color.White
        Me.ContentPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContentPanel.Controls.Add(Me.TextView)
        Me.ContentPanel.Location = New System.Drawing.Point(24, 51)
        Me.ContentPanel.Margin = New System.Windows.Forms.Padding(15)
        Me.ContentPanel.Name = "p"
        Me.ContentPanel.Padding = New System.Windows.Forms.Padding(10)
        Me.ContentPanel.Size = New System.Drawing.Size(596, 611)
        Me.ContentPanel.TabIndex = 0
        '
        'q
        '
        Me.TextView.BackColor = System.Drawing.Color.White
        Me.TextView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextView.Location = New System.Drawing.Point(10, 10)
        Me.TextView.Name = "q"
        Me.TextView.ReadOnly = True
        Me.TextView.Size = New System.Drawing.Size(574, 589)
        Me.TextView.TabIndex = 0
        Me.TextView.Text = ""
        '
        'r
        '
        Me.CloseButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(242, 680)
        Me.CloseButton.Name = "r"
        Me.CloseButton.Size = New System.Drawing.Size(161, 25)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "OK"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        's
        '
        Me.PromptLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PromptLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.PromptLabel.Location = New System.Drawing.Point(24, 18)
        Me.PromptLabel.Name = "s"
        Me.PromptLabel.Size = New System.Drawing.Size(596, 18)
        Me.PromptLabel.TabIndex = 45
        Me.PromptLabel.Text = "Label1"
        Me.PromptLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ShowText
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(644, 722)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ContentPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShowText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Thông báo"
        Me.ContentPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents TextView As System.Windows.Forms.RichTextBox
    Public WithEvents PromptLabel As System.Windows.Forms.Label
End Class
