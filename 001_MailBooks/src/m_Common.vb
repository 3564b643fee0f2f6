' Holds process-wide state for the application (the shared SQL Server connection, the logged-in
' user, working tables and datasets, configuration strings read from HiddenStrings) together with
' helper routines for SQL Server through SqlClient. OpenDataBase builds the connection string and
' opens the shared DB, which OpenTable, UpdateTable(Tbl, …) and the single-argument
' ExecuteNonQueryCommand then use implicitly, while the ForTrans routines take the connection and
' transaction explicitly. The transactional path is OpenTableForTrans, which fills a DataTable and
' hands back its adapter, then UpdateTable(DT, DA) on that same adapter, then CommitTransaction or
' RollbackTransaction, and finally CloseTransaction. GetTableNameFromSELECT pulls a bracketed
' table name out of a query, both to name tables and to build error texts. Failures are reported
' through return values and EHandler rather than by rethrowing.
Option Explicit On
Option Infer Off

Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Security.Cryptography

Partial Module m_Common

''' <summary>Флаг настроек разделителя чисел и дат выставленных в системе! Если ложь, то переформатируем в Инвариант...</summary>
Friend Culture As Globalization.CultureInfo

''' <summary>Короткий формат даты в системе</summary>
Friend ShortDateFormat As String = ""

Friend Langs As String = HiddenStrings.Langs
Friend Formats As String = HiddenStrings.Formats
Friend States As String = HiddenStrings.States
Friend CyrSmall As String = HiddenStrings.CyrSmall
Friend LatSmall As String = HiddenStrings.LatSmall


''' <summary>Логин на FTP</summary>
Friend UserNameSys As String = HiddenStrings.UserNameSys
''' <summary>Пароль на ФТП</summary>
Friend UserPassSys As String = HiddenStrings.UserPassSys
''' <summary>Пароль на ФТП на доступ до книг в общем доступе</summary>
Friend PassFTP As String = HiddenStrings.PassFTP
''' <summary>Пароль на ФТП на доступ до книг в бесплатном доступе</summary>
Friend FreePassFTP As String = HiddenStrings.FreePassFTP

Friend MB_Books As String = HiddenStrings.MB_Books
Friend MB_Messages As String = HiddenStrings.MB_Messages
Friend MB_Sys As String = HiddenStrings.MB_Sys
Friend MB_Updates As String = HiddenStrings.MB_Updates
Friend MB_Settings As String = HiddenStrings.MB_Settings
Friend MB_Delete As String = HiddenStrings.MB_Delete

Friend DelPass As String = HiddenStrings.DelPass

Friend ServerIP As String = HiddenStrings.ServerIP
''' <summary>
''' Evaluated once, when the module is initialized, so assigning ServerIP later does not change
''' SqlServer; OpenDataBase reads SqlServer, not ServerIP.
''' </summary>
Friend SqlServer As String = ServerIP & HiddenStrings.SqlServerSuffix
Friend UncPath As String = HiddenStrings.UncPath


Friend ServerMSG As String = ""
Friend ServerFTP As String = HiddenStrings.ServerFTP
Friend PassMSG As String = HiddenStrings.PassMSG


Friend CryptoKey As String = HiddenStrings.CryptoKey
Friend Crypting As Boolean = False


Friend ServerDateAndTime As String = ""
Friend ServerDaT As Date = Nothing

''' <summary>
''' Shared connection that is replaced by OpenDataBase and used implicitly by OpenTable,
''' UpdateTable(Tbl, …) and ExecuteNonQueryCommand(Query).
''' </summary>
Friend DB As SqlConnection = Nothing                    'База даних

Friend dtUsers As DataTable = Nothing
Friend DT_UserRights As DataTable = Nothing
Friend DT As DataTable = Nothing

Friend sTmp As String = ""
Friend WorkDate As String = ""

Friend UserID As Integer = 0
Friend UserName As String = ""                          'Ім'я корстувача, що працює в програмі
Friend UserPass As String = ""
Friend UserMail As String = ""
Friend RefillGrid As Boolean = False
Friend BooksDir As String = ""
Friend LogFile As String = ""
Friend UserType As eUserType = eUserType.User

Friend StartPath As String = ""

Friend PartCompName As String = ""

Friend DS As DataSet = Nothing
Friend DSB As DataSet = Nothing

Friend WorkMode As eModes = eModes.Add
Friend DT_Main As DataTable = Nothing

Friend DT_Full As DataTable = Nothing

Friend StopButtons As Boolean = True
Friend StopSYS As Boolean = True

Friend UserRights As String = ""

Friend MaxBookSize As Long = 0
Friend LinkMB As String = ""

Friend UpBooks As Boolean = True

Friend VSBWidth As Integer = 0

''' <summary>Закриває обєкт SqlClient.SqlTransaction.</summary>
Friend Sub CloseTransaction(ByRef T As SqlClient.SqlTransaction)
    ' Errors from Dispose are swallowed, and the caller's variable is set to Nothing through
    ' ByRef; disposing a transaction that was neither committed nor rolled back rolls it back.
    On Error Resume Next
    If Not T Is Nothing Then
        T.Dispose()
        T = Nothing
    End If
    On Error GoTo 0
End Sub

''' <summary>Комітить транзакцію. True якщо вдалось, або False при помилці.</summary>
Friend Function CommitTransaction(ByRef T As SqlClient.SqlTransaction)
    ' With Resume Next, an exception thrown by Commit (for example on a transaction that has
    ' already finished) is not raised; it leaves Err.Number nonzero, and the function turns that
    ' into False.
    On Error Resume Next
    If T Is Nothing Then : Return False : End If
    T.Commit()
    If Err.Number = 0 Then : Return True
    Else : Return False
    End If
    On Error GoTo 0
End Function

''' <summary>Роллбекає транзакцію. True якщо вдалось, або False при помилці.</summary>
Friend Function RollbackTransaction(ByRef T As SqlClient.SqlTransaction)
    ' Same pattern as CommitTransaction: a Nothing transaction or any exception from Rollback
    ' gives False.
    On Error Resume Next
    If T Is Nothing Then : Return False : End If
    T.Rollback()
    If Err.Number = 0 Then : Return True
    Else : Return False
    End If
    On Error GoTo 0
End Function

''' <summary>Отримує з рядка типу SELECT * FROM ... ім'я таблиці в середині квадратних дужок.
''' Повертає "" при помилці.</summary>
Friend Function GetTableNameFromSELECT(ByVal Source As String, Optional ByVal ExcludeBrackets As Boolean = False) As String
    Dim TblName As String = ""
    ' A source with no space at all is taken to be a bare table name, e.g. "Books" gives
    ' "[Books]", while "[Books]" is returned unchanged.
    Dim StartIndex As Integer = InStr(1, Source, " ", vbTextCompare)
    Dim FinishIndex As Integer
    If StartIndex = 0 Then
        TblName = Source
        If Left$(TblName, 1) <> "[" Then
            TblName = "[" & TblName & "]"
        End If
        If ExcludeBrackets Then : TblName = RemoveBrackets(TblName) : End If
        Return TblName
    End If

    ' First strategy: a case-insensitive search for the key text, skipping 6 characters past the
    ' match start, then reading up to the next space or to the end of the string.
    StartIndex = InStr(1, Source, HiddenStrings.TableKeyText, vbTextCompare)
    If StartIndex > 0 Then
        StartIndex = StartIndex + 6
        FinishIndex = InStr(StartIndex, Source, " ", vbTextCompare)
        ' When no space follows the name, FinishIndex is placed one past the last character so
        ' that Mid$ takes the rest of the string.
        If FinishIndex = 0 Then : FinishIndex = Source.Length + 1 : End If
        If FinishIndex > 0 Then
            TblName = Mid$(Source, StartIndex, FinishIndex - StartIndex)
            ' Only the part after the last dot is kept, so "dbo.Books" gives "[Books]" and
            ' "[dbo].[Books]" gives "[Books]".
            StartIndex = InStrRev(TblName, ".", -1, vbTextCompare)
            If StartIndex > 0 Then : TblName = Mid$(TblName, StartIndex + 1) : End If
            TblName = Trim$(TblName)
            If Left$(TblName, 1) <> "[" Then
                TblName = "[" & TblName & "]"
            End If
            If ExcludeBrackets Then : TblName = RemoveBrackets(TblName) : End If
        End If
    Else
        ' Second strategy: a binary search for the upper-case key in an upper-cased copy, with a
        ' 7-character skip; the name itself is still cut from the original Source, so its case is
        ' kept.
        Dim S As String = Source.ToUpper
        StartIndex = InStr(1, S, HiddenStrings.TableKeyUpper, vbBinaryCompare)
        If StartIndex > 0 Then
            StartIndex = StartIndex + 7
            FinishIndex = InStr(StartIndex, Source, " ", vbBinaryCompare)
            If FinishIndex = 0 Then : FinishIndex = Source.Length + 1 : End If
            If FinishIndex > 0 Then
                TblName = Mid$(Source, StartIndex, FinishIndex - StartIndex)
                StartIndex = InStrRev(TblName, ".", -1, vbBinaryCompare)
                If StartIndex > 0 Then : TblName = Mid$(TblName, StartIndex + 1) : End If
                TblName = Trim$(TblName)
                If Left$(TblName, 1) <> "[" Then
                    TblName = "[" & TblName & "]"
                End If
                If ExcludeBrackets Then : TblName = RemoveBrackets(TblName) : End If
            End If
        Else
            ' Last resort: the text inside the first "[" … "]" pair, e.g. "UPDATE [Books] SET …"
            ' gives "[Books]"; if there is no key and no bracket, the result stays "".
            StartIndex = InStr(1, Source, "[", vbTextCompare)
            If StartIndex > 0 Then
                StartIndex = StartIndex + 1
                FinishIndex = InStr(StartIndex, Source, "]", vbBinaryCompare)
                If FinishIndex > 0 Then
                    TblName = Mid$(Source, StartIndex, FinishIndex - StartIndex)
                    StartIndex = InStrRev(TblName, ".", -1, vbBinaryCompare)
                    If StartIndex > 0 Then : TblName = Mid$(TblName, StartIndex + 1) : End If
                    TblName = Trim$(TblName)
                    If Left$(TblName, 1) <> "[" Then
                        TblName = "[" & TblName & "]"
                    End If
                    If ExcludeBrackets Then : TblName = RemoveBrackets(TblName) : End If
                End If
            End If
        End If
    End If
    Return TblName
End Function

''' <summary>RemoveBrackets</summary>
Friend Function RemoveBrackets(ByVal TableName As String) As String
    ' Assumes the name ends with "]": it drops the first and the last character only when the
    ' first one is "[", e.g. "[Books]" gives "Books", and leaves "Books" as it is.
    If Left$(TableName, 1) = "[" Then
        TableName = Mid$(TableName, 2, TableName.Length - 2)
    End If
    Return TableName
End Function

#Region " --------------  Робота з Базою Даних  ------------- "
''' <summary>Відкриває Базу Даних</summary>
Friend Function OpenDataBase(Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Boolean
    Dim Res As Boolean = False
    Dim ConnectStr As String = ""
    ' The connection string is assembled from the HiddenStrings pieces with the server, the UNC
    ' path and the system login inserted between them.
    ConnectStr = HiddenStrings.ConnStr1 & SqlServer & HiddenStrings.ConnStr2 & UncPath & HiddenStrings.ConnStr3 & UserNameSys & HiddenStrings.ConnStr4 & UserPassSys & HiddenStrings.ConnStr5
    Try
        ' Closes and disposes any previous shared connection before the new one is assigned, so a
        ' repeated call reopens rather than stacking connections.
        CloseDataBase(DB)
        DB = New SqlConnection(ConnectStr)
        ' Pools are cleared before Open so that the new connection gets a fresh physical
        ' connection rather than a pooled one.
        SqlClient.SqlConnection.ClearAllPools()
        GC.Collect() : GC.WaitForPendingFinalizers()
        DB.Open()
        '[20140718]
        Res = True
    Catch ex As Exception
        ' On failure the function returns False and the error is shown positioned by CX and CY; DB
        ' still holds the connection that failed to open.
        PlsDisable()
        EHandler(HiddenStrings.OpenDbErrProc, 0, HiddenStrings.OpenDbErrMsg, Err.Number, ex.Message, CX, CY, HiddenStrings.OpenDbErrHint, enmColorTheme.Metalic)
    End Try
    Return Res
End Function

''' <summary>Закриває Базу Даних</summary>
Friend Sub CloseDataBase(ByRef DB As SqlConnection)
    On Error Resume Next
    If Not DB Is Nothing Then
        If DB.State <> ConnectionState.Closed Then
            DB.Close()
            SqlClient.SqlConnection.ClearAllPools()
        End If
        DB.Dispose()
        GC.Collect() : GC.WaitForPendingFinalizers()
    End If
    On Error GoTo 0
End Sub

''' <summary>
''' Fills a new DataTable from Query over the shared DB, optionally inside transaction T. An empty
''' query returns False without touching Tbl; otherwise the old table is disposed and the caller's
''' variable is replaced through ByRef.
''' </summary>
Friend Function OpenTable(ByRef Tbl As DataTable, ByVal Query As String, _
                   Optional ByVal ShowErrMsg As e_ShowMsg = e_ShowMsg.No, Optional ByVal CX_Me As Object = 0, Optional ByVal CY As Integer = 0, _
                   Optional ByVal T As SqlTransaction = Nothing) As Boolean
    Dim DA As SqlDataAdapter = Nothing
    Dim Res As Boolean = False
    If Query.Length = 0 Then : Return Res : End If
    Try
        DA = New SqlDataAdapter(Query, DB)
        ' SqlClient rejects a command on a connection that has a pending local transaction unless
        ' the command carries that transaction, so T must be passed whenever one is open.
        If T Is Nothing = False Then : DA.SelectCommand.Transaction = T : End If
        CloseTable(Tbl)
        Tbl = New DataTable
        DA.Fill(Tbl)
        With Tbl
            Res = True
        End With
    Catch ex As Exception
        ' ShowErrMsg is tested as a number, so any nonzero value shows the message.
        If ShowErrMsg Then
            EHandler(HiddenStrings.OpenTableErrProc, 0, HiddenStrings.OpenTableErrMsg, Err.Number, ex.Message, 0, 0, "", enmColorTheme.Metalic)
        End If
    Finally
        If DA Is Nothing = False Then : DA.Dispose() : End If
    End Try
    Return Res
End Function

''' <summary>Відкриває вказану таблицю та складає в Тейбл. True, якщо успішно.</summary>
Friend Function OpenTable(ByRef DS As DataSet, ByVal Query As String, _
                   ByVal TableName As String, Optional ByVal ShowErrMsg As e_ShowMsg = e_ShowMsg.No, Optional ByVal CX_Me As Object = 0, Optional ByVal CY As Integer = 0, _
                   Optional ByVal T As SqlTransaction = Nothing) As Boolean
    Dim DA As SqlDataAdapter = Nothing
    Dim Res As Boolean = False
    If Query.Length = 0 Then : Return Res : End If
    Try
        DA = New SqlDataAdapter(Query, DB)
        If T Is Nothing = False Then : DA.SelectCommand.Transaction = T : End If
        DA.Fill(DS, TableName)
        Res = True
    Catch ex As Exception
        If ShowErrMsg Then : EHandler(HiddenStrings.OpenTableDsErrProc, 0, HiddenStrings.OpenTableDsErrMsg, Err.Number, ex.Message, 0, 0, "", enmColorTheme.Metalic) : End If
    Finally
        If DA Is Nothing = False Then : DA.Dispose() : End If
    End Try
    Return Res
End Function


''' <summary>Відкриває вказану таблицю або виконує SELECT-запит та складає в Тейбл. 
''' Аналогічно OpenTable(), тільки з можливістю трансакції. True, якщо успішно.</summary>
''' <param name="CheckRecords">Якщо це True, то додатково перевіряємо чи запит видає хоч один запис.</param>
Public Function OpenTableForTrans(ByRef DB As SqlConnection, ByRef DT As DataTable, ByVal TblNameOrQuery As String, _
    ByRef DA As SqlDataAdapter, _
    ByRef Trans As SqlTransaction, _
    Optional ByVal ShowErrMsg As e_ShowMsg = e_ShowMsg.No, Optional ByVal CX_Me As Object = 0, Optional ByVal CY As Integer = 0, _
    Optional ByRef CheckRecords As Boolean = False) As Boolean

    Dim Res As Boolean = False
    Dim TN As String = ""
    ' A single word is taken to be a table name, e.g. "Books" becomes TN "[Books]" with a
    ' whole-table select built from HiddenStrings.SelectAllFrom; anything with a space is treated
    ' as a query and its name is extracted.
    If TblNameOrQuery.IndexOf(" ") = -1 Then
        TN = "[" & TblNameOrQuery.Trim & "]"
        TblNameOrQuery = HiddenStrings.SelectAllFrom & TN
    Else
        TN = GetTableNameFromSELECT(TblNameOrQuery, False)
    End If

    ' Without a table name the function fails before touching DB; the message appears only when
    ' ShowErrMsg is exactly Yes.
    If TN.Length = 0 Then : If ShowErrMsg = e_ShowMsg.Yes Then : MsgEx(HiddenStrings.TransNoTableMsg, m_Messages.enmMsgTypes.mError, CX_Me, CY, "", enmColorTheme.Metalic) : End If : Return False : End If
    Try
        ' DA is handed back through ByRef so that the caller can pass it to UpdateTable(DT, DA),
        ' which builds its insert, update and delete commands from this select.
        DA = New SqlDataAdapter(TblNameOrQuery, DB)
        DA.ContinueUpdateOnError = False
        DA.SelectCommand.Transaction = Trans
        CloseTable(DT) : DT = New DataTable
        ' A new DataTable has an empty name, so the table always takes the bracketed name, e.g.
        ' "[Books]"; UpdateTable(Tbl) can later rebuild a select from it as is, because the name
        ' ends with "]".
        If DT.TableName = "" Then : DT.TableName = TN : End If
        DA.Fill(DT)
        ' With CheckRecords, an empty result returns False even though DT was filled, which lets
        ' callers use this as an existence test.
        If CheckRecords Then
            If DT.Rows.Count > 0 Then
                Res = True
            End If
        Else
            Res = True
        End If
    Catch ex As Exception
        If ShowErrMsg Then : EHandler(HiddenStrings.OpenTransErrProc, 0, HiddenStrings.OpenTransErrMsg & TN & ".", Err.Number, ex.Message, 0, 0, "", enmColorTheme.Metalic) : End If
    End Try

    Return Res
End Function

''' <summary>Оновлює у таблиці подані в неї зміни. True, якщо успішно.
''' Потребує правильну команду Select у властивості Tbl.TableName.
''' Для роботи з трансакцією слід передати в команду FillQuery запит, 
''' в той час як Tbl.TableName потребуватиме ім'я таблиці.
''' FillQuery може бути задано безпосередньо запитом типу SELECT * FROM ... 
''' без вказування умов WHERE.</summary>
Friend Function UpdateTable(ByRef Tbl As DataTable, Optional ByVal FillQuery As String = "", _
                            Optional ByVal ShowErrMsg As e_ShowMsg = e_ShowMsg.No, _
                            Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0, _
                            Optional ByVal T As SqlTransaction = Nothing) As Boolean

    Dim cmdBuilder As SqlCommandBuilder
    Dim DA As SqlDataAdapter = Nothing
    cmdBuilder = Nothing
    Dim Res As Boolean = False
    Try
        ' With no FillQuery, the select is rebuilt from Tbl.TableName, e.g. "Books" and "[Books]"
        ' both end up as the prefix followed by "[Books]"; an unnamed table cannot be saved and
        ' returns False.
        If FillQuery.Length = 0 Then
            If Tbl.TableName.Length = 0 Then
                If ShowErrMsg = e_ShowMsg.Yes Then : EHandler(HiddenStrings.UpdateErrProc, 0, HiddenStrings.UpdateNoTableMsg, 0, "", CX, CY, "", enmColorTheme.Metalic) : End If
                Return False
            End If
            FillQuery = HiddenStrings.UpdateSelectAll
            If Tbl.TableName.EndsWith("]") Then
                FillQuery = FillQuery & Tbl.TableName
            Else
                FillQuery = FillQuery & "[" & Tbl.TableName & "]"
            End If
        End If

        DA = New SqlDataAdapter(FillQuery, DB)
        If T Is Nothing = False Then : DA.SelectCommand.Transaction = T : End If
        ' The command builder derives INSERT, UPDATE and DELETE from the select's schema, so the
        ' selected columns need a primary key or unique column for updates and deletes to be
        ' generated.
        cmdBuilder = New SqlCommandBuilder(DA)
        ' OverwriteChanges makes the generated WHERE clauses match on the key only, so rows are
        ' written without checking whether they were changed since they were read.
        cmdBuilder.ConflictOption = ConflictOption.OverwriteChanges
        ' Only the GetChanges copy is sent, so Tbl's own rows keep their Added, Modified or
        ' Deleted state after success and would be sent again by a repeated call; with no changes,
        ' True is returned without a round trip.
        If Not Tbl.GetChanges Is Nothing Then : DA.Update(Tbl.GetChanges) : End If
        Res = True
    Catch ex As Exception
        If ShowErrMsg Then : EHandler(HiddenStrings.UpdateErrProc2, 0, HiddenStrings.UpdateErrMsg & Tbl.TableName & ".", Err.Number, ex.Message, CX, CY, "", enmColorTheme.Metalic) : End If
    Finally
        If cmdBuilder Is Nothing = False Then : cmdBuilder.Dispose() : End If
        If DA Is Nothing = False Then : DA.Dispose() : End If
    End Try
    Return Res
End Function

''' <summary>Оновлює у таблиці подані в неї зміни. True, якщо успішно.
''' Потребує правильно сформований DataAdapter(). Предназначена для робити з транзакцією.</summary>
Public Function UpdateTable(ByRef DT As DataTable, ByRef DA As SqlDataAdapter, _
                            Optional ByVal ShowErrMsg As e_ShowMsg = e_ShowMsg.No, _
                            Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Boolean
    Dim CB As SqlCommandBuilder = Nothing
    Dim Res As Boolean = False
    Try
        CB = New SqlCommandBuilder(DA)
        CB.ConflictOption = ConflictOption.OverwriteChanges
        ' The three commands are generated up front, so a select that cannot support them fails
        ' inside this Try before any row is written.
        CB.GetDeleteCommand() : CB.GetUpdateCommand() : CB.GetInsertCommand()
        ' Unlike the other overload, DT itself is updated, so after success its rows are accepted
        ' and no longer show as changes.
        DA.Update(DT)
        Res = True
    Catch ex As Exception
        If ShowErrMsg Then : EHandler(HiddenStrings.UpdateDaErrProc, 0, HiddenStrings.UpdateDaErrMsg & DT.TableName & ".", Err.Number, ex.Message, CX, CY, "", enmColorTheme.Metalic) : End If
    Finally
        CB.Dispose()
    End Try
    Return Res
End Function

''' <summary>Закриває обєкт DataTable.</summary>
Friend Sub CloseTable(ByRef Tbl As DataTable)
    ' Disposal errors are ignored, and the caller's variable is always set to Nothing, even when
    ' it already was.
    On Error Resume Next
    If Not Tbl Is Nothing Then
        Tbl.Dispose()
    End If
    Tbl = Nothing
    On Error GoTo 0
End Sub

''' <summary>Закриває обєкт DataSet.</summary>
Friend Sub CloseDataSet(ByRef DS As DataSet)
    ' Same pattern as CloseTable, applied to a DataSet.
    On Error Resume Next
    If Not DS Is Nothing Then
        DS.Dispose()
    End If
    DS = Nothing
    On Error GoTo 0
End Sub

''' <summary>
''' Sets DT.PrimaryKey from comma-separated column names, which must match exactly because Split
''' does not trim, and puts sSortCols (e.g. "Name ASC") on DefaultView only. Returns False when both
''' strings are empty or when any step fails, because the error jump lands at the end without
''' setting a result.
''' </summary>
Friend Function SetPrimaryKeyAndSort(ByRef DT As DataTable, _
                        Optional ByVal sPrimaryKeyCols As String = "", _
                        Optional ByVal sSortCols As String = "") As Boolean
    On Error GoTo Er
    If sPrimaryKeyCols.Length > 0 Then
        Dim Cols() As String = Split(sPrimaryKeyCols, ",")
        If Cols.Length = 0 Then : Exit Function : End If
        Dim X As Integer = Cols.Length - 1
        Dim PK(X) As DataColumn
        For Cnt As Integer = 0 To X
            PK(Cnt) = DT.Columns(Cols(Cnt))
        Next
        DT.PrimaryKey = PK
    End If
    If sSortCols.Length > 0 Then
        DT.DefaultView.Sort = sSortCols
    Else
        If sPrimaryKeyCols.Length = 0 Then : Exit Function : End If
    End If
    Return True
Er:
End Function

''' <summary>
''' Makes the column number new local rows 1, 2, 3 …; a missing column or any other error jumps to
''' Er, and the function returns False.
''' </summary>
Friend Function SetAutoIncrementColumn(ByRef DT As DataTable, ByVal ColName As String) As Boolean
    On Error GoTo Er
    Dim Col As DataColumn = DT.Columns(ColName)
    Col.AutoIncrement = True
    Col.AutoIncrementSeed = 1
    Col.AutoIncrementStep = 1
    Col = Nothing
    Return True
Er:
End Function

''' <summary>Виконує не-Ресультсет запит з Базою Даних DB.
''' Повертає -1 при помилці, 0 при успіху, або кількість змінених записів.</summary>
Friend Function ExecuteNonQueryCommand(ByVal Query As String, Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer
    Dim Cmd As SqlCommand
    ' -1 stays as the result when execution throws; the Catch is empty, so this overload never
    ' shows a message.
    Dim Res As Integer = -1
    Cmd = Nothing
    Try
        Cmd = New SqlCommand(Query, DB)
        Res = Cmd.ExecuteNonQuery  'Кількість змінених записів
        ' Queries whose first four upper-cased characters match one of the seven prefixes report 0
        ' instead of the count; this matters because ExecuteNonQuery returns -1 for statements
        ' other than UPDATE, INSERT and DELETE, the same value this method uses for failure.
        Select Case Left$(Query, 4).ToUpper
            Case HiddenStrings.NoCountCmd1, HiddenStrings.NoCountCmd2, HiddenStrings.NoCountCmd3, HiddenStrings.NoCountCmd4, HiddenStrings.NoCountCmd5, HiddenStrings.NoCountCmd6, HiddenStrings.NoCountCmd7
                Res = 0
        End Select
    Catch ex As Exception
    Finally
        Cmd.Dispose()
    End Try
    Return Res
End Function

''' <summary>Проводить процедуру видалення записів.
''' Повертає результат ExecuteNonQueryCommand.</summary>
Friend Function DeleteRecords(ByVal DelQuery As String, _
                Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer

    ' A single word is treated as a table to empty: the name is appended to the HiddenStrings
    ' delete prefix and followed by "]"; the result follows ExecuteNonQueryCommand, with -1 on
    ' failure.
    If DelQuery.IndexOf(" ") = -1 Then
        DelQuery = HiddenStrings.DeleteFrom & DelQuery.Trim & "]"
    End If
    Dim Res As Integer = ExecuteNonQueryCommand(DelQuery, CX, CY)
    Return Res
End Function

''' <summary>Проводить процедуру видалення записів у трансакції.
''' Повертає результат ExecuteNonQueryCommandForTrans.</summary>
Friend Function DeleteRecordsForTrans(ByRef DB As SqlConnection, _
                                      ByVal DelQuery As String, _
                                      ByRef Trans As SqlTransaction, _
                                      Optional ByVal ErrMsg As String = "-", Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer
    ' Same as DeleteRecords but inside Trans; since the transactional executor does no prefix
    ' substitution, the result is the raw affected-row count or -1.
    If DelQuery.IndexOf(" ") = -1 Then
        DelQuery = HiddenStrings.DeleteFromTrans & DelQuery.Trim & "]"
    End If
    Dim Res As Integer = ExecuteNonQueryCommandForTrans(DB, DelQuery, Trans, ErrMsg, CX, CY)
    Return Res
End Function

''' <summary>Виконує не-Ресультсет запит з Базою Даних DB.
''' Повертає -1 при помилці, 0 при успіху, або кількість змінених записів.
''' ErrMsg може вручну задаватись, або бути "" для автоматичного найменування,
''' або "-" для пригнічення виведення повідомлення.</summary>
Friend Function ExecuteNonQueryCommand(ByRef DB As SqlConnection, ByVal Query As String, _
                Optional ByVal ErrMsg As String = "-", Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer

    Dim Cmd As SqlCommand
    Dim Res As Integer = -1
    Cmd = Nothing
    Try
        Cmd = New SqlCommand(Query, DB)
        Res = Cmd.ExecuteNonQuery  'Кількість змінених записів
        Select Case Left$(Query, 4).ToUpper
            Case HiddenStrings.DbNoCountCmd1, HiddenStrings.DbNoCountCmd2, HiddenStrings.DbNoCountCmd3, HiddenStrings.DbNoCountCmd4, HiddenStrings.DbNoCountCmd5, HiddenStrings.DbNoCountCmd6, HiddenStrings.DbNoCountCmd7
                Res = 0
        End Select
    Catch ex As Exception
        If ErrMsg <> "-" Then
            If ErrMsg = "" Then
                ' The automatic message names the table found in the query; when none is found it
                ' shows the query in parentheses, cut to its first 50 characters plus a marker
                ' when it is longer, e.g. for an 80-character query.
                Dim T As String = GetTableNameFromSELECT(Query, False)
                ErrMsg = HiddenStrings.ExecErrMsg
                If T = "" Then
                    If Query.Length > 50 Then : T = "(" & Left$(Query, 50) & HiddenStrings.ExecErrCut
                    Else : T = "(" & Query & ")"
                    End If
                End If
                ErrMsg = ErrMsg & HiddenStrings.ExecErrTable & T
            End If
            EHandler(HiddenStrings.ExecErrProc, 0, ErrMsg, Err.Number, ex.Message, CX, CY, HiddenStrings.ExecErrHint, enmColorTheme.Metalic)
        End If
    Finally
        Cmd.Dispose()
    End Try
    Return Res
End Function

''' <summary>Метод, аналогічний ExecuteNonQueryCommand, але трансакційний.
''' Повертає -1 при помилці, або кількість змінених записів.
''' ErrMsg = "-" блокує виведення повідомлення про помилку.</summary>
Public Function ExecuteNonQueryCommandForTrans(ByRef DB As SqlConnection, _
                ByVal Query As String, _
                ByRef Trans As SqlTransaction, _
                Optional ByVal ErrMsg As String = "-", Optional ByVal CX As Object = Nothing, Optional ByVal CY As Integer = 0) As Integer

    Dim Cmd As SqlCommand
    Dim Res As Integer = -1
    Cmd = Nothing
    Try
        Cmd = New SqlCommand(Query, DB)
        ' The command must carry Trans because the connection has a pending transaction; without
        ' it SqlClient refuses to execute.
        Cmd.Transaction = Trans
        ' No prefix substitution happens here, so statements for which ExecuteNonQuery reports -1
        ' cannot be told apart from failures by the result alone.
        Res = Cmd.ExecuteNonQuery  'Кількість змінених записів
    Catch ex As Exception
        If ErrMsg <> "-" Then
            If ErrMsg = "" Then
                Dim T As String = GetTableNameFromSELECT(Query, False)
                ErrMsg = HiddenStrings.TransExecErrMsg
                If T = "" Then
                    If Query.Length > 50 Then : T = "(" & Left$(Query, 50) & HiddenStrings.TransExecErrCut
                    Else : T = "(" & Query & ")"
                    End If
                End If
                ErrMsg = ErrMsg & HiddenStrings.TransExecErrTable & T
            End If
            EHandler(HiddenStrings.TransExecErrProc, 0, ErrMsg, Err.Number, ex.Message, CX, CY, HiddenStrings.TransExecErrHint, enmColorTheme.Metalic)
        End If
    Finally
        Cmd.Dispose()
    End Try
    Return Res
End Function

#End Region 'Робота з Базою Даних
End Module
