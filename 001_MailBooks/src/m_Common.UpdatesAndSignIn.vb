Option Explicit On
Option Compare Binary
Imports Limilabs.FTP
Imports Limilabs.FTP.Client
Partial Module m_Common

    '____User_Info________________________________________________
    '_____________________________________________________________
    '_____________________________________________________________

    Friend Function UpdBooksData(ByRef BookID As Integer, ByRef Annotation As String, ByRef Lat1 As String, ByRef Lat2 As String, ByVal HCode As Integer,
                                 ByVal Exclude As Byte, ByRef ToDate As String, Optional ByVal Rating As Double = 0,
                                 Optional ByVal RatingNum As Integer = 0, Optional ByRef T As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Any runtime error jumps to L0 before Res is set to True, so the caller gets False. It
        ' cannot tell which step failed.
        Dim Res As Boolean = False
        Dim sTmp As String
        On Error GoTo L0
        '______________________________________________________
        sTmp = "UPDATE Books SET "
        sTmp += "Annotation=@Annotation,"
        sTmp += "Lat1=@Lat1,"
        sTmp += "Lat2=@Lat2,"
        sTmp += "HCode=" & HCode.ToString & ","
        sTmp += "Exclude=" & Exclude.ToString & ","
        ' The invariant culture always writes the decimal separator as a dot. With a comma
        ' culture, 4.5 would otherwise become "4,5" and split the SET list into extra items.
        sTmp += "Rating=" & Rating.ToString(Globalization.CultureInfo.InvariantCulture) & ","
        sTmp += "RatingNum=" & RatingNum.ToString & ","
        sTmp += "ToDate=@ToDate "
        sTmp += "WHERE BookID=" & BookID.ToString
        '______________________________________________________
        Using xCom As New SqlClient.SqlCommand(sTmp, DB)
            ' When T is Nothing, the update runs on its own. When the caller has a transaction
            ' open on DB, it must be passed here, because ADO.NET will not run a command without
            ' it on that connection.
            xCom.Transaction = T
            ' If(x, "") replaces Nothing with an empty string, so every parameter carries a value
            ' and the column is written as "" rather than left without a value.
            xCom.Parameters.AddWithValue("@Annotation", If(Annotation, ""))
            xCom.Parameters.AddWithValue("@Lat1", If(Lat1, ""))
            xCom.Parameters.AddWithValue("@Lat2", If(Lat2, ""))
            xCom.Parameters.AddWithValue("@ToDate", If(ToDate, ""))
            xCom.ExecuteNonQuery()
        End Using
        '______________________________________________________
        Res = True
L0:
        Return Res
    End Function

    Friend Function UpdOwners(ByRef DescID As Integer, ByVal Part As String, ByVal Lang As String, ByVal Fmt As String, ByRef Workers As String, ByRef Notes As String,
                              ByVal Link As Byte, ByVal RatingNum As Integer, ByVal Rating As Double, Optional ByRef T As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Failure works as in UpdBooksData: any error returns False. A value of "0" in Part, Lang
        ' or Fmt means the column is left unchanged, and its SET item is omitted.
        Dim Res As Boolean = False
        Dim sTmp As String
        On Error GoTo L0
        '_____________________________________________________________
        sTmp = "UPDATE Descriptions SET "
        If Part <> "0" Then sTmp += "Part=@Part,"
        If Lang <> "0" Then sTmp += "Lang=@Lang,"
        If Fmt <> "0" Then sTmp += "Fmt=@Fmt,"
        sTmp += "Workers=@Workers,"
        sTmp += "Notes=@Notes,"
        ' Link is the last fixed item and ends with a space, not a comma. The optional rating
        ' block therefore starts with a comma: RatingNum 0 gives "Link=1 WHERE DescID=5", and
        ' RatingNum 3 gives "Link=1 ,RatingNum=3,Rating=4.5 WHERE DescID=5".
        sTmp += "Link=" & Link.ToString & " "
        If RatingNum > 0 Then
            sTmp += ",RatingNum=" & RatingNum.ToString & ","
            sTmp += "Rating=" & Rating.ToString(Globalization.CultureInfo.InvariantCulture) & " "
        End If
        sTmp += "WHERE DescID=" & DescID.ToString
        '_____________________________________________________________
        Using xCom As New SqlClient.SqlCommand(sTmp, DB)
            xCom.Transaction = T
            ' All five parameters are added even when the SQL omits Part, Lang or Fmt. The extra
            ' parameters are simply not referenced by the text.
            xCom.Parameters.AddWithValue("@Part", If(Part, ""))
            xCom.Parameters.AddWithValue("@Lang", If(Lang, ""))
            xCom.Parameters.AddWithValue("@Fmt", If(Fmt, ""))
            xCom.Parameters.AddWithValue("@Workers", If(Workers, ""))
            xCom.Parameters.AddWithValue("@Notes", If(Notes, ""))
            xCom.ExecuteNonQuery()
        End Using
        '_____________________________________________________________
        Res = True
L0:
        Return Res
    End Function

    Friend Function UpdLinks(ByRef DescID As Integer, ByRef Link As String, Optional ByRef T As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Keeps at most one Links row per description, and only the first row found is read. An
        ' empty Link deletes that row, a new Link inserts or overwrites it, and an unchanged Link
        ' returns True without writing.
        Dim Res As Boolean = False
        Dim DTLinks As DataTable = Nothing
        On Error GoTo L1
        Dim R As DataRow = Nothing
        ' sTmp here is the module-level string shared with other routines, not a local variable.
        sTmp = "SELECT * FROM Links WHERE DescID=" & DescID.ToString
        ' If the table cannot be opened, the empty Then branch leaves Res False and goes straight
        ' to cleanup.
        If Not OpenTable(DTLinks, sTmp,, , , T) Then
        Else
            DTLinks.TableName = "Links"
            ' The key and auto-increment on LinkID let a newly added row get a local key value
            ' before UpdateTable saves it.
            SetPrimaryKeyAndSort(DTLinks, "LinkID")
            SetAutoIncrementColumn(DTLinks, "LinkID")
            Dim Cnt As Integer = DTLinks.Rows.Count
            If Cnt = 0 Then
                ' No stored row and no link means there is nothing to do, which counts as success.
                If Link = "" Then
                    Res = True
                    GoTo L1
                End If
                R = DTLinks.NewRow
                R("DescID") = DescID
                R("Link") = Link
                DTLinks.Rows.Add(R)
                If Not UpdateTable(DTLinks,,,,, T) Then GoTo L1
            Else
                If Link = "" Then ' Delete
                    DTLinks.Rows(0).Delete()
                    If Not UpdateTable(DTLinks,,,,, T) Then GoTo L1
                Else
                    With DTLinks.Rows(0)
                        ' An identical link needs no save, so the routine returns True without
                        ' touching the database.
                        If .Item("Link") = Link Then
                            Res = True : GoTo L1
                        End If
                        .BeginEdit()
                        .Item("Link") = Link
                        .EndEdit()
                    End With
                    If Not UpdateTable(DTLinks,,,,, T) Then GoTo L1
                End If
            End If
            Res = True
        End If
L1:
        ' Reached on every path, including errors, so the DataTable is always closed.
        CloseTable(DTLinks)
        Return Res
    End Function

    Friend Function DeleteDesc(ByVal DGVR As DataGridViewRow) As Boolean
        ' Deletes one description and, depending on what else is stored, its book, inside a single
        ' transaction. It then mirrors the change in DT_Full and DT_Main. It returns True once the
        ' transaction commits, even if the in-memory tables could not be updated.
        Dim Res As Boolean = False
        Dim T As SqlClient.SqlTransaction = Nothing '// SQL TRANSACTION
        '_____________________________________
        Dim FCX, FCY As Integer
        Dim SourceID, DescID As Integer
        Dim ToDate As Date
        Dim TT, NewToDate As String
        Dim LDelete, LUpdate, DontFindLen, ErrFlag As Boolean
        '_____________________________________
        On Error GoTo L4
        FCX = f_000_Main.FCX
        FCY = f_000_Main.FCY
        SourceID = 0
        DescID = 0
        ToDate = Nothing
        LUpdate = False
        LDelete = False
        DontFindLen = False
        TT = ""
        NewToDate = ""
        ErrFlag = False
        Dim Row As DataGridViewCellCollection = DGVR.Cells
        ' The grid row must have SourceID, DescID and ToDate cells. A missing or unparsable value
        ' raises an error and ends at L4 with False.
        SourceID = CInt(Val(Row(_SourceID).Value.ToString))
        DescID = CInt(Val(Row(_DescID).Value.ToString))
        ToDate = CDate(Row(_ToDate).Value.ToString)
        '_____________________________________
        NewToDate = Left(Format(ToDate, "d-MMM-yyyy, dddd"), 12)
        '_____________________________________
        If Not OpenDataBase(FCX, FCY) Then GoTo L4
        '.............................................
        sTmp = "SELECT * FROM Descriptions WHERE UserID=" & UserID.ToString & " AND Orders=" & SourceID.ToString & " ORDER BY FDate"
        ' DT is a module-level table, reused for the next query. Any existing rows for this user
        ' whose Orders equals SourceID block the deletion.
        If Not OpenTable(DT, sTmp, e_ShowMsg.Yes, FCX, FCY) Then GoTo L4
        If DT.Rows.Count > 0 Then
            MsgEx("В таблице найдены @рецензии!", enmMsgTypes.mStop, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo L4
        End If
        '.............................................
        sTmp = "SELECT * FROM Descriptions WHERE BookID=" & DescID.ToString & " ORDER BY FDate"
        If Not OpenTable(DT, sTmp, e_ShowMsg.Yes, FCX, FCY) Then GoTo L4
        Dim Cnt As Integer = DT.Rows.Count
        ' One matching row means the book has nothing else, so the book row is deleted too. With
        ' several rows the book stays, and only the case below may change its date.
        If Cnt = 0 Then
            MsgEx("@ Записей не найдено ! (BookID=" & SourceID.ToString & ".", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo L4
        ElseIf Cnt = 1 Then
            '.............................................
            ' Ok - one record!
            '.............................................
            LDelete = True
        Else
            '.............................................
            ' Пробуем определить и удалить только последнюю запись
            '.............................................
            TT = Left(Format(DT.Rows(0).Item("ToDate"), "d-MMM-yyyy, dddd"), 12)
            ' Rows are ordered by FDate, so row 0 is the earliest. When its day matches the grid's
            ' ToDate, the book's date is moved to the FDate of row 1. If the days differ, only the
            ' description is deleted.
            If TT = NewToDate Then
                LUpdate = True
                ToDate = CDate(DT.Rows(1).Item("FDate"))
            End If
        End If
        ' From here on, errors go to L2 instead of L4, so a failure after the transaction begins
        ' is rolled back before cleanup.
        T = DB.BeginTransaction()
        On Error GoTo L2
        '..................................................
        ' Удаляем записи рецензии и книги
        '..................................................
        Dim ID As Integer = ExecuteNonQueryCommandForTrans(DB, "DELETE FROM Descriptions WHERE DescID=" & SourceID.ToString, T, "-")
        If ID < 0 Then
            MsgEx("@Ошибка при удалении рецензии!", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo L2
        End If
        If LDelete Then
            ID = ExecuteNonQueryCommandForTrans(DB, "DELETE FROM Books WHERE BookID=" & DescID.ToString, T, "-")
            If ID < 0 Then
                MsgEx("@Ошибка при удалении книги!", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo L2
            End If
            ' After deleting the book, there is no date left to repair, so the LUpdate step is
            ' skipped.
            GoTo L3
        End If
        If LUpdate Then
            If Not UpdBooksInsDate(DescID, ToDate, T) Then
                MsgEx("@Ошибка при ремонтировке Таблицы Книги", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo L2
            End If
        End If
L3:
        ' Once committed, the database change stands. Errors from here on are collected through
        ' Err and ErrFlag and only produce a warning.
        T.Commit()
        On Error Resume Next
        '.............................................
        ' Удаляем строки из таблицы DT_Full и DT_Main
        '.............................................
        Dim DR As DataRow()
        DR = DT_Full.Select("DescID=" & SourceID.ToString)
        If DR.Length = 0 Then
            ErrFlag = True
        Else
            DR(0).Delete()
        End If
        DR = DT_Main.Select("BookID=" & DescID.ToString)
        If DR.Length = 0 Then
            ErrFlag = True
        Else
            If LDelete Then
                DR(0).Delete()
            Else
                DR(0).BeginEdit()
                DR(0).Item("Fdate") = ToDate
                DR(0).EndEdit()
            End If
        End If
        ' With Resume Next, a failing Select, Delete or EndEdit leaves its error in Err, so it is
        ' checked once after all the in-memory steps.
        If Err.Number <> 0 Then
            ErrFlag = True
            Err.Clear()
        End If
        If ErrFlag Then
            MsgEx("@Ошибка при удалении строки(ок) в таблицах DT_Full или DT_Main", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
        End If
        ' True is returned even when ErrFlag was set, because the database deletion already
        ' succeeded.
        Res = True
L4:
        CloseTable(DT)
        CloseDataBase(DB)
        ' Returning here keeps the success path from falling into L2.
        Return Res
' Reached only by GoTo after BeginTransaction, so T is set. After the rollback it jumps back to L4
' to close the table and the connection.
L2:
        T.Rollback()
        GoTo L4
    End Function

    Function GetNewFont(Optional ByVal FontName As String = "Tahoma", Optional ByVal FontSize As Single = 9.75, Optional ByVal Bold As Boolean = False, _
           Optional ByVal Italic As Boolean = False, Optional ByVal UnderLine As Boolean = False, Optional ByVal StrikeOut As Boolean = False) As Font
        Dim NewFont As Font
        Dim xStyle As FontStyle
        ' An empty name falls back to Tahoma and a size of 0 to 9.75. Style flags combine with Or,
        ' so Bold plus Italic gives Bold Or Italic. The caller owns the returned Font.
        If String.IsNullOrEmpty(FontName) Then FontName = "Tahoma"
        If FontSize = 0 Then FontSize = 9.75
        xStyle = FontStyle.Regular
        If Bold Then
            xStyle = xStyle Or FontStyle.Bold
        End If
        If Italic Then
            xStyle = xStyle Or FontStyle.Italic
        End If
        If UnderLine Then
            xStyle = xStyle Or FontStyle.Underline
        End If
        If StrikeOut Then
            xStyle = xStyle Or FontStyle.Strikeout
        End If
        '________________________________________________
        NewFont = New Font(FontName, FontSize, xStyle)
        '________________________________________________
        Return NewFont
    End Function


    Friend Function LogUser() As Boolean
        ' Any error jumps to L3 with False. With UserID 0 the login form is shown, and success is
        ' judged only by whether UserID is non-zero afterwards. Otherwise the stored user row is
        ' checked against the current name, password and mail.
        Dim Connected As Boolean
        Dim Mail, Pass As String
        Dim Res As Boolean = False
        On Error GoTo L3
        '______________________________________________________________
        Mail = ""
        Pass = ""
        Connected = OpenDB()
        '______________________________________________________________
        If UserID = 0 Then
            ' f_010_Login is expected to set UserID itself. The code reads only that global after
            ' the dialog closes.
            With f_010_Login
                .txtUserName.Text = UserName
                .txtUserPass.Text = UserPass
                .txtMail.Text = UserMail
                .ShowDialog()
                CloseForm(f_010_Login)
            End With
            If UserID = 0 Then GoTo L3
        Else ' Проверить UserID на соответствие UserName, UserMail, UserPass !
            sTmp = "SELECT * FROM Users WHERE UserID=" & UserID.ToString
            If Not OpenTable(DT, sTmp) Then GoTo L3
            sTmp = "Пользователь не опознан !"
            If DT.Rows.Count = 0 Then
                MsgEx(sTmp, enmMsgTypes.mWarning, f_000_Main.FCX, f_000_Main.FCY, "", enmColorTheme.Metalic)
                ' A saved login that is not recognised signs in again from the start (UserID 0).
                UserID = 0
                With f_010_Login
                    .txtUserName.Text = UserName
                    .txtUserPass.Text = UserPass
                    .txtMail.Text = UserMail
                    .ShowDialog()
                    CloseForm(f_010_Login)
                End With
                If UserID = 0 Then GoTo L3
            Else
                Dim C As DataRow = DT.Rows(0)
                Mail = CStr(C("Mail"))
                Pass = CStr(C("Pass"))
                '................................................................................................
                Dim PM, PP As String
                ' Cpass and Cmail are stored encrypted and decrypted with CryptoKey before
                ' comparison. The name is compared without regard to case, but the password and
                ' mail are compared exactly.
                PP = DeCryptor(CStr(C("Cpass")), CryptoKey)
                PM = DeCryptor(CStr(C("Cmail")), CryptoKey)
                If UserName.ToUpper <> UCase(C.Item("UserName")) OrElse UserPass <> PP OrElse UserMail <> PM Then
                    MsgEx(sTmp, enmMsgTypes.mWarning, f_000_Main.FCX, f_000_Main.FCY, "", enmColorTheme.Metalic)
                    UserID = 0
                    With f_010_Login
                        .txtUserName.Text = UserName
                        .txtUserPass.Text = UserPass
                        .txtMail.Text = UserMail
                        .ShowDialog()
                        CloseForm(f_010_Login)
                    End With
                    If UserID = 0 Then GoTo L3
                End If
                ' This second comparison is case-sensitive. A name differing only in letter case
                ' passes the check above but is then replaced by the xName column and saved
                ' encrypted.
                If UserName <> C("UserName") Then
                    UserName = CStr(C("xName"))
                    SaveSetting("Mailbooks", "Users", "UserName", _
                        EnCryptor(UserName, CryptoKey))
                End If
                '...............................................................................................................
            End If
        End If
        ' Pass is filled only on the branch that read an existing user row. After the login form
        ' alone, nothing is saved here.
        If Pass <> "" Then
            SaveSetting("Mailbooks", "Users", "UserMail", Mail)
            SaveSetting("Mailbooks", "Users", "UserPass", Pass)
        End If
        Res = True
L3:
        ' L3 cleanup runs on success and failure. CloseForm is called again even when the form was
        ' already closed in a branch above.
        CloseTable(DT)
        CloseForm(f_010_Login)
        '______________________________________________________________
        PlsEnable()
        '_____________________________________
        Return Res
    End Function

    Friend Function GetDateAndTime() As Boolean
        ' Fetches the time from three sources in turn: the name of a file in the FTP log folder,
        ' the SQL Server GETDATE(), and finally the local clock. Resume Next makes any failure
        ' fall through to the next source.
        On Error Resume Next
        Dim Res As Boolean = False

        ServerDaT = Nothing
        ServerDateAndTime = ""
        WorkDate = ""
        Using Ftp As New Ftp
            With Ftp
                .Mode = FtpMode.Active
                .Connect(ServerIP, 21)  ' or ConnectSSL for SSL
                .Login(MB_Settings, FreePassFTP)
                Dim count As Integer = 1

                Dim Lst As List(Of FtpItem)

                ' The folder is listed twice (count 1 and 2). Each pass takes the first file item
                ' found.
                Do
                    Lst = .GetList("/log/")
                    For Each item As FtpItem In Lst
                        If item.IsFile Then
                            WorkDate = item.Name
                            ' The name is read as digits at fixed positions, YYYYMMDD?HHMMSS, and
                            ' rebuilt as "DD.MM.YYYY HH:MM:SS". Date.Parse then needs the current
                            ' culture to accept day.month.year order.
                            ServerDateAndTime = Mid(WorkDate, 7, 2) & "." & Mid(WorkDate, 5, 2) & "." & Left(WorkDate, 4) & " " & _
                               Mid(WorkDate, 10, 2) & ":" & Mid(WorkDate, 12, 2) & ":" & Mid(WorkDate, 14, 2)
                            ' WorkDate keeps the first eight characters without separators, while
                            ' the fallbacks below write it in yyyy-MM-dd form.
                            WorkDate = Left(WorkDate, 8)
                            ServerDaT = Date.Parse(ServerDateAndTime)
                            Exit For
                        End If
                    Next
                    count += 1
                Loop While count < 3
            End With
        End Using
        '__________________________________________________________________________________
        If Err.Number = 0 AndAlso ServerDateAndTime <> "" Then Return True
        '__________________________________________________________________________________
        If OpenDataBase(f_000_Main.FCX, f_000_Main.FCY) Then
            If OpenTable(DT, "SELECT GETDATE()") Then
                If DT.Rows.Count > 0 Then
                    ServerDaT = DT.Rows(0).Item(0)
                    ServerDateAndTime = Format(ServerDaT, "d MMMM yyyy, dddd")
                    WorkDate = Format(ServerDaT, "yyyy-MM-dd")
                End If
            End If
            CloseTable(DT)
            CloseDataBase(DB)
        End If
        '__________________________________________________________________________________
        If Err.Number = 0 AndAlso ServerDateAndTime <> "" Then
            Res = True
        Else
            '__________________________________________________________________________________
            ServerDaT = Now
            ServerDateAndTime = Format(ServerDaT, "d MMMM yyyy, dddd")
            WorkDate = Format(Now, "yyyy-MM-dd")
            ' Formatting Now always yields text, so this branch returns True.
            If ServerDateAndTime <> "" Then Res = True
        End If
        '__________________________________________________________________________________
        On Error GoTo 0
        Return Res
    End Function

    Friend Function GetNewPas() As Boolean
        ' Repeats the prompt until a password passes every check and is saved, or the user enters
        ' nothing, which returns False. Any runtime error also returns False.
        Dim Res As Boolean = False
        Dim FCX, FCY As Integer
        '_____________________________________
        On Error GoTo L3
        FCX = f_000_Main.FCX
        FCY = f_000_Main.FCY
        '.............................................
        Dim PM As String = "-"
        Dim Mess As String = ""
        Mess = "@Здравствуйте !" & ControlChars.CrLf & "Введите Ваш пароль. Длина не менее 6 знаков"
        MsgEx(Mess, enmMsgTypes.mWarning, FCX, FCY, PM, enmColorTheme.Metalic)
        Dim Msg As String = "Новый пароль"
        Do
' GoTo L1 restarts the prompt without leaving the Do loop.
L1:
            Dim DefText As String = ""
            Mess = InputBoxEx(Msg, "", "Ok", FCX, FCY, 420, enmColorTheme.Metalic, "", 16, 16, DefText, "", 15, System.Drawing.ContentAlignment.MiddleLeft,
                              "", "", 0, 0, True, False, True, False, False)
            If Mess.Length = 0 Then Exit Do
            If Mess = UserPass Then
                MsgEx("@Новый пароль не должен совпадать с текущим !", enmMsgTypes.mWarning, FCX, FCY, PM, enmColorTheme.Metalic)
                GoTo L1
            End If
            If Mess.Length < 6 Then
                MsgEx("@Пароль короче 6 знаков !", enmMsgTypes.mWarning, FCX, FCY, PM, enmColorTheme.Metalic)
                GoTo L1
            End If
            '_____________Проверка пароля на отдельные символы______________
            Dim Pr As String
            Dim okz, okm, okb As Boolean
            Pr = ""
            okz = False : okm = False : okb = False
            ' Each character is looked up in _Zag, _Min and _Bukv. The password must contain at
            ' least one character from each, or the prompt repeats.
            For i As Integer = 1 To Mess.Length
                Pr = Mid(Mess, i, 1)
                If InStr(_Zag, Pr) > 0 Then okz = True
                If InStr(_Min, Pr) > 0 Then okm = True
                If InStr(_Bukv, Pr) > 0 Then okb = True
            Next
            If okz = False Then GoTo L2
            If okm = False Then GoTo L2
            If okb = False Then GoTo L2
            GoTo L4
L2:
            MsgEx("@Рекомендуется включать в пароль заглавные, строчные латинские буквы и цифры !", _
                  enmMsgTypes.mWarning, FCX, FCY, PM, enmColorTheme.Metalic)
            GoTo L1
L4:
            Dim CPass As String = EnCryptor(Mess, CryptoKey)
            ' Only the encrypted text is stored, and Date_end is set from the server clock.
            sTmp = "UPDATE Users SET PASS='" & CPass & "',Date_end=GETDATE() WHERE ID=" & UserID.ToString
            ' A result of -1 or below counts as failure, and the loop asks again. On success,
            ' UserPass is updated before SaveRegData runs.
            If ExecuteNonQueryCommand(sTmp, FCX, FCY) > -1 Then
                UserPass = Mess
                Res = True
                SaveRegData()
                Exit Do
            End If
        Loop
L3:
        Return Res
    End Function

    Friend Function GetIpAddress() As String
        ' Tries three public services in turn, each only when the previous one gave nothing. With
        ' Resume Next, a failed download or a reply that IPAddress.Parse rejects leaves IP empty,
        ' so the next service is tried.
        Dim IP As String = ""
        Dim Web As Net.WebClient
        Web = New Net.WebClient
        On Error Resume Next
        IP = Web.DownloadString("https://api.ipify.org")
        If IP Is Nothing OrElse IP = "" Then
            IP = Net.IPAddress.Parse(System.Text.Encoding.ASCII.GetString(Web.DownloadData("http://whatismyip.akamai.com"))).ToString()
            If IP Is Nothing OrElse IP = "" Then
                IP = Web.DownloadString("http://automation.whatismyip.com/n09230945.asp")
                If IP Is Nothing OrElse IP = "" Then
                    IP = ""
                End If
            End If
        End If
        ' Any non-empty text is then accepted only when it splits into exactly four dot-separated
        ' parts. An IPv6 reply, which has no dots, therefore becomes "".
        If IP > "" Then
            Dim parts() As String = Split(IP, ".")
            If parts.Length <> 4 Then IP = ""
        End If
        On Error GoTo 0
        Return IP
    End Function

End Module
