' Builds modal pickers for authors, books and series, and reads stored login data. Each picker
' defines its grid columns on a new DGVEx, resets the shared LSTS configuration, fills in the LSTS
' parts it needs, then passes the grid, a DataTable and a screen position to ListerEx and returns
' what it gives back. The full author list and the series picker load and close their own table
' through OpenTable and CloseTable; the other pickers display a table the caller has already
' filled and leave it open. Any runtime error jumps to Err_, which reports it through ErrPrc and
' then leaves through Xit_ with the result assigned so far.
Imports System.Windows.Forms
Imports System.Drawing


Partial Module m_Common

#Region "   DataBase Routines"

#Region "Book Lookup"

    ''' <summary> Справка: Избира Автор </summary>
    Friend Function SelectAuthorFull(ByVal CX As Integer, ByVal CY As Integer, Optional ByVal Title As String = "Избор на автор", Optional ByRef ParentForm As RForm = Nothing)
        ' Res stays Nothing on a failed load or an error, so callers have to treat Nothing as "no
        ' selection".
        Dim Res As Object = Nothing : Dim DT As DataTable = Nothing
        On Error GoTo Err_

        ' The grid's columns are filled by name, and each of them also needs a column of the table at its
        ' position; the caller reads the name (1), the code (2) and the other spellings (4, 6, 8).
        sTmp = "SELECT FullName, ID, L, Name2, L FNames, Name3, L LNames, Name4, L LNamesMore FROM List_Authors"
        ' A failed load skips the grid entirely; Xit_ still calls CloseTable on the way out.
        If (OpenTable(DT, sTmp, 1, CX, CY) = False) Then GoTo Xit_
        Dim EX = New DGVEx
        EX.AllowUserToResizeColumns = False
        ' Only FullName is visible, at 500 wide; the other columns stay hidden so that the row
        ' ListerEx returns still carries them.
        Call DGV_AddColumn(EX, "", "FullName", True, 500)
        Call DGV_AddColumn(EX, cFirstNames, "ID", False)
        Call DGV_AddColumn(EX, "L", "L", False)
        Call DGV_AddColumn(EX, cSecondName, "Name2", False)
        Call DGV_AddColumn(EX, cLastName, "FNames", False)
        Call DGV_AddColumn(EX, cNameMore, "Name3", False)
        Call DGV_AddColumn(EX, cBooksCount, "LNames", False)
        Call DGV_AddColumn(EX, cEpigrafList, "Name4", False)
        Call DGV_AddColumn(EX, "", "LNamesMore", False)

        ' LSTS is module-level state that every picker here shares, so each picker resets it
        ' before assigning only the parts it uses.
        Call ClearLSTS()
        ' Uses SelectOnly mode with no Buttons part, unlike the "similar" pickers, which use
        ' SelectPlus with a button row.
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectOnly, 20, Title, , , , , , , , , True, enmColorTheme.Metalic, , , , , 15, 12)
        LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, "Шт: ", "")
        LSTS.FastFind = LSTS_FastFind()
        ' Res is whatever ListerEx returns; SelectSeria indexes the same kind of result by column
        ' position.
        Res = ListerEx(EX, DT, CX, CY, ParentForm)
' Err_ jumps back here, so CloseTable runs on every exit path, including after an error.
Xit_:   : CloseTable(DT) : Return Res
Err_:   : ErrPrc() : GoTo Xit_
    End Function

    ''' <summary>
    ''' DT is filled by the caller and is not closed here; Author appears only in the prompt text
    ''' and in the edit-button caption.
    ''' </summary>
    Friend Function SelectAuthorSimilar(ByRef DT As DataTable, ByVal Author As String, ByVal CX As Integer, ByVal CY As Integer, Optional ByVal Title As String = "Избор на автор", Optional ByRef ParentForm As RForm = Nothing)
        Dim Res As Object = Nothing
        On Error GoTo Err_

        Dim Prompt As String
        Prompt = "Изберете автор"
        Dim EX = New DGVEx
        EX.AllowUserToResizeColumns = False
        Call DGV_AddColumn(EX, cFullName, "-", True, 574)
        ' Status is shown centred at 90 wide and is the one column passed a sort mode.
        Call DGV_AddColumn(EX, cStatus, "-", True, 90, eDGV_ColType.Automatic, eDGV_Align.Center, , 0, 0, eDGV_SortMode.Sortable, 0)
        Call DGV_AddColumn(EX, cLanguage, "-", False)

        Call ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, Title, , , , , , cMerge, , , True, enmColorTheme.Metalic, , , , , 15, 12)
        LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, "Шт: ", "")
        LSTS.Prompt = LSTS_Prompt(70, "Изберете автор " & Author, 9, 9, Prompt, 25, 30)
        ' The caption near the end of the argument list puts the author's name into the edit
        ' button's label.
        LSTS.Buttons = LSTS_Buttons(, , True, cSelectAuthor, , , , cNewAuthor, True, cEditAuthor, , , , , , , , , , , True, cEditBook, , , , "Редактиране  на " & Author, , , , , , , , , , , , , , , , , , , , , , 6, 6)

        Res = ListerEx(EX, DT, CX, CY, ParentForm)
Xit_:   : Return Res
Err_:   : ErrPrc() : GoTo Xit_
    End Function

    ''' <summary>
    ''' Mirrors SelectAuthorSimilar for works: the title names the author, while the prompt and the
    ''' edit caption name the book.
    ''' </summary>
    Friend Function SelectBookSimilar(ByRef DT As DataTable, ByVal Author As String, ByVal Book As String, ByVal CX As Integer, ByVal CY As Integer, Optional ByRef ParentForm As RForm = Nothing)
        Dim Res As Object = Nothing
        On Error GoTo Err_

        Dim Prompt As String
        Prompt = "Изберете произведение"
        Dim EX = New DGVEx
        EX.AllowUserToResizeColumns = False
        Call DGV_AddColumn(EX, cName, "Name", True, 500)
        Call DGV_AddColumn(EX, cLang, "Lang", True, 250)
        Call DGV_AddColumn(EX, cYear, "Year", True, 60, eDGV_ColType.Automatic, eDGV_Align.Center)
        Call DGV_AddColumn(EX, cPagesCount, "PartNumber", True, 60, eDGV_ColType.Automatic, eDGV_Align.Center)
        Call DGV_AddColumn(EX, cXML, "Code", False)
        Call DGV_AddColumn(EX, cStatus, "BookID", True, 90, eDGV_ColType.Automatic, eDGV_Align.Center, , 0, 0, eDGV_SortMode.Sortable, 0)

        Call ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, "Избор на произведение за автор: " & Author, , , , , , cMerge, , , True, enmColorTheme.Metalic, , , , , 15, 12)
        LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, "Шт: ", "")
        LSTS.Buttons = LSTS_Buttons(, , True, cSelect, , , , cNew, True, cMerge, , , , , , , , , , , True, cEdit, , , , "Редактиране  на " & Book, , , , , , , , , , , , , , , , , , , , , , 6, 6)
        LSTS.Prompt = LSTS_Prompt(70, "Изберете произведение " & Book, 9, 9, Prompt, 25, 30)

        Res = ListerEx(EX, DT, CX, CY, ParentForm)
Xit_:   : Return Res
Err_:   : ErrPrc() : GoTo Xit_
    End Function

    ''' <summary>
    ''' A plain browse list with fast find and a counter but no Prompt or Buttons; Author changes
    ''' only the title, and the default empty value leaves just the title prefix.
    ''' </summary>
    Friend Function SelectBook(ByRef DT As DataTable, ByVal CX As Integer, ByVal CY As Integer, Optional ByVal Author As String = "", Optional ByRef ParentForm As RForm = Nothing)
        Dim Res As Object = Nothing
        On Error GoTo Err_

        Dim EX = New DGVEx
        EX.AllowUserToResizeColumns = False
        Call DGV_AddColumn(EX, cName, "Name", True, 500)
        Call DGV_AddColumn(EX, cLang, "Lang", True, 250)
        Call DGV_AddColumn(EX, cYear, "Year", True, 60, eDGV_ColType.Automatic, eDGV_Align.Center)
        Call DGV_AddColumn(EX, cPagesCount, "PartNumber", True, 60, eDGV_ColType.Automatic, eDGV_Align.Center)
        Call DGV_AddColumn(EX, cXML, "Code", False)

        Call ClearLSTS()
        LSTS.Settings = LSTS_Settings(, 20, "Избрани книги: " & Author)
        LSTS.FastFind = LSTS_FastFind()
        LSTS.Counter = LSTS_Counter()

        Res = ListerEx(EX, DT, CX, CY, ParentForm)
Xit_:   : Return Res
Err_:   : ErrPrc() : GoTo Xit_
    End Function

    ''' <summary>
    ''' Each row shows the author and series next to the work, while the Authors column stays hidden
    ''' but remains in the returned row.
    ''' </summary>
    Friend Function SelectBookForAuthor(ByRef DT As DataTable, ByVal CX As Integer, ByVal CY As Integer, Optional ByVal Title As String = "Избор на произведение", Optional ByRef ParentForm As RForm = Nothing)
        Dim Res As Object = Nothing
        On Error GoTo Err_

        Dim Prompt As String
        Prompt = "Въведете име на произведение"
        Dim EX = New DGVEx
        EX.AllowUserToResizeColumns = False
        Call DGV_AddColumn(EX, cYear, "AuthorName", True, 150)
        Call DGV_AddColumn(EX, cName, "Name", True, 300)
        Call DGV_AddColumn(EX, cLang, "SeriaName", True, 200)
        Call DGV_AddColumn(EX, cPagesCount, "PartNumber", True, 60, eDGV_ColType.Automatic, eDGV_Align.Right, , 0, 10)
        Call DGV_AddColumn(EX, cPubPlace, "Lang", True, 90, eDGV_ColType.Automatic, eDGV_Align.Center, , 0, 0, eDGV_SortMode.Sortable, 0)
        Call DGV_AddColumn(EX, cPubYear, "Code", True, 90, eDGV_ColType.Automatic, eDGV_Align.Right, , 5, 0)
        Call DGV_AddColumn(EX, cStatus, "Authors", False)
        Call ClearLSTS()
        LSTS.Settings = LSTS_Settings(, 20, Title)
        LSTS.Counter = LSTS_Counter()
        LSTS.FastFind = LSTS_FastFind()
        LSTS.Prompt = LSTS_Prompt(55, "Изберете произведение за \tаa\", 9, 9, Prompt, 25, 30)
        LSTS.Buttons = LSTS_Buttons(, , True, cSelectBook, , , , cNewBook, True, cEditBook, , , , , , , , , , , True, "", , , , , , , , , , , , , , , , , , , , , , , , , , 6, 6)

        Res = ListerEx(EX, DT, CX, CY, ParentForm)
Xit_:   : Return Res
Err_:   : ErrPrc() : GoTo Xit_
    End Function

#End Region

    ''' <summary> Справка: Избира Серия </summary>
    Friend Function SelectSeria(ByVal Lng As String, Optional ByVal CX As Integer = 0, Optional ByVal CY As Integer = 0, Optional ByRef ParentForm As RForm = Nothing) As String
        ' Sr starts empty, so a failed load, an empty list, no selection or an error all return
        ' "".
        Dim Res As Object = Nothing, DT As DataTable = Nothing, Sr As String = ""
        On Error GoTo Err_

        sTmp = "SELECT Serial FROM List_Serials"
        ' Without a language, every series is listed. Single quotes are doubled for the SQL
        ' literal, so O'Neil becomes 'O''Neil'.
        If (Lng <> "") Then sTmp &= " WHERE (Lng = '" & Lng.Replace("'", "''") & "')"
        sTmp &= " ORDER BY Serial"
        If (OpenTable(DT, sTmp, 1, CX, CY) = False) Then GoTo Xit_
        ' An empty result returns "" without showing the list at all.
        If (DT.Rows.Count = 0) Then GoTo Xit_

        Dim EX = New DGVEx
        ' NotSortable keeps the rows in the ORDER BY Serial order the query produced.
        Call DGV_AddColumn(EX, "Наименование", "Serial", True, 700, , , , , , eDGV_SortMode.NotSortable)

        Call ClearLSTS()
        LSTS.Settings = LSTS_Settings(, 20, "Избор на Серия")
        LSTS.FastFind = LSTS_FastFind()
        LSTS.Counter = LSTS_Counter()
        Res = ListerEx(EX, DT, CX, CY, ParentForm)

        If (Not Res Is Nothing) Then
            ' Index 1 is the first column, Serial, which matches the author picker, whose caller
            ' reads the name at 1.
            Sr = CStr(Res(1))
        End If
Xit_:   : CloseTable(DT) : Return Sr
Err_:   : ErrPrc() : GoTo Xit_
    End Function

    ''' <summary> Shows the error that sent a picker to its Err_ label. </summary>
    Private Sub ErrPrc()
        ' The error is reported under the fixed name "ErrPrc", so the report does not say which
        ' picker failed.
        EHandler("ErrPrc", 0, "", Err.Number, Err.Description, 0, 0, "", enmColorTheme.Metalic)
    End Sub

#End Region

#Region "Регистрационни данни"

    ''' <summary>
    ''' Loads the saved login into module fields. A stored flag of "1" means the name, password and
    ''' mail were saved encrypted and are decrypted with CryptoKey; the return value tells whether
    ''' that happened.
    ''' </summary>
    Private Function ReadRegData() As Boolean
        Dim crp As String = GetSetting(cReg, cFolder, cSaveLogin, "")
        If (crp = "1") Then Crypting = True Else Crypting = False
        ' Val turns a missing or empty ID into 0 and reads only the leading number, so "12abc"
        ' gives 12; the ID is never decrypted.
        UserID = CInt(Val(GetSetting(cReg, cFolder, cLoginID, "")))
        UserName = GetSetting(cReg, cFolder, cLogin, "")
        UserPass = GetSetting(cReg, cFolder, cPassword, "")
        UserMail = GetSetting(cReg, cFolder, cEMailReg, "")

        If (Crypting = True) Then
            UserName = DeCryptor(UserName, CryptoKey)
            UserPass = DeCryptor(UserPass, CryptoKey)
            UserMail = DeCryptor(UserMail, CryptoKey)
        End If

        ' A missing flag means nothing has been saved yet, so SaveRegData writes the current
        ' values once, which also stores a flag for later runs.
        If (crp = "") Then Call SaveRegData()
        Return Crypting
    End Function

#End Region

End Module
