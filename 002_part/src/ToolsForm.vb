' Tools of today's file: Refresh closes the form and has MainForm load the day again (RefreshFile).
Public Class ToolsForm

	Friend RefreshFile As Boolean = False

	Private Sub ButtonRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
		RefreshFile = True
		Me.Close()
	End Sub

	Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
		Me.Close()
	End Sub

End Class
