' Stands in for Chat's companion "tool" (ChatTool.exe beside Chat.exe): Chat reads its file version (1.0.0.0, which the
' server's settings accept as the least tool version) and starts it with the user's name. The stand-in does no work of
' its own and ends at once; Chat's watchdog starts it again.
Module ChatTool
	Sub Main(ByVal args() As String)
	End Sub
End Module
