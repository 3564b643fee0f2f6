<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LsForm
	Inherits System.Windows.Forms.Form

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

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.ListFiles = New System.Windows.Forms.ListBox()
		Me.ButtonOpen = New System.Windows.Forms.Button()
		Me.ButtonClose = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'ListFiles
		'
		Me.ListFiles.Location = New System.Drawing.Point(12, 12)
		Me.ListFiles.Name = "ListFiles"
		Me.ListFiles.Size = New System.Drawing.Size(360, 212)
		Me.ListFiles.TabIndex = 0
		'
		'ButtonOpen
		'
		Me.ButtonOpen.Location = New System.Drawing.Point(216, 232)
		Me.ButtonOpen.Name = "ButtonOpen"
		Me.ButtonOpen.Size = New System.Drawing.Size(75, 24)
		Me.ButtonOpen.TabIndex = 1
		Me.ButtonOpen.Text = "Open"
		Me.ButtonOpen.UseVisualStyleBackColor = True
		'
		'ButtonClose
		'
		Me.ButtonClose.Location = New System.Drawing.Point(297, 232)
		Me.ButtonClose.Name = "ButtonClose"
		Me.ButtonClose.Size = New System.Drawing.Size(75, 24)
		Me.ButtonClose.TabIndex = 2
		Me.ButtonClose.Text = "Close"
		Me.ButtonClose.UseVisualStyleBackColor = True
		'
		'LsForm
		'
		Me.ClientSize = New System.Drawing.Size(384, 266)
		Me.Controls.Add(Me.ListFiles)
		Me.Controls.Add(Me.ButtonOpen)
		Me.Controls.Add(Me.ButtonClose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "LsForm"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Ls"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ListFiles As System.Windows.Forms.ListBox
	Friend WithEvents ButtonOpen As System.Windows.Forms.Button
	Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
