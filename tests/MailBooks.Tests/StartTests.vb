Imports MailBooks

''' <summary>
''' The start of MailBooks (f_000_Main's Load and Shown as the program joins them), the sign-in through
''' f_010_Login (LogUser), registration, a refused password, the account change and the exit, against the servers
''' of stubs/. The program runs as it does from its start (My.Application's OnRun: the main form's Load, then its
''' message loop); timers act as the user on each window once it is on screen.
''' </summary>
Public Class StartTests

    Private Const Key As String = "MailBooksKey"

    ''' <summary>
    ''' The main window once the start is done: Load has put the user in the title and cleared the count label,
    ''' which the list's search (Find) then fills, with the rows of the list in the grid.
    ''' </summary>
    Private Shared Function Started(ByVal F As f_000_Main) As Boolean
        Return F.Text.Contains("[ Χρήστης:") AndAlso F.LN.Text <> "" AndAlso F.dgvBooks.Rows.Count > 0 AndAlso
               F.dgvBooks.Tag IsNot Nothing AndAlso CInt(F.dgvBooks.Tag) = 0
    End Function

    ''' <summary>Runs the program from its start form until the form closes; a watchdog ends a start that hangs.</summary>
    Private Shared Sub RunProgram()
        ' A new start, as in a new process: nothing signed in, no tables loaded by an earlier test.
        m_Common.UserID = 0 : m_Common.DT_Main = Nothing : m_Common.DT_Full = Nothing
        Dim Watchdog As New Timer With {.Interval = 60000}
        AddHandler Watchdog.Tick, Sub()
                                      Watchdog.Stop()
                                      For Each F As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                          F.Close()
                                      Next
                                  End Sub
        Watchdog.Start()
        Try
            ' As the program's start (My.Application's OnRun): the form's Load first, then its message loop.
            Dim Main As f_000_Main = MailBooks.My.MyProject.Forms.f_000_Main
            Main.Show()
            If Not Main.IsDisposed Then Application.Run(Main)
        Finally
            Watchdog.Dispose()
        End Try
    End Sub

    ''' <summary>A login saved as the program saves it after a sign-in (SaveRegData).</summary>
    Private Shared Sub SaveLogin(ByVal Id As Integer, ByVal Name As String, ByVal Pass As String, ByVal Mail As String)
        m_Common.UserID = Id : m_Common.UserName = Name : m_Common.UserPass = Pass : m_Common.UserMail = Mail
        m_Common.SaveRegData()
    End Sub

    Private Shared Sub ClearLogin()
        Try
            DeleteSetting("MailBooks", "Login")
        Catch
        End Try
    End Sub

    ''' <summary>The highest log row now, so that a test sees only the rows its run writes.</summary>
    Private Shared Function LastLogID() As Integer
        Return CInt(Query("SELECT COALESCE(MAX(LogID), 0) FROM ActionsLogMB").Rows(0)(0))
    End Function

    ''' <summary>The satellites (Agent.exe) started from the program's folder.</summary>
    Private Shared Function Satellites() As List(Of Integer)
        Dim Ids As New List(Of Integer)
        For Each P As Process In Process.GetProcessesByName("Agent")
            Try
                If IO.File.ReadAllText("/proc/" & P.Id & "/cmdline").StartsWith(Application.StartupPath) Then Ids.Add(P.Id)
            Catch
            End Try
        Next
        Return Ids
    End Function

    Private Shared Sub FillLogin(ByVal F As f_010_Login, ByVal Name As String, ByVal Pass As String, ByVal Mail As String)
        F.txtUserName.Text = Name
        F.txtUserPass.Text = Pass
        F.txtMail.Text = Mail
        F.btnOK.RaiseEventClick()
    End Sub

    <Fact>
    Public Sub Start_SavedDeveloperLogin_ShowsMainListWritesStartRowAndStartsSatellite()
        SaveLogin(1, "Developer1", "Dev1Pass", "dev1@mailbooks.test")
        Dim FirstLog As Integer = LastLogID()
        Dim Rows As Integer = -1, Title As String = "", Version As String = "", Agents As New List(Of Integer)
        Using Dialog As New WhenShown(Of f_010_Login)(Sub(f) f.btnExit.RaiseEventClick()),
              Main As New WhenShown(Of f_000_Main)(Sub(f)
                                                    Rows = f.dgvBooks.Rows.Count
                                                    Title = f.Text
                                                    Version = f.ProductVersion
                                                    Agents = Satellites()
                                                    f.btnExit.RaiseEventClick()
                                                End Sub, AddressOf Started)
            RunProgram()
            Assert.False(Dialog.Done, "the saved login signs in without the dialog")
        End Using
        Assert.Equal(1, m_Common.UserID)
        Assert.Equal(CInt(Query("SELECT COUNT(*) FROM MainList").Rows(0)(0)), Rows)
        Assert.EndsWith("[ Χρήστης:Developer1]", Title)
        Assert.NotEmpty(Agents)
        Dim Log As DataTable = Query("SELECT * FROM ActionsLogMB WHERE LogID > @p0 AND UserID = 1 AND Access = 'Δείξε'", FirstLog)
        Assert.Equal("0", Log.Rows(0)("RCTS"))
        Assert.Equal(Version, Log.Rows(0)("AppVer"))
        Assert.False(String.IsNullOrEmpty(Log.Rows(0)("TryDate").ToString))
    End Sub

    <Fact>
    Public Sub SignIn_DialogWithDeveloperAccount_SavesTheLoginAndStarts()
        ClearLogin()
        Dim Rows As Integer = -1
        Using Dialog As New WhenShown(Of f_010_Login)(Sub(f) FillLogin(f, "Developer3", "Dev3Pass", "dev3@mailbooks.test")),
              Main As New WhenShown(Of f_000_Main)(Sub(f)
                                                    Rows = f.dgvBooks.Rows.Count
                                                    f.btnExit.RaiseEventClick()
                                                End Sub, AddressOf Started)
            RunProgram()
            Assert.True(Dialog.Done)
        End Using
        Assert.Equal(3, m_Common.UserID)
        Assert.True(Rows > 0)
        Assert.Equal("3", GetSetting("MailBooks", "Login", "UserID", ""))
        Assert.Equal("Developer3", ms_Crypto.DeCryptor(GetSetting("MailBooks", "Login", "UserName", ""), Key))
    End Sub

    <Fact>
    Public Sub Register_NewUser_IsSavedThenStoppedByTheInstallFolderGate()
        ClearLogin()
        Dim Name As String = "H5Reg" & (Now.Ticks Mod 1000000000).ToString
        Dim NextId As Integer = CInt(Query("SELECT MAX(Id) + 1 FROM Users").Rows(0)(0))
        Dim FirstLog As Integer = LastLogID()
        Dim Gate As String = ""
        Using Dialog As New WhenShown(Of f_010_Login)(Sub(f) FillLogin(f, Name, "NewPass7", Name.ToLower & "@mailbooks.test")),
              Message As New WhenShown(Of fs_Messages)(Sub(f)
                                                        Gate = f.MsgText
                                                        f.Close()
                                                    End Sub, Function(f) Dialog.Done)
            RunProgram()
        End Using
        Assert.StartsWith("Το Πρόγραμμα δεν είναι ρυθμισμένο να τρέχει στο Φάκελο", Gate)
        Dim U As DataRow = Query("SELECT * FROM Users WHERE UpCUserName = @p0", Name.ToUpper).Rows(0)
        Assert.Equal(NextId, CInt(U("Id")))
        Assert.Equal(NextId, m_Common.UserID)
        Assert.NotEqual("NewPass7", U("UserPass"))
        Assert.Equal("NewPass7", ms_Crypto.DeCryptor(U("UserPass"), Key))
        Assert.Equal(Name.ToLower & "@mailbooks.test", ms_Crypto.DeCryptor(U("UserEMail"), Key))
        Assert.Equal(0, Query("SELECT * FROM ActionsLogMB WHERE LogID > @p0 AND UserID = @p1 AND Access <> 'LogOff'", FirstLog, NextId).Rows.Count)
    End Sub

    <Fact>
    Public Sub SignIn_WrongPassword_IsRefusedAndCancelEndsTheProgram()
        ClearLogin()
        Dim Refused As String = "", StillOpen As Boolean = False
        Using Message As New WhenShown(Of fs_Messages)(Sub(f)
                                                        Refused = f.MsgText
                                                        f.Close()
                                                    End Sub),
              Dialog As New WhenShown(Of f_010_Login)(Sub(f)
                                                       FillLogin(f, "Developer1", "Wrong1Pass", "dev1@mailbooks.test")
                                                       StillOpen = f.Visible
                                                       f.btnExit.RaiseEventClick()
                                                   End Sub)
            RunProgram()
        End Using
        Assert.StartsWith("Вече има регистрирана потребител с имена Developer1.", Refused)
        Assert.True(StillOpen, "the dialog stays open after the refusal")
        Assert.Equal(0, m_Common.UserID)
    End Sub

    <Fact>
    Public Sub AccountChange_UpdatesTheSignedInUsersRow()
        ' A user of its own (MAX(Id)+1), signed in as after LogUser.
        Dim Id As Integer = CInt(Query("SELECT MAX(Id) + 1 FROM Users").Rows(0)(0))
        Dim Name As String = "H5Acc" & Id.ToString
        Assert.Equal(1, Exec("INSERT INTO Users (Id, UserName, UserPass, UserEMail) VALUES (@p0, @p1, @p2, @p3)", Id, Name,
                             ms_Crypto.EnCryptor("OldPass1", Key), ms_Crypto.EnCryptor("old@mailbooks.test", Key)))
        m_Common.UserID = Id : m_Common.UserName = Name : m_Common.UserPass = "OldPass1" : m_Common.UserMail = "old@mailbooks.test"
        Dim Shown As String = ""
        Using Dialog As New WhenShown(Of f_010_Login)(Sub(f)
                                                       Shown = f.txtUserName.Text
                                                       FillLogin(f, Name & "x", "NewPass2", "new@mailbooks.test")
                                                   End Sub)
            MailBooks.My.MyProject.Forms.f_000_Main.btnAccount.RaiseEventClick()
        End Using
        Assert.Equal(Name, Shown)
        Assert.Equal(Id, m_Common.UserID)
        Dim U As DataRow = Query("SELECT * FROM Users WHERE Id = @p0", Id).Rows(0)
        Assert.Equal(Name & "x", U("UserName"))
        Assert.Equal("NewPass2", ms_Crypto.DeCryptor(U("UserPass"), Key))
        Assert.Equal("new@mailbooks.test", ms_Crypto.DeCryptor(U("UserEMail"), Key))
        ' LogUser's names for the same account follow (Cpass/Cmail are what a saved login is checked against).
        Assert.Equal(U("UserPass"), U("Cpass"))
        Assert.Equal(U("UserEMail"), U("Cmail"))
        Assert.Equal("NewPass2", ms_Crypto.DeCryptor(GetSetting("MailBooks", "Login", "UserPass", ""), Key))
    End Sub

    ''' <summary>A password typed into the input box and taken with its OK button.</summary>
    Private Shared Sub Answer(ByVal F As fs_InputBox, ByVal Pass As String)
        F.txtInput.Text = Pass
        F.btnOK.RaiseEventClick()
    End Sub

    ''' <summary>
    ''' Enter pressed on a message once it is on screen: the key goes to the control that has the focus (its first
    ''' button), whose KeyPress takes it.
    ''' </summary>
    Private Shared Sub PressEnter(ByVal F As fs_Messages)
        Assert.Same(F.btnGo, F.ActiveControl)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(F.ActiveControl, New Object() {New KeyPressEventArgs(ChrW(13))})
    End Sub

    <Fact>
    Public Sub Start_AccountAskingForANewPassword_ChangesItThroughTheInputBox()
        ' Developer3 (a developer passes the install-folder gate) is asked for a new password; a too short one and its
        ' current one are each refused with a warning that Enter closes; it gets its own back after.
        SaveLogin(3, "Developer3", "Dev3Pass", "dev3@mailbooks.test")
        Assert.True(m_Common.OpenDataBase())
        Assert.Equal(1, m_Common.ExecuteNonQueryCommand("UPDATE Users SET NewPass = 1 WHERE Id = 3"))
        m_Common.CloseDataBase(m_Common.DB)
        Dim Ended As Object = Query("SELECT Date_end FROM Users WHERE Id = @p0", 3).Rows(0)(0)
        Dim Rows As Integer = -1, Warnings As New List(Of String)
        Dim Warned As Action(Of fs_Messages) = Sub(f)
                                                   Warnings.Add(f.MsgText)
                                                   PressEnter(f)
                                               End Sub
        ' On screen: shown (Shown has given a button the focus), or seen for two seconds.
        Dim Seen As New Dictionary(Of Form, Date)
        Dim OnScreen As Func(Of Form, Boolean) = Function(f)
                                                     If Not Seen.ContainsKey(f) Then Seen(f) = Now
                                                     Return f.ActiveControl IsNot Nothing OrElse Now > Seen(f).AddSeconds(2)
                                                 End Function
        Try
            Using Notice As New WhenShown(Of fs_Messages)(Sub(f) f.Close()),
                  TooShort As New WhenShown(Of fs_InputBox)(Sub(f) Answer(f, "abc")),
                  ShortWarning As New WhenShown(Of fs_Messages)(Warned, Function(f) TooShort.Done AndAlso OnScreen(f)),
                  Current As New WhenShown(Of fs_InputBox)(Sub(f) Answer(f, "Dev3Pass"), Function(f) ShortWarning.Done),
                  CurrentWarning As New WhenShown(Of fs_Messages)(Warned, Function(f) Current.Done AndAlso OnScreen(f)),
                  Input As New WhenShown(Of fs_InputBox)(Sub(f) Answer(f, "Fresh3Pass"), Function(f) CurrentWarning.Done),
                  Main As New WhenShown(Of f_000_Main)(Sub(f)
                                                        Rows = f.dgvBooks.Rows.Count
                                                        f.btnExit.RaiseEventClick()
                                                    End Sub, AddressOf Started)
                RunProgram()
                Assert.True(Input.Done)
            End Using
            Assert.Equal({"@Пароль короче 6 знаков !", "@Новый пароль не должен совпадать с текущим !"}, Warnings)
            Assert.True(Rows > 0)
            Dim U As DataRow = Query("SELECT * FROM Users WHERE Id = 3").Rows(0)
            Assert.Equal("Fresh3Pass", ms_Crypto.DeCryptor(U("UserPass"), Key))
            Assert.Equal(0, CInt(U("NewPass")))
            Assert.Equal("Fresh3Pass", ms_Crypto.DeCryptor(GetSetting("MailBooks", "Login", "UserPass", ""), Key))
        Finally
            Exec("UPDATE Users SET NewPass = 0, PASS = @p0, Date_end = @p1 WHERE Id = @p2", ms_Crypto.EnCryptor("Dev3Pass", Key), Ended, 3)
        End Try
    End Sub

    <Fact>
    Public Sub Start_NameRepair_RewritesTheLatinNamesOfAuthorsAndBooks()
        ' The moderator's name repair (shown to developers) under the culture the start sets, Greek, whose code page has
        ' no Cyrillic letters: Cyrillic names keep their Latin form.
        SaveLogin(1, "Developer1", "Dev1Pass", "dev1@mailbooks.test")
        Exec("UPDATE Names SET LatName = @p0 WHERE Code = @p1", "WRONG", 5)
        Exec("UPDATE Books SET LatName = @p0 WHERE BookID = @p1", "WRONG", 6)
        Dim Culture As String = ""
        Using Authors As New WhenShown(Of fs_Messages)(Sub(f) f.Close()),
              Books As New WhenShown(Of fs_Messages)(Sub(f) f.Close(), Function(f) Authors.Done),
              Main As New WhenShown(Of f_000_Main)(Sub(f)
                                                    Culture = Threading.Thread.CurrentThread.CurrentCulture.Name
                                                    f.mnuRepAuthors.PerformClick()
                                                    f.mnuRepBooks.PerformClick()
                                                    f.btnExit.RaiseEventClick()
                                                End Sub, AddressOf Started)
            RunProgram()
            Assert.True(Books.Done)
        End Using
        Assert.Equal("el-GR", Culture)
        Assert.Equal("JULESVERNE", Query("SELECT LatName FROM Names WHERE Code = @p0", 5).Rows(0)(0))
        Assert.Equal("IVANVAZOV", Query("SELECT LatName FROM Names WHERE Code = @p0", 1).Rows(0)(0))
        Assert.Equal("PIKOVA'DAMA", Query("SELECT LatName FROM Books WHERE BookID = @p0", 6).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub Exit_WithEsc_WritesLogOffClosesTheDatabaseAndEndsTheSatellite()
        SaveLogin(1, "Developer1", "Dev1Pass", "dev1@mailbooks.test")
        SaveSetting("MailBooks", "Stop", "Count", "5")
        Dim FirstLog As Integer = LastLogID()
        Dim Agents As New List(Of Integer)
        Using Main As New WhenShown(Of f_000_Main)(Sub(f)
                                                    Agents = Satellites()
                                                    GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).
                                                        Invoke(f, New Object() {New KeyEventArgs(Keys.Escape)})
                                                End Sub, AddressOf Started)
            RunProgram()
        End Using
        Assert.Equal(ConnectionState.Closed, m_Common.DB.State)
        Assert.Equal("0", GetSetting("MailBooks", "Stop", "Count", ""))
        Assert.NotEmpty(Query("SELECT * FROM ActionsLogMB WHERE LogID > @p0 AND UserID = 1 AND Access = 'LogOff'", FirstLog).Rows)
        Assert.NotEmpty(Agents)
        Threading.Thread.Sleep(500)
        Assert.Empty(Satellites().Intersect(Agents))
    End Sub

End Class
