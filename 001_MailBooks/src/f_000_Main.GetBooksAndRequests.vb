' Handles the main form's actions for fetching a user's chosen books onto the PC, viewing incoming
' requests, opening the messages dialog and the chat program, hiding or showing all of the user's
' books, and two name-repair menu items. GetNewBooks reads the user's book list and lets the user
' pick rows with SelectBookForGet. For each picked row it opens a transaction, deletes the book's
' record, downloads the file into BooksDir, and commits unless a failure sends it to a rollback.
' Each handler that calls OpenDataBase ends by calling CloseDataBase(DB). The handlers share the
' scratch string sTmp and the dialog position FCX/FCY, and they write counts and flags with
' SaveSetting for later runs.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class f_000_Main
    Inherits RForm

#Region "Const"

    Private Enum enmRefreshType As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum enmMainView As Byte
        None = 0
        MainList = 1
        UserList = 2
        OwnerList = 3
    End Enum

    Private Enum enmChangeLevels As Byte
        None = 0
        FirstLevel = 1
        PrevLevel = 2
        LastLevel = 3
        Save = 4
    End Enum

    Private Enum enmStepsTable As Byte
        Main = 1
        Full = 2
        Both = 3
    End Enum

    ' The lists, views and level steps under the names the other pieces of the form use.
    Private Enum eWhich As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum enmListSource As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum eListType As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum enmListType As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum eTypeList As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum enmDG_Lists As Byte
        None = 0
        MainList = 1
        FullList = 2
        MyList = 3
    End Enum

    Private Enum eTypeNewList As Byte
        None = 0
        MainList = 1
        UserList = 2
        OwnerList = 3
    End Enum

    Private Enum eTypeBookList As Byte
        None = 0
        FirstLevel = 1
        PrevLevel = 2
        LastLevel = 3
        Save = 4
    End Enum

    ' Hide disables the buttons while the list is busy, Show enables them, Both also shows the
    ' button bar of the chosen list.
    Private Enum enmShowHide As Byte
        Hide = 0
        Show = 1
        Both = 2
    End Enum

    ' None clears the search boxes before the list is shown, Find keeps them.
    Private Enum enmListFilters As Byte
        None = 0
        Find = 1
    End Enum

    ' None keeps the order the list has.
    Private Enum eSortBy As Byte
        None = 0
    End Enum

    Private Enum eSortDir As Byte
        None = 0
    End Enum

    ' SaveLog's pointer for a downloaded book.
    Private Enum enm_Log As Byte
        BookDOWNLOAD = 3
    End Enum

    Private Enum CustomerView As Byte
        None = 0
    End Enum

    Private Enum ArticleView As Byte
        None = 0
    End Enum

#End Region

#Region "Var"

#End Region

#Region "GetNewBooks"

    ''' <summary>
    ''' Outcomes are tallied in books_downloaded and books_falled. Every exit path reaches TheEnd,
    ''' which stores the remaining counts, closes the database and restarts tmrChecker.
    ''' </summary>
    Private Sub GetNewBooks(ByVal sender As Object, ByVal e As EventArgs) Handles btnGet.Click

        Dim MaxUserBooksCount As Integer

        Dim sRootFilePath As String = ""
        Dim sFileName As String = ""

        Dim DT As DataTable = Nothing
        Dim rcount As Integer = 0
        ' Starts at -1 as a sentinel: TheEnd treats a negative value as "the list was never read"
        ' and leaves the stored counts alone.
        Dim booksTotal As Integer = -1

        Dim books_downloaded As Integer = 0
        Dim books_falled As Integer = 0

        Dim _UserId As Integer
        Dim bookid As Integer
        Dim BookCode As String
        Dim FileSize As String
        Dim FileName As String
        Dim FileWwwPath As String
        Dim OwnerName As String
        Dim ServerPath As String = ""

        ' Holds whatever SelectBookForGet returns. The loop indexes it by row and compares each
        ' element with False, so element a marks whether row a was picked.
        Dim book As Object

        Dim tsql As SqlTransaction = Nothing

        ' Val turns a missing or non-numeric setting into 0, so an absent key behaves as a limit
        ' of zero.
        MaxUserBooksCount = Val(GetSetting(AppName, _
                                           "Params", _
                                           "UserBooksCount", _
                                           ""))

        ' Until the loop sets its own handler, any error jumps to ExitSub, which reports it
        ' through EHandler.
        On Error GoTo ExitSub


        ' The checker timer is stopped for the whole run and started again at the end.
        tmrChecker.Stop()

        PlsEnable(FCX, FCY, True)

        If OpenDataBase(FCX, FCY) = False Then GoTo ExitSub


        ' The pool for DB is cleared and then every pool, so later commands are not served from
        ' pooled connections.
        SqlConnection.ClearPool(DB)

        SqlConnection.ClearAllPools()


        sTmp = String.Format(c_BooksOfUSER, UserID.ToString)

        If OpenTable(DT, sTmp, e_ShowMsg.YesMsg, FCX, FCY) = False Then _
            GoTo ExitSub

        ' The row count is kept twice: booksTotal for the bookkeeping at TheEnd, and rcount as the
        ' loop bound.
        rcount = DT.Rows.Count
        booksTotal = rcount

        If rcount = 0 Then
            MsgEx(c_BooksOfUSER_NotFound, _
                  enmMsgTypes.mWarning, _
                  FCX, _
                  FCY, _
                  "")

            GoTo ExitSub

        End If

        PlsDisable()

        book = SelectBookForGet(DT, rcount)

        ' With nothing picked, the whole list counts as remaining. For example, 5 rows and 0
        ' downloads make TheEnd store 5.
        If book Is Nothing Then
            booksTotal = DT.Rows.Count
            GoTo TheEnd
        End If


        ' Turns the count into the last row index, so 4 rows give indexes 0 to 3.
        rcount = rcount - 1

        books_downloaded = 0
        books_falled = 0
        bookid = 0
        BookCode = ""
        _UserId = 0
        ServerPath = ""
        FileName = ""
        FileWwwPath = ""
        FileSize = ""
        OwnerName = ""

        For a As Integer = 0 To rcount

            ' An error while reading the row jumps to NextFor, which skips the rollback and is not
            ' counted in books_falled.
            On Error GoTo NextFor
            If book(a) = False Then Continue For

            Dim ro As DataRow

            ro = DT.Rows(a)

            ' ServerPath is filled here but replaced below by the DeletedBookOnPC column of the
            ' row re-read inside the transaction.
            bookid = ro.Item(c_DT_BookId)
            BookCode = ro.Item(c_DT_BookCode)
            _UserId = ro.Item(c_DT_UserId)
            ServerPath = ro.Item(c_DT_ServerPath)
            FileName = ro.Item(c_DT_FileName)
            FileSize = ro.Item(c_DT_FileSize)
            FileWwwPath = ro.Item(c_DT_FileWwwPath)
            OwnerName = ro.Item(c_DT_OwnerName)

            ro = Nothing

            Please(True, Msg_GettingBook & FileName & Msg_Quest, _
                   FCX, _
                   FCY, _
                   , , , _
                   True)

            ' From here errors no longer jump. Each key step is checked through Err.Number and
            ' sends failures to NextBook.
            On Error Resume Next

            tsql = DB.BeginTransaction

            If Err.Number <> 0 Then
                MsgEx(c_ErrBeginTrans & Err.Description, _
                      enmMsgTypes.mWarning, _
                      FCX, _
                      FCY, _
                      "")
                Err.Clear()
                GoTo NextBook
            End If


            ' The query is assembled from three pieces: the logged-in UserID, the row's book id
            ' and the row's own user id.
            sTmp = String.Concat(c_BookOfUSERByID1, UserID.ToString, _
                                    c_BookOfUSERByID2, bookid.ToString, _
                                    c_BookOfUSERByID3, _UserId.ToString)

            ' Reads into the shared m_Common.DT within tsql, so the delete below belongs to the
            ' same transaction.
            If OpenTable(m_Common.DT, sTmp, e_ShowMsg.YesMsg, FCX, FCY, tsql) = False Then _
                GoTo NextBook

            If m_Common.DT.Rows.Count = 0 Then
                MsgEx(c_BookOfUSER_NotFound2, _
                      enmMsgTypes.mWarning, _
                      FCX, _
                      FCY, _
                      "")

                GoTo NextBook

            End If

            m_Common.DT.TableName = c_BookOfUSER

            ' The server path is taken before the row is marked deleted. The deletion only reaches
            ' the server through UpdateTable under tsql, so the Rollback at NextBook undoes it.
            With m_Common.DT.Rows(0)
                ServerPath = .Item(c_DT_DeletedBookOnPC)
                .Delete()
            End With


            If UpdateTable(m_Common.DT, , e_ShowMsg.YesMsg, FCX, FCY, tsql) = False Then

                GoTo NextBook

            End If


            ' BooksDir is created on demand. A failure from CreateDirectory shows up only as
            ' Err.Number below, because Resume Next is active.
            With My.Computer.FileSystem
                If .DirectoryExists(BooksDir) = False Then
                    .CreateDirectory(BooksDir)
                End If
            End With

            If Err.Number <> 0 Then
                MsgEx(c_ErrCreateDirOnPC & Err.Description, _
                      enmMsgTypes.mWarning, _
                      FCX, _
                      FCY, _
                      "")

                Err.Clear()

                GoTo NextBook

            End If


            ' ServerPath must contain a space, and everything after the first space is the file
            ' name. For example, "x y.pdf" gives k = 2 and sFileName "y.pdf". Without a space the
            ' book counts as failed.
            Dim k As Integer = InStr(ServerPath, " ")

            If k = 0 Then
                MsgEx(c_ErrIndexBookList, _
                      enmMsgTypes.mWarning, _
                      FCX, _
                      FCY, _
                      "")

                GoTo NextBook

            End If

            sFileName = Mid(ServerPath, k + 1)

            sRootFilePath = BooksDir & "\" & sFileName


            ' On a name clash, Sign_Books, BookCode and "]" are inserted before the last dot. For
            ' example, with BookCode 17, "...\y.pdf" becomes "...\y" & Sign_Books & "17].pdf". The
            ' new name is not checked again.
            If FileExists(sRootFilePath) Then
                k = InStrRev(sRootFilePath, ".")

                If k > 0 Then
                    sRootFilePath = Lefts(sRootFilePath, k - 1) & Sign_Books & BookCode & "]" & Mid(sRootFilePath, k)
                End If
            End If

            Please(False, "", Nothing, enmCenterTo.CenterToForm)


            Please(True, Msg_DownLoading1 & FileName & Msg_DownLoading2, _
                   FCX, _
                   FCY, _
                   , , , _
                   True)


            ' DownloadBook sets doneflg. While it stays False, none of the size checks run and
            ' control goes straight to Commit.
            Dim doneflg As Boolean = False

            ' k is reused for DownloadBook's return value. Zero counts as a failed download; any
            ' other value is compared with the length of the file on disk.
            k = DownloadBook(sRootFilePath, ServerPath, FileName, doneflg)
            If doneflg = True Then
                If k = 0 Then
                    MsgEx(c_ErrDownloadFileFromFTP & sRootFilePath & c_Err3_SeeInstrct, _
                          enmMsgTypes.mWarning, _
                          FCX, _
                          FCY, _
                          "")
                    GoTo NextBook
                Else
                    'get Size On PC
                    If My.Computer.FileSystem.FileExists(sRootFilePath) Then
                        Dim fi As New FileInfo(sRootFilePath)
                        Dim i As Integer = fi.Length
                        ' A size mismatch only warns: the book still counts as downloaded, and
                        ' DeleteBook still runs for the server copy.
                        If k <> i Then
                            MsgEx(c_WarnDownloadFileFromFTP_NotEqualSize1 & sRootFilePath & c_WarnDownloadFileFromFTP_NotEqualSize2, _
                                  enmMsgTypes.mWarning, _
                                  FCX, _
                                  FCY, _
                                  "")
                        End If

                        DeleteBook(ServerPath)

                    Else
                        ' A missing local file after a non-zero return sends the book to NextBook,
                        ' which rolls back the record deletion.
                        MsgEx(c_ErrDownloadFileFromFTP1 & sRootFilePath & c_ErrDownloadFileFromFTP2, _
                              enmMsgTypes.mWarning, _
                              FCX, _
                              FCY, _
                              "")
                        GoTo NextBook
                    End If

                End If
            End If


            ' The record deletion becomes permanent only here, after the download steps above have
            ' passed or been skipped.
            tsql.Commit()

            If Err.Number <> 0 Then
                MsgEx(c_ErrCommitChanges & Err.Description, _
                      enmMsgTypes.mWarning, _
                      FCX, _
                      FCY, _
                      "")
                Err.Clear()
                GoTo NextBook
            End If

            ' The committed transaction is disposed. The next picked row begins a new one with
            ' BeginTransaction.
            tsql.Dispose()

            ' GetDateAndTime runs before ServerDateAndTime is passed as the time of the log entry.
            GetDateAndTime()
            SaveLog(enm_Log.BookDOWNLOAD, _
                    ServerDateAndTime, _
                    BookCode, _
                    FileName, _
                    OwnerName, _
                    FileWwwPath, _
                    FileSize, _
                    sRootFilePath)

            books_downloaded += 1

            Please(False, "", Nothing, enmCenterTo.CenterToForm)
            Please(True, Msg_Done, _
                   FCX, _
                   FCY, 1, enmColorThemes.Green, , _
                   True)

            ' Skips the NextBook lines, so a successful book is neither rolled back nor counted as
            ' failed.
            Continue For

' Every failure after the transaction was begun lands here, so the row deletion is undone and
' books_falled grows by one.
NextBook:
            tsql.Rollback()
            books_falled += 1
NextFor:
        Next

        On Error Resume Next
        If Not tsql Is Nothing Then tsql.Dispose()

        ' The summary is built from both counters. For example, 2 downloaded and 1 failed give "2"
        ' & c_n_Books_Was_Downloaded_on & BooksDir, followed by the c_b1_ text with "1".
        If books_downloaded = 0 Then
            sTmp = c_No_Books_Was_Downloaded
        ElseIf books_downloaded = 1 Then
            sTmp = books_downloaded.ToString & c_1_Book_Was_Downloaded_on & BooksDir
        Else
            sTmp = books_downloaded.ToString & c_n_Books_Was_Downloaded_on & BooksDir
        End If

        If books_falled = 0 Then
            sTmp = sTmp & "."
        ElseIf books_falled = 1 Then
            sTmp = String.Concat(sTmp, c_b1_Book_Was_Not_Downloaded, books_falled.ToString, _
                                        c_Book_Was_Not_Downloaded2)
        Else
            sTmp = String.Concat(sTmp, c_bn_Book_Was_Not_Downloaded, books_falled.ToString, _
                                    c_Books_Was_Not_Downloaded2)
        End If

        PlsDisable()

        MsgEx(sTmp, _
              enmMsgTypes.mInfo, _
              FCX, _
              FCY, _
              c_Downloads_is_Completed)


        GoTo TheEnd


' Err is copied first because executing an On Error statement clears the Err object.
ExitSub:
        Dim xError As Integer = Err.Number
        Dim xDesc As String = Err.Description
        On Error Resume Next

        If Not tsql Is Nothing Then tsql.Dispose()

        Please(False, "", Nothing, enmCenterTo.CenterToForm)

        PlsDisable()

        ' ExitSub is also reached by plain GoTo with no error, such as an empty list or a failed
        ' open. In that case only the cleanup runs.
        If xError > 0 Then
            EHandler(c_Error, 0, "", xError, xDesc, _
                     FCX, _
                     FCY, c_Download, _
                     enmColorTheme.Metalic)
            Err.Clear()
        End If

' Every path ends here, including the early exits, so the settings, database and timer are handled
' the same way each time.
TheEnd:

        On Error Resume Next

        ' Once the list was read, the remaining count is stored for next time, e.g. 5 listed and
        ' 3 downloaded saves 2. UserBooksCount is only reduced when nothing remains.
        Dim BooksInList As Integer = booksTotal - books_downloaded

        If booksTotal < 0 Then
            ' The list was never read, so the stored counts stay as they are.
        ElseIf BooksInList > 0 Then
            SaveSetting(GetBooks_AppName, GetBooks_SectionName, _
                        GetBooks_KeyName, BooksInList.ToString)

        Else
            SaveSetting(GetBooks_AppName, GetBooks_SectionName, _
                        GetBooks_KeyName, "0")

            ' When nothing remains, UserBooksCount is reduced by the downloads. For example, 7
            ' stored and 3 downloaded give 4, 3 and 3 give 0, and 2 stored with 3 downloaded leave
            ' it unchanged.
            If MaxUserBooksCount = books_downloaded Then
                SaveSetting(UserBooksCount_AppName, UserBooksCount_SectionName, _
                            UserBooksCount_KeyName, "0")
            Else
                If MaxUserBooksCount > books_downloaded Then
                    SaveSetting(UserBooksCount_AppName, UserBooksCount_SectionName, _
                                UserBooksCount_KeyName, (MaxUserBooksCount - books_downloaded).ToString)

                End If
            End If
        End If

        ' Lets pending window messages run before ReSetMyBooksCount and the database close.
        Application.DoEvents()

        ReSetMyBooksCount()

        CloseDataBase(DB)

        ' Restarts the timer stopped at the start of the run.
        tmrChecker.Start()
        dgvBooks.Focus()
        Exit Sub

    End Sub

#End Region

#Region "ViewRequests"

    ''' <summary>
    ''' Reads the incoming requests for UserID and passes them to m_Common.ViewRequests. It then
    ''' stores a "0" or "1" flag under MsgRequest, depending on how many rows DT has afterwards.
    ''' </summary>
    Private Sub ViewRequests(ByVal sender As Object, ByVal e As EventArgs)

        Dim DT As DataTable = Nothing
        Dim rcount As Integer = 0
        Dim tsql As SqlTransaction = Nothing
        Dim bookid As String = ""
        Dim bookname As String = ""
        Dim book As Object

        On Error GoTo ExitSub
        On Error GoTo ExitSub

        PlsEnable(FCX, FCY, True)

        If OpenDataBase(FCX, FCY) = False Then GoTo ExitSub


        SqlConnection.ClearPool(DB)

        SqlConnection.ClearAllPools()


        sTmp = String.Format(c_ViewRequest, UserID.ToString)

        If OpenTable(DT, sTmp, e_ShowMsg.YesMsg, FCX, FCY) = False Then _
            GoTo ExitSub

        rcount = DT.Rows.Count


        If rcount = 0 Then
            MsgEx(c_NoIncomingRequest, _
                  enmMsgTypes.mWarning, _
                  FCX, _
                  FCY, _
                  "")
            GoTo ExitSub

        End If

        PlsDisable()

        book = m_Common.ViewRequests(DT, rcount)
        ' The count is taken again after m_Common.ViewRequests, so the flag reflects DT's rows
        ' once that call has worked on it.
        rcount = DT.Rows.Count


ExitSub:

        ' rcount is still 0 when the list was empty or never read, so those cases store "0".
        If rcount = 0 Then
            SaveSetting(fc_Client.AppExit, fc_Client.SectionExit, fc_Ownwers.MsgRequest, "0")
        Else
            SaveSetting(fc_Client.AppExit, fc_Client.SectionExit, fc_Ownwers.MsgRequest, "1")
        End If

        PlsDisable()
        ReSetMyBooksCount()
        CloseDataBase(DB)
        dgvBooks.Focus()

        Exit Sub

    End Sub

#End Region

#Region "btnMsg_Click"

    ''' <summary>
    ''' Shows the messages dialog modally. Afterwards it resets the button colour and the
    ''' MsgIsReaded setting, clears CheckMessages and restarts tmrChatAndLS.
    ''' </summary>
    Private Sub btnMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMsg.Click
        On Error Resume Next

        ' MessagesShowing stays True from here until the refresh after the dialog is done.
        MessagesShowing = True

        ' Uses the default My.Forms instance, which is closed through CloseForm once the dialog
        ' returns.
        Dim f As f_200_Messages = My.Forms.f_200_Messages
        btnMsg.ForeColor = Color.Black

        f.FCX = FCX
        f.FCY = FCY
        f.ShowDialog()

        f = Nothing
        CloseForm(My.Forms.f_200_Messages)

        SaveSetting(fc_Client.AppSender, fc_Client.SectionIsReadME, fc_Client.MsgIsReaded, "0")
        Application.DoEvents()

        CheckMessages = False
        tmrChatAndLS.Start()

        ReSetMyBooksCount()
        MessagesShowing = False
        dgvBooks.Focus()
        On Error GoTo 0

    End Sub

#End Region

#Region "btnChat_Click"

    ''' <summary>
    ''' Looks first for Chat.exe under StartPath and then for the path stored in the settings. It
    ''' warns when neither is usable.
    ''' </summary>
    Private Sub btnChat_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChat.Click
        Dim sPath As String

        On Error Resume Next

        sPath = StartPath & "Chat.exe"
        If FileExists(sPath) = True Then
            Process.Start(sPath.Replace("\", IO.Path.DirectorySeparatorChar))
            GoTo TheEnd
        End If

        sPath = GetSetting(fc_Client.SectionChatAppPath, fc_Client.AppChat, _
                           fc_Client.MsgChartPath, "")

        If sPath = "" Then
            MsgEx(c_chatNotInstalled, _
                  enmMsgTypes.mWarning, _
                  FCX, _
                  FCY, _
                  "")

            GoTo TheEnd
        End If

        If FileExists(sPath) = True Then
            ' Backslashes are swapped for the platform's directory separator before the process is
            ' started.
            Process.Start(sPath.Replace("\", IO.Path.DirectorySeparatorChar))
            GoTo TheEnd
        Else
            MsgEx(c_chatNotFound, _
                  enmMsgTypes.mWarning, _
                  FCX, _
                  FCY, _
                  "")

            GoTo TheEnd
        End If


' Every path ends here, so the button colour, CheckChat and the timer are reset even when nothing was
' started.
TheEnd:
        btnChat.ForeColor = Color.Black
        CheckChat = False
        tmrChatAndLS.Start()
        dgvBooks.Focus()
        On Error GoTo 0
    End Sub

#End Region

#Region "btnHideBooks_Click"

    ''' <summary>
    ''' The button's Tag holds the state: 0 means the books are shown, 1 means hidden. Hiding asks
    ''' for confirmation, while showing runs at once. Either branch runs its command with UserID
    ''' appended and flips the colour, text and Tag.
    ''' </summary>
    Private Sub btnHideBooks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHideBooks.Click
        On Error GoTo ExitSub

        If OpenDataBase(FCX, FCY) = False Then GoTo ExitSub

        Dim s As String
        ' The window title is rebuilt from ApplicationN, ProductVersion and UserName, with
        ' Chr(150) between the parts. Hiding adds a " _HideBooks]" piece.
        s = String.Concat("ApplicationN [", Chr(150), ApplicationN, _
                          Chr(150), ProductVersion, Chr(150), _
                          UserName, "]")

        With btnHideBooks

            If .Tag = 0 Then

                sTmp = c_hideBooks
                Select Case _
                    MsgEx(sTmp, _
                          enmMsgTypes.mQuestion, _
                          FCX, _
                          FCY, _
                          fc_Ownwers.MsgRequest)

                    ' Only a Yes answer changes anything. Any other answer leaves the button as it
                    ' was, though the title is still reset to s below.
                    Case enmMsgResult.mYes
                        sTmp = String.Concat(c_Hide_All_Books, UserID.ToString)
                        ExecuteNonQueryCommand(sTmp, _
                                               FCX, _
                                               FCY)

                        Please(True, fc_Ownwers.MsgAllBooksWillNotBeAvailable, _
                               FCX, _
                               FCY, 1)


                        .ForeColor = Color.Red
                        .Text = fc_Ownwers.MsgShowAllBooks
                        .Tag = CByte(1)

                        s = String.Concat(s, Chr(150), " _HideBooks]")
                End Select

            Else
                sTmp = String.Concat(c_Show_All_Books, UserID.ToString)

                ExecuteNonQueryCommand(sTmp, _
                                       FCX, _
                                       FCY)


                Please(True, fc_Ownwers.MsgAllBooksWillBeAvailable, _
                                      FCX, _
                                      FCY, 1)

                .ForeColor = Color.DarkGreen
                .Text = fc_Ownwers.MsgHideAllBooks
                .Tag = CByte(0)

            End If

        End With


        ' Skipped when an error jumps to ExitSub, so the title keeps its old text in that case.
        Me.Text = s

ExitSub:

        CloseDataBase(DB)

        dgvBooks.Focus()
        Exit Sub
    End Sub

#End Region

#Region "SaveFirstChar"

    ''' <summary>
    ''' Runs only for UserID 1 and only when BckChars.txt exists under StartPath. It shows that file
    ''' in f_810_Information, sized to the screen's working-area height.
    ''' </summary>
    Private Sub SaveFirstChar(ByVal sender As Object, ByVal e As EventArgs)


        If UserID <> 1 Then Exit Sub

        Dim s As String
        s = StartPath & "BckChars.txt"

        If My.Computer.FileSystem.FileExists(s) = False Then Exit Sub


        On Error Resume Next
        With f_810_Information
            .FCX = FCX
            .FCY = FCY

            .TextType = e_TxtType.File
            .TextOrFileName = s
            .HeightForm = My.Computer.Screen.WorkingArea.Height


            .ShowDialog()

        End With
        On Error GoTo 0

    End Sub

#End Region

#Region "btnLT2KRL_Click"

    ''' <summary>
    ''' This handler passes 1 to RepairLatNames and the mnuRepBooks handler below passes 2. The
    ''' argument is the only difference between them.
    ''' </summary>
    Private Sub btnLT2KRL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRepAuthors.Click
        RepairLatNames(1)
    End Sub

#End Region

#Region "btnLT2RUS_Click"

    Private Sub btnLT2RUS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRepBooks.Click
        RepairLatNames(2)
    End Sub

#End Region

End Class
