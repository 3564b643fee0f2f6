<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolsForm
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
		Me.ButtonRefresh = New System.Windows.Forms.Button()
		Me.ButtonClose = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'ButtonRefresh
		'
		Me.ButtonRefresh.Location = New System.Drawing.Point(12, 12)
		Me.ButtonRefresh.Name = "ButtonRefresh"
		Me.ButtonRefresh.Size = New System.Drawing.Size(75, 24)
		Me.ButtonRefresh.TabIndex = 0
		Me.ButtonRefresh.Text = "Refresh"
		Me.ButtonRefresh.UseVisualStyleBackColor = True
		'
		'ButtonClose
		'
		Me.ButtonClose.Location = New System.Drawing.Point(93, 12)
		Me.ButtonClose.Name = "ButtonClose"
		Me.ButtonClose.Size = New System.Drawing.Size(75, 24)
		Me.ButtonClose.TabIndex = 1
		Me.ButtonClose.Text = "Close"
		Me.ButtonClose.UseVisualStyleBackColor = True
		'
		'ToolsForm
		'
		Me.ClientSize = New System.Drawing.Size(180, 48)
		Me.Controls.Add(Me.ButtonRefresh)
		Me.Controls.Add(Me.ButtonClose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ToolsForm"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Tools"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
	Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
