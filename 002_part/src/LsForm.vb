Imports Limilabs.FTP.Client

' The files of the folder lc (MB_Chat): a double click, or Open, shows one through MainForm.DownloadAndShowFile.
Public Class LsForm

	Private Sub LsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		' Each failing statement is skipped and the next one still runs, so a failed connection,
		' login or folder change leaves the list empty or partial instead of raising an error.
		On Error Resume Next
		Using client As New Ftp
			With client
				.Mode = FtpMode.Passive
				.Connect(AppState.ServerIP, 21)
				.Login(AppState.MB_Chat, AppState.PassFTP)
				.ChangeFolder(TextValues.lc)
				For Each item As FtpItem In .GetList()
					' Only plain files are listed; folders are left out.
					If item.IsFile Then ListFiles.Items.Add(item.Name)
				Next
			End With
		End Using
		' Selecting the first file lets Open act at once; with no files nothing is selected, and
		' Open returns early.
		If ListFiles.Items.Count > 0 Then ListFiles.SelectedIndex = 0
	End Sub

	Private Sub ButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpen.Click, ListFiles.DoubleClick
		If ListFiles.SelectedIndex < 0 Then Exit Sub
		Dim FileName As String = ListFiles.SelectedItem.ToString
		' The file is looked up under MsgDir, joined to the name as listed.
		My.Forms.MainForm.DownloadAndShowFile(AppState.MsgDir & FileName, FileName)
	End Sub

	Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
		Me.Close()
	End Sub

End Class
