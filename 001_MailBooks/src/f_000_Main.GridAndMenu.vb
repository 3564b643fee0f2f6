' Handles the book grid's mouse, paint, sort and tooltip events, its right-click context menu, and
' the search, filter and navigation controls around it. Most handlers branch on Enm_MainView to
' choose column indices, menu text and which dialog to open. Nearly every reload goes through
' Refresh_Grid, which takes a refresh type and a level change. RowToFocus is shared by two
' handlers: CellMouseDown stores the key of the selected row when the header row is pressed, and
' DataBindingComplete reselects that row after the grid rebinds, then clears it to -1. Deleting
' and editing either work against the database or open a modal form, and refresh the grid only
' when something changed.
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class f_000_Main
    Inherits RForm
#Region " Windows Form Designer generated code "

#End Region

#Region "definitions..."
    Private TxtTmp As TxtEx
    Private BtnTmp As BtnEx
    Private Lin3D As Line3D
    ''' <summary>
    ''' Navigation levels read by btnBack_Click. With more than two rows it steps back one level;
    ''' otherwise it returns to the first level of the checked list.
    ''' </summary>
    Private DT_Level As DataTable
    ''' <summary>
    ''' Current refresh type. It controls whether a right-click attaches CM and whether header
    ''' clicks record the sort.
    ''' </summary>
    Private Enm_RefreshType As enmRefreshType
    ''' <summary>
    ''' Current view. It picks the key columns, the check column index, the menu rights set and the
    ''' dialog that opens.
    ''' </summary>
    Private Enm_MainView As enmMainView
    ''' <summary>
    ''' Key of the row to reselect after the next data binding, or -1 for none. CellMouseDown sets
    ''' it and DataBindingComplete uses it, then resets it.
    ''' </summary>
    Private RowToFocus As Integer
#End Region

    ''' <summary>
    ''' Despite its name, this runs on a double-click. It ignores the header row (index -1). In the
    ''' main list it calls Refresh_Grid with True as the last argument; other views forward the same
    ''' sender and args to their own handler. Views other than these three do nothing.
    ''' </summary>
    Private Sub dgvBooks_CellFormatting(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBooks.CellDoubleClick
        If e.RowIndex >= 0 Then
            Select Case Enm_MainView
                Case enmMainView.MainList
                    Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, True)

                Case enmMainView.UserList
                    dgvBooks_CellFormatting_UserList(sender, e)

                Case enmMainView.OwnerList
                    dgvBooks_CellFormatting_Owner(sender, e)

            End Select
        End If
        '----------
    End Sub

    Private Sub dgvBooks_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvBooks.CellMouseDown

        ' Resume Next lets a failing step, such as a null key value in the CType below, be skipped
        ' without an error. RowToFocus then keeps -1.
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                dgvBooks.Rows(e.RowIndex).Selected = True
                ' CM is attached only on a right-click over a real cell, and CM_Closing detaches
                ' it again. As a result, no menu appears over headers or in the MyList refresh
                ' type.
                If Not Enm_RefreshType = enmRefreshType.MyList Then
                    dgvBooks.ContextMenuStrip = CM
                End If
            End If
        End If

        ' Reset on every press, so only a press on the header row (row -1) leaves a key to
        ' restore. This is how a header-click sort keeps the same row selected once the grid
        ' rebinds.
        RowToFocus = -1
        If e.RowIndex = -1 Then
            If dgvBooks.SelectedRows.Count > 0 Then
                If Enm_MainView = enmMainView.MainList Then
                    ' The key is read from column g_00b in the main list and from g_00d in other
                    ' views.
                    RowToFocus = CType(dgvBooks.SelectedRows(0).Cells(g_00b).Value, Integer)
                Else
                    RowToFocus = CType(dgvBooks.SelectedRows(0).Cells(g_00d).Value, Integer)
                End If
            End If
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvBooks.CellMouseUp

        On Error Resume Next
        ' Header cells and row headers report -1 and are ignored.
        If Not e.RowIndex >= 0 OrElse Not e.ColumnIndex >= 0 Then Exit Sub
        ' Index of the check column: 8 in the main list, 10 in every other view. The enter, leave
        ' and cell-leave handlers use the same rule.
        Dim xCol As Integer = CType(IIf(Enm_MainView = enmMainView.MainList, 8, 10), Integer)
        If e.ColumnIndex = xCol Then
            ' Releasing the mouse on a check cell whose text equals g_03_No links the row in the
            ' main list (column 8) or unlinks it in other views. Any other text does nothing.
            If dgvBooks.Rows(e.RowIndex).Cells(xCol).Value.ToString = g_03_No Then
                If xCol = 8 Then
                    '_____MainList ' Set Relationship to Username
                    SetRelationAsMe(e.RowIndex)
                Else
                    '_____UserList ' UnSet Relationship to Username
                    UnSetRelationAsMe(e.RowIndex)
                End If
            End If

            '-----when is not on the checkbox
        ElseIf e.RowIndex = dgvBooks.SelectedRows(0).Index Then
            '_____Cell is selected
            dgvBooks.Rows(e.RowIndex).Cells(xCol).Style.SelectionBackColor = Color.FromArgb(208, 208, 255)
        Else
            dgvBooks.Rows(e.RowIndex).Cells(xCol).Style.BackColor = Color.White
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBooks.CellMouseEnter

        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        Dim xCol As Integer = CType(IIf(Enm_MainView = enmMainView.MainList, 8, 10), Integer)
        ' Hover feedback applies only to the check column. A cell showing g_04_There turns
        ' yellow-green and gets a hand cursor; any other value resets the cursor and colour.
        If e.ColumnIndex = xCol Then
            With dgvBooks.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If .Value.ToString = g_04_There Then
                    .Style.BackColor = Color.GreenYellow
                    .Style.SelectionBackColor = Color.YellowGreen
                    dgvBooks.Cursor = Cursors.Hand
                Else
                    dgvBooks.Cursor = Cursors.Default
                    If e.RowIndex = dgvBooks.SelectedRows(0).Index Then
                        '_____Cell is selected
                        .Style.SelectionBackColor = Color.FromArgb(208, 208, 255)
                    Else
                        .Style.BackColor = Color.White
                    End If
                End If
            End With
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBooks.CellMouseLeave

        On Error Resume Next
        ' Unlike MouseEnter, this restores the check cell of the row whatever column was left,
        ' undoing any highlight.
        If e.RowIndex < 0 Then Exit Sub
        Dim xCol As Integer = CType(IIf(Enm_MainView = enmMainView.MainList, 8, 10), Integer)
        dgvBooks.Cursor = Cursors.Default
        If e.RowIndex = dgvBooks.SelectedRows(0).Index Then
            '_____Cell is selected
            dgvBooks.Rows(e.RowIndex).Cells(xCol).Style.SelectionBackColor = Color.FromArgb(208, 208, 255)
        Else
            dgvBooks.Rows(e.RowIndex).Cells(xCol).Style.BackColor = Color.White
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgvBooks.CellLeave

        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        Dim xCol As Integer = CType(IIf(Enm_MainView = enmMainView.MainList, 8, 10), Integer)
        dgvBooks.Cursor = Cursors.Default
        ' Leaving any cell resets the check cell's background to white. The selection colour set
        ' elsewhere is kept.
        dgvBooks.Rows(e.RowIndex).Cells(xCol).Style.BackColor = Color.White
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles dgvBooks.RowPrePaint

        On Error Resume Next
        ' Applies only to views whose enum value is greater than 1; the main list and lower values
        ' keep default colours.
        If Not CType(Enm_MainView, Byte) > 1 Then Exit Sub
        If Not e.RowIndex > -1 Then Exit Sub
        ' A flag of "1" in g_015 colours only cell g_017 blue. A flag of "1" in g_019 colours the
        ' whole row red, including when selected.
        If dgvBooks.Rows(e.RowIndex).Cells(g_015).Value.ToString = "1" Then
            With dgvBooks.Rows(e.RowIndex).Cells(g_017).Style
                .ForeColor = Color.Blue
                .SelectionForeColor = Color.Blue
            End With
        End If

        If dgvBooks.Rows(e.RowIndex).Cells(g_019).Value.ToString = "1" Then
            With dgvBooks.Rows(e.RowIndex).DefaultCellStyle
                .ForeColor = Color.Red
                .SelectionForeColor = Color.Red
            End With
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_DataBindingComplete(sender As Object, e As EventArgs) Handles dgvBooks.DataBindingComplete

        On Error Resume Next
        ' Skipped when no header press stored a key. Otherwise it searches every row for a
        ' matching key, clears the selection, selects and focuses that row, and scrolls it to the
        ' top of the view.
        If RowToFocus > -1 Then
            Dim xRow As DataGridViewRow
            Dim yRow As DataGridViewRow
            If Enm_MainView = enmMainView.MainList Then
                For Each xRow In dgvBooks.Rows
                    ' The main list matches on column g_01b and focuses cell g_01d; other views
                    ' use g_01f and g_021. The search stops at the first match.
                    If xRow.Cells(g_01b).Value = RowToFocus Then
                        dgvBooks.ClearSelection()
                        xRow.Selected = True
                        dgvBooks.CurrentCell = xRow.Cells(g_01d)
                        dgvBooks.FirstDisplayedScrollingRowIndex = xRow.Index
                        Exit For
                    End If
                Next
            Else
                For Each yRow In dgvBooks.Rows
                    If yRow.Cells(g_01f).Value = RowToFocus Then
                        dgvBooks.ClearSelection()
                        yRow.Selected = True
                        dgvBooks.CurrentCell = yRow.Cells(g_021)
                        dgvBooks.FirstDisplayedScrollingRowIndex = yRow.Index
                        Exit For
                    End If
                Next
            End If
        End If
        ' Cleared even when nothing matched, so later rebinds, such as filtering, do not jump back
        ' to an old row.
        RowToFocus = -1
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgvBooks.CellToolTipTextNeeded

        On Error Resume Next
        ' Views above 1 get a multi-line tooltip on column 6 only. Other views get a key tooltip
        ' on column 0, and only when UserType is above 5.
        If CType(Enm_MainView, Byte) > 1 Then
            If e.RowIndex > -1 AndAlso e.ColumnIndex = 6 Then
                Dim myCels As DataGridViewCellCollection
                Dim sTmp As String
                myCels = dgvBooks.Rows(e.RowIndex).Cells
                sTmp = ""
                ' Sender, description and email lines, followed by a blank line, are added only
                ' when UserID is 1 or 3. Everyone else sees just the date and name lines.
                If UserID = 1 OrElse UserID = 3 Then
                    sTmp = "Sender: " &
                           myCels(g_023).Value.ToString &
                           ms_GeneralFunctions.CRLF
                    sTmp &= "Desc: " &
                            myCels(g_025).Value.ToString &
                            ms_GeneralFunctions.CRLF
                    sTmp &= "EmailId: " &
                            myCels(g_027).Value.ToString &
                            ms_GeneralFunctions.CRLF
                    sTmp &= ms_GeneralFunctions.CRLF
                End If
                ' The raw date cell goes through FormatDate with ReverseType and NoFormat, and
                ' False as the last argument.
                sTmp &= "B.Date: " &
                        ms_GeneralFunctions.FormatDate(CStr(myCels(g_029).Value),
                                                       ms_GeneralFunctions.enmReturnTypes.ReverseType,
                                                       ms_GeneralFunctions.enmDateFormat.NoFormat,
                                                       False) &
                        ms_GeneralFunctions.CRLF
                ' This part uses + on the cell values directly rather than & with ToString.
                sTmp += "Name [" +
                        myCels(g_02b).Value +
                        "]" +
                        " " +
                        "(" +
                        myCels(g_02d).Value +
                        ") " +
                        "EM" +
                        "[" +
                        myCels(g_02f).Value
                e.ToolTipText = sTmp
                myCels = Nothing
            End If
        ElseIf UserType > 5 Then
            If e.RowIndex > -1 Then
                Select Case e.ColumnIndex
                    Case 0
                        e.ToolTipText = "BookID: " &
                                        dgvBooks.Rows(e.RowIndex).Cells(g_031).Value.ToString
                End Select
            End If
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub dgvBooks_Scroll(sender As Object, e As ScrollEventArgs) Handles dgvBooks.Scroll
        '_____Refresh Form After scroll of DataGridView has finished.
        tmrFocus.Start()
        '----------
    End Sub

    Private Sub dgvBooks_Sorted(sender As Object, e As EventArgs) Handles dgvBooks.Sorted
        ' Sorting uses the same deferred tmrFocus step as scrolling.
        tmrFocus.Start()
    End Sub

    Private Sub dgvBooks_HeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvBooks.ColumnHeaderMouseClick

        On Error Resume Next
        ' Sort state is recorded in DT_Main's extended properties only in the main list view with
        ' the MainList refresh type. Other combinations leave the stored sort as it was.
        If Enm_RefreshType = enmRefreshType.MainList AndAlso Enm_MainView = enmMainView.MainList Then
            ' With no sorted column, both sort entries are set to empty strings.
            If dgvBooks.SortedColumn Is Nothing Then
                DT_Main.ExtendedProperties.Item(g_069) = ""
                DT_Main.ExtendedProperties.Item(g_06b) = ""
            Else

                ' Clicking the column named g_06d again clears its entries instead of storing a
                ' direction.
                If dgvBooks.SortedColumn.Name = g_06d Then
                    '_____When Click again on that column in order to change it's direction
                    DT_Main.ExtendedProperties.Item(g_071) = ""
                    DT_Main.ExtendedProperties.Item(g_073) = ""
                Else
                    '_____A New Sort is Created
                    DT_Main.ExtendedProperties.Item(g_075) = dgvBooks.SortedColumn.Name
                    ' The direction is stored as g_079 for descending and as an empty string for
                    ' ascending.
                    If dgvBooks.SortOrder = SortOrder.Descending Then
                        DT_Main.ExtendedProperties.Item(g_077) = g_079
                    Else
                        DT_Main.ExtendedProperties.Item(g_07b) = ""
                    End If
                End If
            End If
        End If
        On Error GoTo 0
        '----------
    End Sub

    Private Sub CM_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles CM.Closing
        ' Detaches the menu when it closes, so the next right-click outside a cell shows nothing.
        dgvBooks.ContextMenuStrip = Nothing
    End Sub

    Private Sub CM_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CM.Opening

        On Error Resume Next
        ' The locations item is shown only if the file at StartPath & g_07e exists. mnuAsc is
        ' enabled only when the grid has rows.
        Dim xFileLocations As String = StartPath & g_07e
        If dgvBooks.Rows.Count = 0 Then
            Me.mnuAsc.Enabled = False
        Else
            Me.mnuAsc.Enabled = True
        End If
        If FileExists(xFileLocations) Then
            mnuLocations.Visible = True
        Else
            mnuLocations.Visible = False
        End If
        '----------
        If Enm_MainView = enmMainView.MainList Then
            If Not EditBooksRight1 AndAlso Not DelBooksRight1 Then
                Sep3.Visible = False
            ElseIf EditBooksRight1 OrElse DelBooksRight1 Then
                Sep3.Visible = True
                Me.mnuEditBook.Text = g_07g
                If dgvBooks.Rows.Count = 0 Then
                    Me.mnuEditBook.Enabled = False
                    Me.mnuDelBook.Enabled = False
                Else
                    Me.mnuEditBook.Enabled = EditBooksRight1
                    Me.mnuDelBook.Enabled = DelBooksRight1
                End If
            End If
        ElseIf Enm_MainView = enmMainView.UserList Then
            If Not EditBooksRight2 AndAlso Not DelBooksRight2 Then
                Sep3.Visible = False
            ElseIf EditBooksRight2 OrElse DelBooksRight2 Then
                Sep3.Visible = True
                Me.mnuEditBook.Text = g_07i
                If dgvBooks.Rows.Count = 0 Then
                    Me.mnuEditBook.Enabled = False
                    Me.mnuDelBook.Enabled = False
                Else
                    Me.mnuEditBook.Enabled = EditBooksRight2
                    Me.mnuDelBook.Enabled = DelBooksRight2
                End If
            End If
        End If
        ' Processes pending messages before the menu is shown.
        Application.DoEvents()
        On Error GoTo 0
        '----------
    End Sub

    Private Sub mnuDelBook_Click(sender As Object, e As EventArgs) Handles mnuDelBook.Click

        Dim Erru As Boolean
        Dim Dltd As Boolean = False
        '-----
        On Error GoTo CloseDB
        If dgvBooks.Rows.Count = 0 OrElse dgvBooks.SelectedRows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, (FCX), (FCY))
        Else
            Erru = False
            If Enm_MainView = enmMainView.MainList Then
                ' Val turns the cell text into a number. For example, "42" gives 42, and text that
                ' is not numeric gives 0, in which case nothing is deleted.
                Dim xBookID As Integer =
                        (CType(Val(dgvBooks.SelectedRows(0).Cells(g_08b).Value.ToString), Integer))
                If xBookID <> 0 Then
                    If OpenDataBase(Nothing, 0) = False Then GoTo CloseDB
                    sTmp = g_08d & xBookID.ToString
                    ' Looks up rows for this book with g_08d. If any exist, only the g_083 warning
                    ' is shown and the book is kept.
                    If OpenTable(DT, sTmp, e_ShowMsg.Yes, (FCX), (FCY), Nothing) = False Then GoTo CloseDB
                    If DT.Rows.Count > 0 Then
                        MsgEx(g_083, enmMsgTypes.mWarning, (FCX), (FCY), "", enmColorTheme.Metalic)
                    Else
                        ' Any answer except mNo goes ahead with the delete.
                        If MsgEx(g_085, enmMsgTypes.mQuestion, (FCX), (FCY), "",
                                 enmColorTheme.Metalic) <> enmMsgResult.mNo Then
                            Dim I As Integer = ExecuteNonQueryCommand(g_087 & xBookID.ToString, (FCX), (FCY))
                            ' A negative result from ExecuteNonQueryCommand means failure. Zero or
                            ' more counts as success and sets Dltd.
                            If I < 0 Then
                                DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1, (FCX),
                                              (FCY))
                            Else
                                DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.YES, 1, (FCX),
                                              (FCY))
                                Dltd = True
                                '-----
                                On Error Resume Next
                                Dim rCol() As DataRow = DT_Main.Select(g_089 & xBookID.ToString)
                                ' Deletes only the first local row matching g_089 and the id.
                                ' Having no match is not an error.
                                If rCol.Length = 0 Then Erru = False Else rCol(0).Delete()
                                If Err.Number <> 0 Then
                                    Erru = True
                                    Err.Clear()
                                End If
                                If Erru Then MsgEx(g_08f, enmMsgTypes.mWarning, (FCX), (FCY), "",
                                                   enmColorTheme.Metalic)
                            End If
                        End If
                    End If
                End If
            Else
                '_____UserList
                If MsgEx(g_091, enmMsgTypes.mQuestion, (FCX), (FCY), g_093 _
                         , enmColorTheme.Metalic) <> enmMsgResult.mNo Then
                    ' The user list deletes through DeleteDesc on the selected row without opening
                    ' the database here. On failure, focus is returned with ReturnFocus and
                    ' nothing is refreshed.
                    If DeleteDesc(dgvBooks.SelectedRows(0)) Then
                        DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.YES, 1, (FCX), (FCY))
                        Dltd = True
                    Else
                        DataActionMsg(enmDataTypes.Data, enmOperTypes.DELETE, enmSuccess.NO, 1, (FCX), (FCY))
                        ReturnFocus()
                    End If
                End If
            End If
            '----------
        End If
        '-----
CloseDB:
        CloseTable(DT)
        CloseDataBase(DB)
        ' Refresh_Grid runs only after a confirmed delete, and only after the table and database
        ' are closed.
        If Dltd Then Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
        '----------
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when called. It branches like the double-click
    ''' handler but covers only the main list and the user list.
    ''' </summary>
    Private Sub mnuEditBook_Click(sender As Object, e As EventArgs)

        If Enm_MainView = enmMainView.MainList Then
            Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, True)
        Else
            dgvBooks_CellFormatting_UserList(sender, e)
        End If
        '----------
    End Sub

    ''' <summary>
    ''' Despite its name, this is the handler wired to mnuEditBook.Click. Each branch needs its
    ''' GetAccess check to pass, otherwise nothing opens.
    ''' </summary>
    Private Sub mnuLocations_ShowLocations(sender As Object, e As EventArgs) _
            Handles mnuEditBook.Click

        If dgvBooks.Rows.Count = 0 Then
            DataActionMsg(enmDataTypes.NoAccessibleData, enmOperTypes.NOP, enmSuccess.NOP, 1, (FCX), (FCY))
        Else
            '-----
            If Enm_MainView = enmMainView.MainList Then
                If GetAccess(203030000) Then
                    ' The current level is saved with Save before the modal opens. Afterwards the
                    ' grid is refreshed with LastLevel only if the form sets RefreshGrid.
                    Refresh_Grid(enmRefreshType.None, enmChangeLevels.Save, False)
                    ' PlsEnable and PlsDisable bracket the modal dialog, and again bracket the
                    ' table reload.
                    PlsEnable((FCX), (FCY), True, ms_GeneralFunctions.enmColorThemes.Blue)
                    With My.Forms.f_105_MainBooks
                        .FCX = FCX
                        .FCY = FCY
                        .DGVR = dgvBooks.SelectedRows(0)
                        .ShowDialog(Me)
                        PlsDisable()
                        '-----
                        If .ReloadTables Then
                            PlsEnable((FCX), (FCY), True, ms_GeneralFunctions.enmColorThemes.Blue)
                            LoadTables(enmStepsTable.Both)
                            btnLoad.BackColor = ColorTranslator.FromOle(RGB(128, 127, 131))
                            PlsDisable()
                        End If
                        '-----
                        If .RefreshGrid Then Refresh_Grid(enmRefreshType.None, enmChangeLevels.LastLevel, False)
                        '-----
                    End With
                    ' The form is closed through CloseForm after each use, so the next edit starts
                    ' from a new instance.
                    CloseForm(My.Forms.f_105_MainBooks)
                End If
            ElseIf Enm_MainView = enmMainView.UserList AndAlso GetAccess(205030000) Then
                Refresh_Grid(enmRefreshType.None, enmChangeLevels.Save, False)
                With My.Forms.f_107_OwnerBook
                    .FCX = FCX
                    .FCY = FCY
                    .DGVR = dgvBooks.SelectedRows(0)
                    .ShowDialog(Me)
                    If .RefreshGrid Then Refresh_Grid(enmRefreshType.None, enmChangeLevels.LastLevel, False)
                End With
                CloseForm(My.Forms.f_107_OwnerBook)
            End If
        End If
        '-----
        dgvBooks.Focus()
    End Sub
#Region "Comando..."
    ''' <summary>
    ''' Gives the grid focus before closing the menu.
    ''' </summary>
    Private Sub CM_CloseMenu(sender As Object, e As EventArgs) Handles mnuExit.Click
        dgvBooks.Focus()
        CM.Close()
        '----------
    End Sub

    Private Sub CM_mnuAsc_ShowComments(sender As Object, e As EventArgs) Handles mnuActiveUsers.Click
        ShowOnlineUser()
        dgvBooks.Focus()
        '----------
    End Sub

    Private Sub CM_mnuFlt_ShowBanned(sender As Object, e As EventArgs) Handles mnuBanBooks.Click
        ShowBannedBooks()
        dgvBooks.Focus()
        '----------
    End Sub

    Private Sub CM_mnuLocs_OpenBook(sender As Object, e As EventArgs) Handles mnuLocations.Click
        ShowLocations()
        dgvBooks.Focus()
        '----------
    End Sub
#End Region

    Private Sub txtFind_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFind.KeyDown

        ' Navigation keys typed in the search box move focus to the grid and send a stored key
        ' string there. SuppressKeyPress keeps the box from acting on them as well. Tab is
        ' swallowed so focus stays put.
        Select Case e.KeyCode
            Case Keys.Up
                dgvBooks.Focus()
                SendKeys.Send(g_09d)
                e.SuppressKeyPress = True
            Case Keys.Down
                dgvBooks.Focus()
                SendKeys.Send(g_09f)
                e.SuppressKeyPress = True
            Case Keys.PageUp
                dgvBooks.Focus()
                SendKeys.Send(g_0a1)
                e.SuppressKeyPress = True
            Case Keys.PageDown
                dgvBooks.Focus()
                SendKeys.Send(g_0a3)
                e.SuppressKeyPress = True
            Case Keys.Tab
                e.SuppressKeyPress = True
        End Select
        ' Ctrl+Home and Ctrl+End are forwarded the same way but are not suppressed.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.Home
                    dgvBooks.Focus()
                    SendKeys.Send(g_0a5)
                Case Keys.End
                    dgvBooks.Focus()
                    SendKeys.Send(g_0a7)
            End Select
        End If
    End Sub

    Private Sub txtFind_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFind.KeyPress
        ' Only Enter (character 13) triggers a search, and only when the text is not blank after
        ' trimming.
        If e.KeyChar = Chr(13) AndAlso txtFind.Text.Trim.Length > 0 Then
            Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
        End If
        '----------
    End Sub

    Private Sub txtFind_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtFind.MouseWheel
        ' Moves focus to the grid so the wheel scrolls the list instead of the search box.
        dgvBooks.Focus()
    End Sub

    Private Sub txtLang_EnabledChanged(sender As Object, e As EventArgs) Handles txtLang.EnabledChanged
        ' The label and button follow the box's Enabled state.
        If CType(txtLang, TxtEx).Enabled = True Then
            lblLang.Enabled = True
            btnLang.Enabled = True
        Else
            lblLang.Enabled = False
            btnLang.Enabled = False
        End If
        '----------
    End Sub

    Private Sub txtLang_Validating(sender As Object, e As EventArgs) Handles txtLang.Validating

        ' Leaving the language box processes pending messages and then moves focus to the search
        ' box.
        Application.DoEvents()
        txtFind.Focus()
        '----------
    End Sub

    Private Sub txtLang_Validated(sender As Object, e As EventArgs) Handles txtLang.Validated
        ' Refreshes only while dgvBooks.Tag is 0, so a nonzero Tag blocks this refresh.
        If dgvBooks.Tag = 0 Then Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
        '----------
    End Sub

    Private Sub txtFormat_EnabledChanged(sender As Object, e As EventArgs) Handles txtFormat.EnabledChanged

        ' Same Enabled syncing as txtLang, applied to the format controls.
        If CType(txtFormat, TxtEx).Enabled = True Then
            lblFormat.Enabled = True
            btnFormat.Enabled = True
        Else
            lblFormat.Enabled = False
            btnFormat.Enabled = False
        End If
        '----------
    End Sub

    Private Sub txtFormat_Validating(sender As Object, e As EventArgs) Handles txtFormat.Validating

        Application.DoEvents()
        txtFind.Focus()
        '----------
    End Sub

    Private Sub txtFormat_Validated(sender As Object, e As EventArgs) Handles txtFormat.Validated
        ' Uses the same Tag guard as txtLang_Validated.
        If dgvBooks.Tag = 0 Then Refresh_Grid(enmRefreshType.None, enmChangeLevels.None, False)
        '----------
    End Sub

    Private Sub optMainList_CheckedChanged(sender As Object, e As EventArgs) Handles optMainList.CheckedChanged
        With optMainList
            ' Both the option that was cleared and the one that was set raise CheckedChanged. Only
            ' the newly checked option bolds itself and reloads the grid with its own refresh
            ' type.
            If .Checked Then
                .Font = BoldFont
                optFullList.Font = RegularFont
                optMyList.Font = RegularFont
                '-----
                Refresh_Grid(enmRefreshType.MainList, enmChangeLevels.None, False)
            End If
        End With
        '----------
    End Sub

    Private Sub optFiltList_CheckedChanged(sender As Object, e As EventArgs) Handles optFullList.CheckedChanged
        With optFullList
            ' Bolds this option and reloads the grid with the FullList refresh type.
            If .Checked Then
                .Font = BoldFont
                optMainList.Font = RegularFont
                optMyList.Font = RegularFont
                '-----
                Refresh_Grid(enmRefreshType.FullList, enmChangeLevels.None, False)
            End If
        End With
        '----------
    End Sub

    Private Sub optMyList_CheckedChanged(sender As Object, e As EventArgs) Handles optMyList.CheckedChanged
        With optMyList
            ' Bolds this option and reloads the grid with the MyList refresh type.
            If .Checked Then
                .Font = BoldFont
                optMainList.Font = RegularFont
                optFullList.Font = RegularFont
                '-----
                Refresh_Grid(enmRefreshType.MyList, enmChangeLevels.None, False)
            End If
        End With
        '----------
    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click

        PlsEnable((FCX), (FCY), True, ms_GeneralFunctions.enmColorThemes.Blue)
        LoadTables(enmStepsTable.Both)
        ' After the reload, the button is set to the grey given by RGB(128, 127, 131), converted
        ' with FromOle.
        btnLoad.BackColor = ColorTranslator.FromOle(RGB(128, 127, 131))
        PlsDisable()
        ' The grid is refreshed only after the tables reload, and keeps the last level.
        Refresh_Grid(enmRefreshType.None, enmChangeLevels.LastLevel, False)
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Refresh_Grid(enmRefreshType.None, enmChangeLevels.LastLevel, False)
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click

        ' On first opening there is no level history, so the checked list is reloaded with no
        ' level change.
        If FirstOpening Then
            '_____From want level is selected the one from Menu option
            If optMainList.Checked Then
                '_____User selected from the menu the main table MainList
                Refresh_Grid(enmRefreshType.MainList, enmChangeLevels.None, False)
            ElseIf optFullList.Checked Then
                Refresh_Grid(enmRefreshType.FullList, enmChangeLevels.None, False)
            ElseIf optMyList.Checked Then
                Refresh_Grid(enmRefreshType.MyList, enmChangeLevels.None, False)
            End If
        Else
            ' With three or more level rows, the grid steps back with PrevLevel. With two or
            ' fewer, it jumps to FirstLevel of whichever list option is checked.
            If DT_Level.Rows.Count > 2 Then
                Refresh_Grid(enmRefreshType.None, enmChangeLevels.PrevLevel, False)
            Else
                '-----
                If optMainList.Checked Then
                    Refresh_Grid(enmRefreshType.MainList, enmChangeLevels.FirstLevel, False)
                ElseIf optFullList.Checked Then
                    Refresh_Grid(enmRefreshType.FullList, enmChangeLevels.FirstLevel, False)
                ElseIf optMyList.Checked Then
                    Refresh_Grid(enmRefreshType.MyList, enmChangeLevels.FirstLevel, False)
                End If
            End If
        End If
        '----------
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ShowHelp((FCX), (FCY))
        ' Focus goes back to the grid after help is shown.
        dgvBooks.Focus()
        '----------
    End Sub
End Class
