' Chat's names for MailBooks' ms_Processes.
Friend Module ProcessHelper

	''' <summary>
	''' Both functions hand the name unchanged to MailBooks' ms_Processes and return its result.
	''' </summary>
	Friend Function ProcessExists(ProcessName As String) As Boolean
		Return MailBooks.ms_Processes.ProcessExists(ProcessName)
	End Function

	Friend Function KillProcessByName(ProcessName As String) As Boolean
		Return MailBooks.ms_Processes.KillProcessByName(ProcessName)
	End Function

End Module
