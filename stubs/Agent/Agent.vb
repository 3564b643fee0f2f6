' Stands in for the satellite program that MailBooks starts beside itself at start-up: the server settings' LastExeFile
' (Agent.exe in 001_MailBooks/src/Data/ftp/MB_Settings/LastEXE.xml), started with the user's ID (f_000_Main.Start.vb) and
' ended by its process name on exit (f_000_Main.FormAndTimers.vb, KillProcessByName). It only stays running: until it is ended,
' or until the program that started it is gone. The build bundles it with mkbundle (mono-complete) into a native
' Agent.exe (see Agent.vbproj), which runs under its own process name as the satellite does; a Mono program would
' otherwise be named "mono-sgen" and could not be found or ended by name.
Friend NotInheritable Class Agent

    Shared Sub Main(ByVal args() As String)
        Dim Parent As String = ParentID()
        Do
            Threading.Thread.Sleep(2000)
        Loop While String.Equals(ParentID(), Parent)
    End Sub

    ''' <summary>The id of the process that started this one (/proc/self/stat, 4th field); it changes when that ends.</summary>
    Private Shared Function ParentID() As String
        Dim Stat As String = IO.File.ReadAllText("/proc/self/stat")
        Return Stat.Substring(Stat.LastIndexOf(")"c) + 2).Split(" "c)(1)
    End Function

End Class
