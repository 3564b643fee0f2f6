Partial Public Class f_000_Main
    Inherits RForm

    ' The procedures the other pieces of the form call. Where a written procedure already does the job
    ' it is called: the level history (ReadListBooks), the search (Find), the table load (LoadTables),
    ' the editor (AskForFindBook), the language and format lists (FillLanguagesListTo/FillFormatsListTo).

#Region "Lists"
    ''' <summary>
    ''' Shows the chosen list in the grid. The tables are read first when they are not loaded yet or
    ''' Reload asks for it; Filter None clears the search boxes.
    ''' </summary>
    Private Sub SetDataGrid(ByVal List As enmDG_Lists, ByVal Filter As enmListFilters, ByVal Reload As Boolean)
        If Reload OrElse DT_Main Is Nothing OrElse DT_Full Is Nothing Then
            PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
            LoadTables(enmStepsTable.Both)
            PlsDisable()
        End If
        If Filter = enmListFilters.None Then
            txtFind.Text = ""
            txtFormat.Text = ""
            txtLang.Text = ""
        End If
        ' Checking a list's option shows it (its CheckedChanged handler); one already checked is shown again here.
        Select Case List
            Case enmDG_Lists.FullList
                If optFullList.Checked Then Refresh_Grid(enmRefreshType.FullList, enmChangeLevels.None, False)
                optFullList.Checked = True
            Case enmDG_Lists.MyList
                If optMyList.Checked Then Refresh_Grid(enmRefreshType.MyList, enmChangeLevels.None, False)
                optMyList.Checked = True
            Case Else
                If optMainList.Checked Then Refresh_Grid(enmRefreshType.MainList, enmChangeLevels.None, False)
                optMainList.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Shows a list (RefreshType, None keeps the current one) at a level of the history (ChangeLevel):
    ''' the level history is kept by ReadListBooks, which takes the same three arguments. A list shown
    ''' from its start is a first entry (btnBack shows it again); a search in it adds a level.
    ''' </summary>
    Private Sub Refresh_Grid(ByVal RefreshType As enmRefreshType, ByVal ChangeLevel As enmChangeLevels, ByVal SetUserFilter As Boolean)
        If _tblBooksForView Is Nothing Then NewLevelsTable()
        If RefreshType <> enmRefreshType.None Then Enm_RefreshType = RefreshType
        If ChangeLevel = enmChangeLevels.None Then FirstOpening = (RefreshType <> enmRefreshType.None)
        ReadListBooks(CType(RefreshType, eTypeList), CType(ChangeLevel, eTypeBookList), SetUserFilter)
    End Sub

    ''' <summary>
    ''' Searches the current list again with the search boxes (eSortBy/eSortDir None keep the order the
    ''' list has); Reload reads the tables from the database first.
    ''' </summary>
    Private Sub LoadBooks(ByVal SortBy As eSortBy, ByVal SortDir As eSortDir, ByVal Reload As Boolean)
        If Reload Then LoadTables(enmStepsTable.Both)
        Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
    End Sub

    ''' <summary>
    ''' Reads the list ReadListBooks has chosen into the grid: the entries of one book (0 for all), the row
    ''' to select and the first row shown (-1 for none). These are Find's own arguments. The view decides
    ''' the table Find searches: the main list's titles, or the users' entries (also for an owner search
    ''' in the main list); the chosen list decides the language list.
    ''' </summary>
    Private Sub SET_BooksNeedRead(ByVal OwnerListID As Integer, ByVal RowCur As Integer, ByVal RowScroll As Integer)
        NewListType = _TypeNewList
        FindListType = _TypeList
        Enm_MainView = _TypeNewList
        MarkOwnBooks()
        Find(OwnerListID, RowCur, RowScroll)
    End Sub

    ''' <summary>
    ''' The own-book column (Own) for the signed-in user: a main-list book he has an entry of is g_04_There,
    ''' another g_03_No (a click adds it to his library); in the users' lists his own entries are g_03_No
    ''' (a click takes them out), the others' g_04_There.
    ''' </summary>
    Private Sub MarkOwnBooks()
        On Error Resume Next
        Dim Mine As New List(Of Integer)
        For Each R As DataRow In DT_Full.Rows
            If R.RowState <> DataRowState.Deleted Then
                If CInt(R(g_027)) = UserID Then Mine.Add(CInt(R(g_00b)))
                R(ᜁ.bch) = IIf(CInt(R(g_027)) = UserID, g_03_No, g_04_There)
            End If
        Next
        For Each R As DataRow In DT_Main.Rows
            If R.RowState <> DataRowState.Deleted Then R(ᜁ.bah) = IIf(Mine.Contains(CInt(R(g_00b))), g_04_There, g_03_No)
        Next
        On Error GoTo 0
    End Sub

    ''' <summary>The level history of the lists (ReadListBooks), newest level first by WorkFields.Qty.</summary>
    Private Sub NewLevelsTable()
        _tblBooksForView = New DataTable("Levels")
        With _tblBooksForView.Columns
            .Add(WorkFields.DateTimeEdit, GetType(Long))
            .Add(WorkFields.TypeList, GetType(Byte))
            .Add(WorkFields.TypeBook, GetType(Byte))
            .Add(WorkFields.NeedList, GetType(Byte))
            .Add(WorkFields.SetUserFilter, GetType(Integer))
            .Add(WorkFields.NeedView, GetType(String))
            .Add(WorkFields.SelectView, GetType(String))
            .Add(WorkFields.NeedFind, GetType(String))
            .Add(WorkFields.FormatID, GetType(String))
            .Add(WorkFields.LangID, GetType(String))
            .Add(WorkFields.OwnerListID, GetType(Integer))
            .Add(WorkFields.iRowCur, GetType(Integer)).DefaultValue = -1
            .Add(WorkFields.iRowScroll, GetType(Integer)).DefaultValue = -1
            .Add(WorkFields.lRowCur, GetType(Integer)).DefaultValue = -1
            .Add(WorkFields.lRowScroll, GetType(Integer)).DefaultValue = -1
        End With
        DT_Level = _tblBooksForView
    End Sub

    ''' <summary>The languages of the rows found, for the language drop-down (btnLang reads dtLanguages).</summary>
    Private Sub QueryScroll(ByVal Books As DataTable, ByVal Lang As String)
        If _tblLanguages Is Nothing Then _tblLanguages = NewDropDownTable("Languages")
        FillLanguagesListTo(Books, Lang)
        dtLanguages = _tblLanguages
    End Sub

    ''' <summary>The formats of the rows found, for the format drop-down (btnFormat reads dtFormats).</summary>
    Private Sub QueryScrollFormat(ByVal Books As DataTable, ByVal Fmt As String)
        If _tblFormats Is Nothing Then _tblFormats = NewDropDownTable("Formats")
        FillFormatsListTo(Books, Fmt)
        dtFormats = _tblFormats
    End Sub

    Private Function NewDropDownTable(ByVal Name As String) As DataTable
        Dim DDT As New DataTable(Name)
        DDT.Columns.Add("N", GetType(Integer))
        DDT.Columns.Add(Name, GetType(String))
        Return DDT
    End Function

    ''' <summary>After a search: the buttons work again and the checker, which Find stops, runs again.</summary>
    Private Sub RefreshState()
        SetButtons(enmShowHide.Show)
        tmrChecker.Start()
    End Sub

    ''' <summary>
    ''' Hide disables the buttons, Show enables them; Both also shows the button bar of the chosen list:
    ''' the book buttons in My library, the exchange buttons otherwise.
    ''' </summary>
    Private Sub SetButtons(ByVal ShowHide As enmShowHide)
        Dim bOn As Boolean = ShowHide <> enmShowHide.Hide
        For Each Btn As Control In New Control() {btnAccount, btnLogs, btnHelp, btnInfo, btnSettings, btnBooks,
                                                  btnLoad, btnRefresh, btnBack, btnEnter}
            Btn.Enabled = bOn
        Next
        pnlButtons.Enabled = bOn
        pnlMainButtons.Enabled = bOn
        If ShowHide = enmShowHide.Both Then
            pnlButtons.Visible = Enm_RefreshType = enmRefreshType.MyList
            pnlMainButtons.Visible = Not pnlButtons.Visible
        End If
    End Sub

    ''' <summary>
    ''' After the editor closed without changes: the row and scroll position that ReadListBooks saved
    ''' before it opened are selected again, and the saved level is dropped.
    ''' </summary>
    Private Sub RestoreLastPos()
        On Error Resume Next
        Dim Levels() As DataRow = _tblBooksForView.Select("", WorkFields.Qty)
        If Levels.Length = 0 Then Exit Sub
        Dim RowCur As Integer = CInt(Levels(0).Item(WorkFields.lRowCur))
        Dim RowScroll As Integer = CInt(Levels(0).Item(WorkFields.lRowScroll))
        If RowCur > -1 AndAlso RowCur < dgvBooks.Rows.Count Then
            dgvBooks.ClearSelection()
            dgvBooks.Rows(RowCur).Selected = True
            If RowScroll > -1 Then dgvBooks.FirstDisplayedScrollingRowIndex = RowScroll
        End If
        If Levels.Length > 1 Then Levels(0).Delete()
        On Error GoTo 0
    End Sub

    ''' <summary>Back to the grid, with the selected row in view.</summary>
    Private Sub ReturnFocus()
        On Error Resume Next
        If dgvBooks.SelectedRows.Count > 0 Then dgvBooks.FirstDisplayedScrollingRowIndex = dgvBooks.SelectedRows(0).Index
        dgvBooks.Focus()
        On Error GoTo 0
    End Sub

    ''' <summary>After books were sent: the tables are read again and the list is shown at its last level.</summary>
    Private Sub ReloadBooksGrid()
        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        LoadTables(enmStepsTable.Both)
        PlsDisable()
        Refresh_Grid(enmRefreshType.None, enmChangeLevels.LastLevel, False)
    End Sub

    ''' <summary>
    ''' Counts again the books that wait on the server for this user and keeps the count where
    ''' GetNewBooks and the Get button's flag read it.
    ''' </summary>
    Private Sub ReSetMyBooksCount()
        Dim Waiting As DataTable = Nothing
        Dim Opened As Boolean = False
        On Error GoTo L0
        If DB Is Nothing OrElse DB.State <> ConnectionState.Open Then
            If Not OpenDataBase(FCX, FCY) Then GoTo L0
            Opened = True
        End If
        If OpenTable(Waiting, String.Format(c_BooksOfUSER, UserID.ToString), e_ShowMsg.No, FCX, FCY) Then
            SaveSetting(UserBooksCount_AppName, UserBooksCount_SectionName, UserBooksCount_KeyName, Waiting.Rows.Count.ToString)
            SaveSetting(GetBooks_AppName, GetBooks_SectionName, GetBooks_KeyName, Waiting.Rows.Count.ToString)
        End If
L0:
        CloseTable(Waiting)
        If Opened Then CloseDataBase(DB)
    End Sub
#End Region

#Region "Grid"
    ''' <summary>
    ''' A click on the own-book mark of a main-list book: the book goes into the user's library, as an
    ''' entry of his (the next DescID, the book's language); the lists are read again.
    ''' </summary>
    Private Sub SetRelationAsMe(ByVal RowIndex As Integer)
        On Error GoTo L0
        With dgvBooks.Rows(RowIndex)
            If Not OpenDataBase(FCX, FCY) Then GoTo L0
            Using Cmd As New SqlClient.SqlCommand("INSERT INTO Descriptions (DescID, BookID, UserID, Lang) " &
                "SELECT COALESCE(MAX(DescID), 0) + 1, @BookID, @UserID, @Lang FROM Descriptions", DB)
                Cmd.Parameters.AddWithValue("@BookID", CInt(.Cells(g_00b).Value))
                Cmd.Parameters.AddWithValue("@UserID", UserID)
                Cmd.Parameters.AddWithValue("@Lang", .Cells(ᜁ.ᝎᜈ).Value.ToString)
                Cmd.ExecuteNonQuery()
            End Using
        End With
        ReloadBooksGrid()
L0:
        CloseDataBase(DB)
    End Sub

    ''' <summary>
    ''' The same click on one of the user's own entries in the users' lists: after a question the entry
    ''' leaves his library; the lists are read again.
    ''' </summary>
    Private Sub UnSetRelationAsMe(ByVal RowIndex As Integer)
        On Error GoTo L0
        If CInt(Val(dgvBooks.Rows(RowIndex).Cells(g_027).Value.ToString)) <> UserID Then Exit Sub
        If MsgEx(g_091, enmMsgTypes.mQuestion, FCX, FCY, g_093, enmColorTheme.Metalic) = enmMsgResult.mNo Then Exit Sub
        If Not OpenDataBase(FCX, FCY) Then GoTo L0
        Using Cmd As New SqlClient.SqlCommand("DELETE FROM Descriptions WHERE DescID = @DescID AND UserID = @UserID", DB)
            Cmd.Parameters.AddWithValue("@DescID", CInt(dgvBooks.Rows(RowIndex).Cells(g_00d).Value))
            Cmd.Parameters.AddWithValue("@UserID", UserID)
            Cmd.ExecuteNonQuery()
        End Using
        ReloadBooksGrid()
L0:
        CloseDataBase(DB)
    End Sub

    ''' <summary>
    ''' Users' list: the signed-in user's own rows are shown in blue. Called for one cell, or with plain
    ''' EventArgs for every row.
    ''' </summary>
    Private Sub dgvBooks_CellFormatting_UserList(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim Cell As DataGridViewCellEventArgs = TryCast(e, DataGridViewCellEventArgs)
        For Each R As DataGridViewRow In dgvBooks.Rows
            If Cell Is Nothing OrElse R.Index = Cell.RowIndex Then
                If CInt(Val(R.Cells(g_027).Value.ToString)) = UserID Then R.DefaultCellStyle.ForeColor = Color.Blue
            End If
        Next
        On Error GoTo 0
    End Sub

    ''' <summary>My library: a hidden book is shown in grey.</summary>
    Private Sub dgvBooks_CellFormatting_Owner(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With dgvBooks.Rows(e.RowIndex)
            If .Cells(g_019).Value.ToString = "1" Then .DefaultCellStyle.ForeColor = Color.Gray
        End With
        On Error GoTo 0
    End Sub
#End Region

#Region "Form"
    ''' <summary>Add, Copy and Edit: the book editor (AskForFindBook checks the right first).</summary>
    Private Sub OpenEditForm()
        AskForFindBook()
        PlsDisable()
    End Sub

    ''' <summary>
    ''' After a dialog: the title shows the signed-in user's name and the buttons work again.
    ''' </summary>
    Private Sub SetComponents()
        ' The start's title ends with the user's name after its last colon.
        If FormTitle <> "" Then FormTitle = FormTitle.Substring(0, FormTitle.LastIndexOf(":") + 1) & UserName & "]"
        Me.Text = FormTitle
        SetButtons(enmShowHide.Both)
    End Sub

    ''' <summary>Esc: the same as the Exit button.</summary>
    Private Sub ExitByEsc(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnExit_Click(sender, e)
    End Sub

    ''' <summary>Before closing: the window's place and size are kept for the next start.</summary>
    Private Sub SaveFormSizes()
        RemeberFormSizes()
    End Sub
#End Region

End Class
