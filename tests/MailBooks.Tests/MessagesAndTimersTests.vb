Imports MailBooks

''' <summary>
''' Messages, the server notices and the main window's timers, About and Settings, each reached from
''' f_000_Main as the program joins it, signed in as a developer account.
''' </summary>
Public Class MessagesAndTimersTests

    ''' <summary>Runs a private handler of the main window, as its event does.</summary>
    Private Shared Sub Run(ByVal F As f_000_Main, ByVal Name As String)
        ' Looks the handler up by name through reflection and calls it with the window as sender
        ' and EventArgs.Empty, as its event would. A misspelled name makes GetMethod return
        ' Nothing, and the call then fails with NullReferenceException.
        GetType(f_000_Main).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, New Object() {F, EventArgs.Empty})
    End Sub

    ''' <summary>The names of the messages waiting in the MB_Messages account of the server.</summary>
    Private Shared Function ServerMessages() As List(Of String)
        ' Each call opens its own connection, so a listing taken after the program has run
        ' reflects what the program removed or left on the server.
        Using Client As New Limilabs.FTP.Client.Ftp
            Client.Mode = Limilabs.FTP.Client.FtpMode.Passive
            Client.Connect(HiddenStrings.ServerIP, 21)
            Client.Login(HiddenStrings.MB_Messages, HiddenStrings.PassMSG)
            ' Only the file names are kept; tests match them by their sender_addressee prefix.
            Return Client.GetList().Select(Function(i) i.Name).ToList()
        End Using
    End Function

    ''' <summary>The conversation that Messages shows to user Id, in a main window started for it and closed after.</summary>
    Private Shared Function Conversation(ByVal Id As Integer) As String
        ' Filled inside the handler's closure, and read only once the Messages window has been
        ' closed.
        Dim Text As String = ""
        Dim F As f_000_Main = StartMain(Id)
        Try
            Using New WhenShown(Of f_200_Messages)(Sub(m)
                                                       Text = m.RTB.Text
                                                       m.btnExit.RaiseEventClick()
                                                   End Sub)
                ' The handler is registered before this click, which opens the Messages window.
                F.btnMsg.RaiseEventClick()
            End Using
        Finally
            ' In Finally, so the main window closes even when something inside fails; each call
            ' therefore starts its own main window for Id.
            F.Close()
        End Try
        Return Text
    End Function

    <Fact>
    Public Sub Message_FromDeveloper1_ReachesDeveloper3()
        ' Now.Ticks makes the text unique to this run, so the assertions cannot match a message
        ' left by an earlier run.
        Dim Text As String = "H10 message " & Now.Ticks.ToString
        Dim F As f_000_Main = StartMain(1)
        Try
            ' Developer1 picks the addressee from the users' list (SelUserName) and sends.
            Using New WhenShown(Of f_200_Messages)(Sub(m)
                                                       Using New WhenShown(Of fs_ListerEx)(Sub(l)
                                                                                               l.txtFind.Text = "Developer3"
                                                                                               l.btnOK.RaiseEventClick()
                                                                                           End Sub)
                                                           ' This click opens the users' list that the inner
                                                           ' handler answers; the addressee is set before the
                                                           ' text is typed and sent.
                                                           m.btnUser.RaiseEventClick()
                                                       End Using
                                                       m.TXT.Text = Text
                                                       m.btnSend.RaiseEventClick()
                                                       m.btnExit.RaiseEventClick()
                                                   End Sub)
                F.btnMsg.RaiseEventClick()
            End Using
        Finally
            F.Close()
        End Try
        ' The file name starts with the sender's and the addressee's ids, each padded to ten
        ' digits: from 1 to 3 gives 0000000001_0000000003_.
        Assert.Contains(ServerMessages(), Function(n) n.StartsWith("0000000001_0000000003_"))

        ' Signing in as developer 3 and opening Messages is what fetches the message.
        Assert.Contains(Text, Conversation(3))
        ' The day's file is named by the server's date (yyyy.MM.dd.rtf): the one written last.
        Dim DayName As String = IO.Directory.GetFiles(m_Common.StartPath & "Messages", "????.??.??.rtf").OrderBy(Function(n) IO.File.GetLastWriteTime(n)).Last()
        Dim DayFile As New RichTextBox With {.Rtf = IO.File.ReadAllText(DayName)}
        Assert.Contains(Text, DayFile.Text)
        ' Once developer 3 has read it, the message's file is no longer in the server's list.
        Assert.DoesNotContain(ServerMessages(), Function(n) n.StartsWith("0000000001_0000000003_"))
    End Sub

    <Fact>
    Public Sub Message_ToSelf_IsRefused()
        Dim Warning As String = ""
        Dim F As f_000_Main = StartMain(3)
        Try
            Using New WhenShown(Of f_200_Messages)(Sub(m)
                                                       ' The addressee is set directly, name and Tag id, to
                                                       ' the sender's own account, without going through
                                                       ' the users' list.
                                                       m.txtUser.Text = "Developer3"
                                                       m.txtUser.Tag = 3
                                                       m.TXT.Text = "to myself"
                                                       ' Registered before Send, so the warning box that
                                                       ' Send opens is read and closed.
                                                       Using New WhenShown(Of fs_Messages)(Sub(w)
                                                                                               Warning = w.RTB.Text
                                                                                               w.Close()
                                                                                           End Sub)
                                                           m.btnSend.RaiseEventClick()
                                                       End Using
                                                       m.btnExit.RaiseEventClick()
                                                   End Sub)
                F.btnMsg.RaiseEventClick()
            End Using
        Finally
            F.Close()
        End Try
        Assert.Equal("T226", Warning.Trim)
        ' Besides the warning, no file from 3 to 3 reached the server.
        Assert.DoesNotContain(ServerMessages(), Function(n) n.StartsWith("0000000003_0000000003_"))
    End Sub

    <Fact>
    Public Sub Messages_FromAUserWithNoName_StopsNoLaterOne()
        ' Two messages to Developer3: the one the server lists first is from a user with no name; the other is shown
        ' too.
        Dim Id As Integer = CInt(Query("SELECT MAX(Id) + 1 FROM Users").Rows(0)(0))
        Dim Text As String = "H22 message " & Now.Ticks.ToString
        ' The server's storage on the local disk: MB_FTP_ROOT when set, else the default folder;
        ' the program's messages are plain files there.
        Dim Box As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("MB_FTP_ROOT"), "/tmp/mailbooks-ftp"), "data", "MB_Messages")
        ' Id 12 gives 0000000012_0000000003_ followed by the fixed stamp, so both files are
        ' addressed to developer 3.
        Dim Files As String() = {Id, Id + 1}.Select(Function(U) Format(U, "0000000000") & "_0000000003_20261217100000.txt").ToArray()
        Exec("INSERT INTO Users (Id, UserName, UserPass, UserEMail) VALUES (@p0, @p1, '', ''), (@p2, @p3, '', '')", Id, "H22 " & Id, Id + 1, "H22 " & (Id + 1))
        For Each Name As String In Files
            IO.File.WriteAllText(IO.Path.Combine(Box, Name), Text)
        Next
        ' Listing order is not set by the test, so it reads the order back and makes the user
        ' listed first the nameless one.
        Dim Listed As List(Of String) = ServerMessages()
        Dim FirstIsId As Boolean = Listed.IndexOf(Files(0)) < Listed.IndexOf(Files(1))
        ' If Id+1 is listed first, Bad is Id+1 and Good is Id.
        Dim Bad As Integer = If(FirstIsId, Id, Id + 1), Good As Integer = If(FirstIsId, Id + 1, Id)
        ' The user is inserted with a name and only then set to NULL.
        Exec("UPDATE Users SET UserName = NULL WHERE Id = @p0", Bad)
        Dim Shown As String = ""
        Try
            Shown = Conversation(3)
        Finally
            ' Cleanup runs even if reading fails: both files, and every user from Id up.
            For Each Name As String In Files
                IO.File.Delete(IO.Path.Combine(Box, Name))
            Next
            Exec("DELETE FROM Users WHERE Id >= @p0", Id)
        End Try
        ' The message from the named user is still shown, so the nameless one did not stop the
        ' rest.
        Assert.Contains("Από: H22 " & Good, Shown)
    End Sub

    <Fact>
    Public Sub Messages_AddresseeIsFoundByTheLetterTyped()
        Dim Found As New List(Of String)
        Dim F As f_000_Main = StartMain(1)
        Try
            Using New WhenShown(Of f_200_Messages)(Sub(m)
                                                       ' The address box holds one inner TextBox; Single
                                                       ' fails if there are none or several.
                                                       Dim Box As TextBox = m.txtUser.Controls.OfType(Of TextBox)().Single()
                                                       ' Control.OnKeyPress is protected, so it is reached
                                                       ' by reflection; typing d opens the drop-down list
                                                       ' of matches.
                                                       GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Box, New Object() {New KeyPressEventArgs("d"c)})
                                                       Dim Drop As DropDown = Application.OpenForms.OfType(Of DropDown)().Single()
                                                       ' Column 1 of the drop-down's grid holds the user
                                                       ' names.
                                                       Found.AddRange(Drop.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().Select(Function(R) R.Cells(1).Value.ToString))
                                                       ' Closed before Exit, so no extra window is left
                                                       ' open.
                                                       Drop.Close()
                                                       m.btnExit.RaiseEventClick()
                                                   End Sub)
                F.btnMsg.RaiseEventClick()
            End Using
        Finally
            F.Close()
        End Try
        Assert.Contains("Developer3", Found)
        ' ToLower makes the check case-insensitive: names starting with D or d both pass.
        Assert.All(Found, Sub(N) Assert.StartsWith("d", N.ToLower))
    End Sub

    <Fact>
    Public Sub Checker_PaintsTheFlaggedButtonRed()
        Dim F As f_000_Main = StartMain(1)
        Try
            ' SaveSetting writes the program's flag into the current user's registry settings,
            ' where the checker reads it.
            SaveSetting("MailBooks", "Flags", "Requests", "0")
            ' With the flag at 0 the button is black; after setting it to 1, the same tick paints
            ' it red.
            Run(F, "tmrChecker_Tick")
            Assert.Equal(Color.Black, F.btnRequests.ForeColor)
            SaveSetting("MailBooks", "Flags", "Requests", "1")
            Run(F, "tmrChecker_Tick")
            Assert.Equal(Color.Red, F.btnRequests.ForeColor)
            Assert.StartsWith("Ο Αρχειοθέτης", F.Text)
            Assert.Contains("Developer1", F.Text)
        Finally
            ' Reset in Finally so later tests start with the flag cleared.
            SaveSetting("MailBooks", "Flags", "Requests", "0")
            F.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ServerNotice_IsShownOnce()
        Dim Stem As String = "H10Notice" & Now.Ticks.ToString
        ' The Info folder of MB_Sys on the server's local storage; it is created if missing.
        Dim Folder As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("MB_FTP_ROOT"), "/tmp/mailbooks-ftp"), "data", "MB_Sys", "Info")
        IO.Directory.CreateDirectory(Folder)
        ' A minimal RTF file whose plain text is the notice line the test expects.
        IO.File.WriteAllText(IO.Path.Combine(Folder, Stem & ".rtf"), "{\rtf1\ansi Server notice " & Stem & "\par}")
        Dim Seen As New List(Of String)
        ' A WinForms timer fires from the message loop, so it also runs while an information
        ' window is modal and reads and closes it.
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each I As f_810_Information In Application.OpenForms.OfType(Of f_810_Information)().Where(Function(x) x.Visible).ToList()
                                        Seen.Add(I.RTB.Text.Trim)
                                        I.btnExit.RaiseEventClick()
                                    Next
                                End Sub
        Dim F As f_000_Main = StartMain(1)
        Try
            ' AgentInfo names the notice; Info set to 1 makes the checker start tmrSYS.
            SaveSetting("MailBooks", "Sys", "AgentInfo", Stem)
            SaveSetting("MailBooks", "Sys", "Info", "1")
            Closer.Start()
            Run(F, "tmrChecker_Tick")
            Assert.True(F.tmrSYS.Enabled)
            ' Run twice: the assertion below accepts one window only, so the second tick must not
            ' show the same notice again.
            Run(F, "tmrSYS_Tick")
            Run(F, "tmrSYS_Tick")
        Finally
            Closer.Dispose()
            SaveSetting("MailBooks", "Sys", "AgentInfo", "")
            F.Close()
            ' Removes the notice's copy under StartPath's Resources folder as well as the server's
            ' file.
            IO.File.Delete(m_Common.StartPath & "Resources\" & Stem & ".rtf")
            IO.File.Delete(IO.Path.Combine(Folder, Stem & ".rtf"))
        End Try
        ' Exactly one window, holding the notice's text.
        Assert.Equal({"Server notice " & Stem}, Seen)
    End Sub

    <Fact>
    Public Sub StopWork_ClosesTheProgramWhenItsTimeRunsOut()
        Dim Closed As Boolean = False, Shown As Boolean = False
        Dim F As f_000_Main = StartMain(3)
        AddHandler F.FormClosed, Sub() Closed = True
        ' Saved so the developer type is restored after the test.
        Dim UserType As m_Common.eUserType = m_Common.UserType
        Try
            ' The screen stops ordinary users (developers are exempt): the session runs as one.
            m_Common.UserType = m_Common.eUserType.User
            ' A stop count of 1 makes the checker enable tmrStop.
            SaveSetting("MailBooks", "Stop", "Count", "1")
            Run(F, "tmrChecker_Tick")
            Assert.True(F.tmrStop.Enabled)
            Using New WhenShown(Of f_999_StopWork)(Sub(s)
                                                       Shown = True
                                                       s.tmrExit.Stop() : s.tmrExit.Interval = 300 : s.tmrExit.Start() ' its 90 seconds, shortened
                                                   End Sub)
                Run(F, "tmrStop_Tick")
            End Using
        Finally
            m_Common.UserType = UserType
            ' If the stop screen has already closed the main window, it is not closed a second
            ' time.
            If Not Closed Then F.Close()
        End Try
        Assert.True(Shown)
        Assert.True(Closed)
        ' The stop count is set back to 0 when the program closes.
        Assert.Equal("0", GetSetting("MailBooks", "Stop", "Count", ""))
    End Sub

    <Fact>
    Public Sub About_OpensFromItsButton()
        Dim Version As String = "", Text As String = ""
        Dim F As f_000_Main = StartMain(1)
        Try
            Using New WhenShown(Of f_400_About)(Sub(a)
                                                    Version = a.L2.Text
                                                    Text = a.L6.Text
                                                    a.btnExit.RaiseEventClick()
                                                End Sub)
                F.btnInfo.RaiseEventClick()
            End Using
        Finally
            F.Close()
        End Try
        ' L2 holds the text VersionPrefix followed by the program's ProductVersion; L6 holds
        ' AboutText.
        Assert.Equal("VersionPrefix" & F.ProductVersion, Version)
        Assert.Equal("AboutText", Text)
    End Sub

    <Fact>
    Public Sub Settings_ChooseTheListShownAtStart()
        Dim F As f_000_Main = StartMain(1)
        Try
            ' The main list is the default at start.
            Assert.True(F.optMainList.Checked)
            Using New WhenShown(Of f_500_Settings)(Sub(s)
                                                       ' Full list chosen, the author check box toggled,
                                                       ' then saved.
                                                       s.optFull.RaiseEventClick()
                                                       s.chkAutor.RaiseEventClick()
                                                       s.btnSave.RaiseEventClick()
                                                   End Sub)
                F.btnSettings.RaiseEventClick()
            End Using
            ' The window is restarted so the options it shows come from the saved settings.
            F.Close()
            F = StartMain(1)
            Assert.True(F.optFullList.Checked)
            ' After the toggle, the author option is disabled and the name option stays enabled.
            Assert.False(F.optAutor.Enabled)
            Assert.True(F.optName.Enabled)
        Finally
            ' Puts List and Find1 back to 1 for the other tests.
            SaveSetting("MailBooks", "Settings", "List", "1")
            SaveSetting("MailBooks", "Settings", "Find1", "1")
            F.Close()
        End Try
    End Sub

End Class
