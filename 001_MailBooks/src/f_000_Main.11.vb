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
        Select Case List
            Case enmDG_Lists.FullList
                optFullList.Checked = True
                Refresh_Grid(enmRefreshType.FullList, enmChangeLevels.None, False)
            Case enmDG_Lists.MyList
                optMyList.Checked = True
                Refresh_Grid(enmRefreshType.MyList, enmChangeLevels.None, False)
            Case Else
                optMainList.Checked = True
                Refresh_Grid(enmRefreshType.MainList, enmChangeLevels.None, False)
        End Select
    End Sub

    ''' <summary>
    ''' Shows a list (RefreshType, None keeps the current one) at a level of the history (ChangeLevel):
    ''' the level history is kept by ReadListBooks, which takes the same three arguments.
    ''' </summary>
    Private Sub Refresh_Grid(ByVal RefreshType As enmRefreshType, ByVal ChangeLevel As enmChangeLevels, ByVal SetUserFilter As Boolean)
        If _tblBooksForView Is Nothing Then NewLevelsTable()
        If RefreshType <> enmRefreshType.None Then Enm_RefreshType = RefreshType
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
    ''' Reads the list ReadListBooks has chosen into the grid: the books of one owner (0 for all), the row
    ''' to select and the first row shown (-1 for none). These are Find's own arguments.
    ''' </summary>
    Private Sub SET_BooksNeedRead(ByVal OwnerListID As Integer, ByVal RowCur As Integer, ByVal RowScroll As Integer)
        az = _TypeList
        ay = _TypeList
        Enm_MainView = _TypeNewList
        Find(OwnerListID, RowCur, RowScroll)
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

    ''' <summary>The languages of the rows found, for the language drop-down (btnLang reads ag).</summary>
    Private Sub QueryScroll(ByVal Books As DataTable, ByVal Lang As String)
        If _tblLanguages Is Nothing Then _tblLanguages = NewDropDownTable("Languages")
        FillLanguagesListTo(Books, Lang)
        ag = _tblLanguages
    End Sub

    ''' <summary>The formats of the rows found, for the format drop-down (btnFormat reads ah).</summary>
    Private Sub QueryScrollFormat(ByVal Books As DataTable, ByVal Fmt As String)
        If _tblFormats Is Nothing Then _tblFormats = NewDropDownTable("Formats")
        FillFormatsListTo(Books, Fmt)
        ah = _tblFormats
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
    ''' A click on the own-book mark of a main-list book: the user adds his copy of the selected book
    ''' with the editor.
    ''' </summary>
    Private Sub SetRelationAsMe(ByVal RowIndex As Integer)
        dgvBooks.ClearSelection()
        dgvBooks.Rows(RowIndex).Selected = True
        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        WorkMode = eModes.Copy
        OpenEditForm()
    End Sub

    ''' <summary>The same click in the users' lists: the user's own copy is deleted, after a question.</summary>
    Private Sub UnSetRelationAsMe(ByVal RowIndex As Integer)
        If CInt(Val(dgvBooks.Rows(RowIndex).Cells(g_027).Value.ToString)) <> UserID Then Exit Sub
        If MsgEx(g_091, enmMsgTypes.mQuestion, FCX, FCY, g_093, enmColorTheme.Metalic) = enmMsgResult.mNo Then Exit Sub
        If DeleteDesc(dgvBooks.Rows(RowIndex)) Then
            Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
        Else
            ReturnFocus()
        End If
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
    ''' After a dialog: the list fonts are set,
    ''' the title shows the signed-in user's name and the buttons work again.
    ''' </summary>
    Private Sub SetComponents()
        Fnt_Bold = BoldFont
        Fnt_Red = RegularFont
        ' The start's title ends with the user's name after its last colon.
        If FormTitle <> "" Then FormTitle = FormTitle.Substring(0, FormTitle.LastIndexOf(":") + 1) & UserName & "]"
        Me.Text = FormTitle
        SetButtons(enmShowHide.Both)
    End Sub

    ''' <summary>Esc: the same as the Exit button.</summary>
    Private Sub bt(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnExit_Click(sender, e)
    End Sub

    ''' <summary>Before closing: the window's place and size are kept for the next start.</summary>
    Private Sub bp()
        RemeberFormSizes()
    End Sub
#End Region

End Class
