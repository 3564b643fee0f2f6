Imports MailBooks
Imports Limilabs.FTP.Client

''' <summary>
''' The book exchange. Developer3 asks Developer1 for a book (btnRequests), Developer1 sees the requests
''' (btnRequests on the main list) and sends the book over FTP (btnSend), Developer3 receives it (btnGet); the
''' transfer log (btnLogs, f_300_Logs). Each test signs in as a developer account and drives f_000_Main.
''' </summary>
Public Class ExchangeTests

    ''' <summary>The texts of the messages (fs_Messages) the program showed while Dialogs ran.</summary>
    Private Shared Shown As New List(Of String)

    ''' <summary>
    ''' Runs Work while a timer hands every dialog that opens to Act: a message (fs_Messages) is noted in Shown and
    ''' answered Yes unless Act handles it.
    ''' </summary>
    Private Shared Sub Dialogs(ByVal Act As Func(Of Form, Boolean), ByVal Work As Action)
        Dim Done As New List(Of Form)
        Dim Tmr As New Timer With {.Interval = 100}
        AddHandler Tmr.Tick, Sub()
                                 For Each D As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not D.Modal OrElse Not D.Visible OrElse Done.Contains(D) Then Continue For
                                     Done.Add(D)
                                     Dim M As fs_Messages = TryCast(D, fs_Messages)
                                     If M IsNot Nothing Then Shown.Add(M.MsgText)
                                     If Act(D) Then Continue For
                                     If M IsNot Nothing Then M.btnYes.RaiseEventClick() Else D.Close()
                                 Next
                             End Sub
        Shown.Clear()
        Tmr.Start()
        Try
            Work()
        Finally
            Tmr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' In a book list (fs_ListerEx), ticks the rows whose cell Col is Value with a click on their tick cell and presses
    ''' OK, where the list shows it.
    ''' </summary>
    Private Shared Function Pick(ByVal D As Form, ByVal Col As String, ByVal Value As String) As Boolean
        Dim L As fs_ListerEx = TryCast(D, fs_ListerEx)
        If L Is Nothing Then Return False
        For Each R As DataGridViewRow In L.DGV.Rows
            If R.Cells(Col).Value.ToString = Value Then ClickCell(L.DGV, 0, R.Index)
        Next
        If L.btnOK.Visible Then L.btnOK.RaiseEventClick() Else L.Close()
        Return True
    End Function

    ''' <summary>In Mono's file dialog (its form holds the dialog), types File into the file name box and presses Open.</summary>
    Private Shared Function Choose(ByVal D As Form, ByVal File As String) As Boolean
        Dim Owner As FieldInfo = D.GetType.GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim Dlg As FileDialog = If(Owner Is Nothing, Nothing, TryCast(Owner.GetValue(D), FileDialog))
        If Dlg Is Nothing Then Return False
        Dim Part = Function(N As String) GetType(FileDialog).GetField(N, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Dlg)
        DirectCast(Part("fileNameComboBox"), ComboBox).Text = File
        DirectCast(Part("openSaveButton"), Button).PerformClick()
        Return True
    End Function

    ''' <summary>Runs a private handler of the main window, as its event does.</summary>
    Private Shared Sub Run(ByVal F As f_000_Main, ByVal Name As String)
        GetType(f_000_Main).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, New Object() {F, EventArgs.Empty})
    End Sub

    ''' <summary>How many entries of table Tbl of the transfer log name Book: Diary.xml in the start folder, as SaveLog
    ''' writes it after each entry (none before the program's first start).</summary>
    Private Shared Function Logged(ByVal Tbl As String, ByVal Book As String) As Integer
        Dim Log As New DataSet, LogFile As String = Path.Combine(Application.StartupPath, "Diary.xml")
        If Not File.Exists(LogFile) Then Return 0
        Log.ReadXml(LogFile, XmlReadMode.ReadSchema)
        Return Log.Tables(Tbl).Select("BookName = '" & Book & "'").Length
    End Function

    ''' <summary>The size of a file in the MB_Books account of the FTP server, -1 if it is not there.</summary>
    Private Shared Function ServerBookSize(ByVal Name As String) As Long
        Using Client As New Ftp
            Client.Mode = FtpMode.Passive
            Client.Connect(HiddenStrings.ServerIP, 21)
            Client.Login(HiddenStrings.MB_Books, HiddenStrings.FreePassFTP)
            Return If(Client.FileExists(Name), Client.GetFileSize(Name), -1)
        End Using
    End Function

    ''' <summary>
    ''' User From asks Developer1 for book BookID (a Requests row, as the request flow saves it); returns the row the
    ''' server puts in Developer1's sending list (AllBooks.BookID), new or the copy's row of an earlier send.
    ''' </summary>
    Private Shared Function Asked(ByVal BookID As Integer, Optional ByVal From As Integer = 3) As Integer
        Const Waiting As String = "SELECT BookID FROM AllBooks WHERE BookOwner = @p0 AND BookConfirmSend = @p1"
        Dim Before As List(Of Integer) = Query(Waiting, 1, 0).Rows.Cast(Of DataRow)().Select(Function(R) CInt(R(0))).ToList()
        Assert.Equal(1, Exec("INSERT INTO Requests (FromUser, ToUser, BookID) VALUES (@p0, @p1, @p2)", From, 1, BookID))
        Return Query(Waiting, 1, 0).Rows.Cast(Of DataRow)().Select(Function(R) CInt(R(0))).Single(Function(ID) Not Before.Contains(ID))
    End Function

    <Fact>
    Public Sub Request_Developer3AsksDeveloper1ForABook()
        Dim F As f_000_Main = StartMain(3)
        Try
            ' The full list, with its owners; Developer1's copy of book 4.
            F.optFullList.Checked = True
            Run(F, "optFiltList_CheckedChanged")
            Dim Row As DataGridViewRow = F.dgvBooks.Rows.Cast(Of DataGridViewRow)().First(
                Function(R) R.Cells("UserID").Value.ToString = "1" AndAlso R.Cells("BookID").Value.ToString = "4")
            F.dgvBooks.ClearSelection() : Row.Selected = True
            Dim Logs As Integer = Logged("Login", "Murder on the Orient Express")
            Dialogs(Function(D) False, Sub() F.btnRequests.RaiseEventClick())
            Assert.Equal(Logs + 1, Logged("Login", "Murder on the Orient Express"))
        Finally
            F.Close()
        End Try
        Assert.Equal(1, Query("SELECT * FROM Requests WHERE FromUser = 3 AND ToUser = 1 AND BookID = 4").Rows.Count)
        ' The copy now waits in Developer1's sending list, for Developer3.
        Dim Waiting As DataRow = Query("SELECT a.* FROM AllBooks a JOIN Descriptions d ON d.DescID = a.DescID " &
                                       "WHERE a.BookOwner = 1 AND a.ToUser = 3 AND d.BookID = 4").Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"Developer3", "Murder on the Orient Express", "EPUB"}, {Waiting("BookSendData"), Waiting("BookInternID"), Waiting("BookFileType")})
    End Sub

    <Fact>
    Public Sub ViewRequests_Developer1SeesWhoAskedForWhat()
        Dim Seen As New List(Of String)
        Dim F As f_000_Main = StartMain(1)
        Try
            ' On the main list the button lists the requests to the signed-in user (the seed: Developer3 asks for book 2).
            Dialogs(Function(D)
                        Dim L As fs_ListerEx = TryCast(D, fs_ListerEx)
                        If L Is Nothing Then Return False
                        For Each R As DataGridViewRow In L.DGV.Rows
                            Seen.Add(R.Cells("Izdatelstvo").Value.ToString & ": " & R.Cells("Ime").Value.ToString)
                        Next
                        L.btnExit.RaiseEventClick()
                        Return True
                    End Function, Sub() F.btnRequests.RaiseEventClick())
        Finally
            F.Close()
        End Try
        Assert.Contains("Developer3: Епопея на забравените", Seen)
        Assert.Equal("1", GetSetting("MailBooks", "Flags", "Requests", ""))
    End Sub

    <Fact>
    Public Sub Send_Developer1PicksTheFileOnce_ItsNextSendReusesIt()
        Dim ID As Integer = Asked(1)
        ' No file is remembered yet (StartPath's BooksBinding.xml): the flow asks for one.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "BooksBinding.xml"))
        Dim Book As String = IO.Path.Combine(IO.Path.GetTempPath, "Под игото " & ID & ".pdf")
        IO.File.WriteAllBytes(Book, New Byte(2999) {})
        Dim Asks As Integer = 0
        Dim Logs As Integer = Logged("Logoff", "Под игото")
        Dim Sent = Function() As DataRow
                       Dim F As f_000_Main = StartMain(1)
                       Try
                           Dialogs(Function(D)
                                       If Pick(D, "BookID", ID.ToString) Then Return True
                                       If Not Choose(D, Book) Then Return False
                                       Asks += 1
                                       Return True
                                   End Function, Sub() F.btnSend.RaiseEventClick())
                       Finally
                           F.Close()
                       End Try
                       Return Query("SELECT * FROM AllBooks WHERE BookID = @p0", ID).Rows(0)
                   End Function
        Dim First As DataRow = Sent()
        Assert.Equal(1, CInt(First("BookConfirmSend")))
        Assert.Equal(3000, ServerBookSize(First("BookSendChkSum")))
        Assert.Equal(1, Query("SELECT * FROM SentBooks WHERE UserId = 3 AND BookId = @p0", ID).Rows.Count)

        ' Moderator5 asks for the same copy: its row comes back to the sending list and the remembered file goes again.
        Assert.Equal(ID, Asked(1, 5))
        Dim Second As DataRow = Sent()
        Assert.Equal(1, Asks)
        Assert.NotEqual(First("BookSendChkSum"), Second("BookSendChkSum"))
        Assert.Equal(3000, ServerBookSize(Second("BookSendChkSum")))
        Assert.Equal(1, Query("SELECT * FROM SentBooks WHERE UserId = @p0 AND BookId = @p1", 5, ID).Rows.Count)
        Assert.Equal(Logs + 2, Logged("Logoff", "Под игото"))
    End Sub

    <Fact>
    Public Sub Get_Developer3DownloadsIntoBooks_AndTheServerCopyGoes()
        ' Developer1 has sent book 2: its file waits in MB_Books under the name the sending list holds.
        Dim ID As Integer = Asked(2)
        Dim Name As String = "Developer3 - Епопея " & ID & ".FB2"
        Dim Remote As String = "T_" & ID & " " & Name
        Dim Local As String = IO.Path.Combine(IO.Path.GetTempPath, Name)
        IO.File.WriteAllBytes(Local, New Byte(1233) {})
        Using Client As New Ftp
            Client.Mode = FtpMode.Passive
            Client.Connect(HiddenStrings.ServerIP, 21)
            Client.Login(HiddenStrings.MB_Books, HiddenStrings.FreePassFTP)
            Client.Upload(Remote, Local)
        End Using
        Exec("UPDATE AllBooks SET BookSendChkSum = @p0 WHERE BookID = @p1", Remote, ID)

        Dim F As f_000_Main = StartMain(3)
        Try
            Dim Logs As Integer = Logged("ActionsMB", Name)
            Dialogs(Function(D) Pick(D, "Nomer", ID.ToString), Sub() F.btnGet.RaiseEventClick())
            Assert.Equal(Logs + 1, Logged("ActionsMB", Name))
        Finally
            F.Close()
        End Try
        Assert.Equal(1234, New IO.FileInfo(IO.Path.Combine(Application.StartupPath, "Books", Name)).Length)
        Assert.Equal(-1, ServerBookSize(Remote))
        Assert.Equal(0, Query("SELECT * FROM SentBooks WHERE BookId = @p0", ID).Rows.Count)
    End Sub

    <Fact>
    Public Sub Send_AFileOverMaxBookSize_IsRefused()
        ' No file is remembered for the new row: the flow asks for one (OpenFileDialog), one byte over the limit.
        Dim ID As Integer = Asked(2)
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "BooksBinding.xml"))
        Dim F As f_000_Main = StartMain(1)
        Dim Big As String = IO.Path.Combine(IO.Path.GetTempPath, "big " & ID & ".fb2")
        Using S As New IO.FileStream(Big, IO.FileMode.Create)
            S.SetLength(m_Common.MaxBookSize * 1000000 + 1)
        End Using
        Try
            Dialogs(Function(D) Pick(D, "BookID", ID.ToString) OrElse Choose(D, Big), Sub() F.btnSend.RaiseEventClick())
        Finally
            F.Close()
            IO.File.Delete(Big)
        End Try
        Assert.Contains("gs_MaxSizeIs20gs_Mega", Shown)
        Dim Row As DataRow = Query("SELECT * FROM AllBooks WHERE BookID = @p0", ID).Rows(0)
        Assert.Equal("", Row("BookSendChkSum"))
        Assert.Equal(0, CInt(Row("BookConfirmSend")))
    End Sub

    <Fact>
    Public Sub Logs_ShowRequestSendAndReceipt_AndTheSearchFindsTheBook()
        Dim Book As String = "Log book " & Now.Ticks
        Dim Found As New Dictionary(Of String, Integer)
        Dim F As f_000_Main = StartMain(3)
        Try
            ' The three entries as the request, send and receive flows write them (SaveLog 1, 2, enm_Log.BookDOWNLOAD),
            ' at a time no other entry has (the log's key).
            Dim At As String = Format(Now.AddYears(-20), "dd\.MM\.yyyy HH\:mm\:ss")
            m_Common.SaveLog(1, At, "Developer1", Book, "Author", "", "PDF")
            m_Common.SaveLog(2, At, "Developer3", Book, "Developer3", "1", "PDF", "/tmp/book.pdf")
            m_Common.SaveLog(3, At, "7", Book, "Developer1", "", "0", "Books/book.pdf")
            Dialogs(Function(D)
                        Dim L As f_300_Logs = TryCast(D, f_300_Logs)
                        If L Is Nothing Then Return False
                        Dim Count = Function(Opt As RadioBtn) As Integer
                                        Opt.RaiseEventClick()
                                        Return L.dgvLogs.Rows.Cast(Of DataGridViewRow)().Count(Function(R) R.Cells("BookName").Value.ToString = Book)
                                    End Function
                        Found("Request") = Count(L.optRequest)
                        Found("Send") = Count(L.optSend)
                        Found("Get") = Count(L.optGet)
                        ' Search by title (the default), in any case: only this book; then a title no entry has.
                        L.txtFind.Text = Book.ToLower
                        L.btnEnter.RaiseEventClick()
                        Found("Search") = L.dgvLogs.Rows.Count
                        L.txtFind.Text = "no such " & Book
                        L.btnEnter.RaiseEventClick()
                        Found("None") = L.dgvLogs.Rows.Count
                        L.btnExit.RaiseEventClick()
                        Return True
                    End Function, Sub() F.btnLogs.RaiseEventClick())
        Finally
            F.Close()
        End Try
        Assert.Equal({1, 1, 1, 1, 0}, {Found("Request"), Found("Send"), Found("Get"), Found("Search"), Found("None")})
    End Sub
End Class
