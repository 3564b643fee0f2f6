' Rebuilds the book grid from an in-memory table. It builds a DataTable.Select filter from the
' search box, the search option buttons, chkFullFind and the language box, plus the format box
' outside the main list. When NewListType is MainList it filters DT_Main and takes its sort from
' DT_Main's ExtendedProperties. Otherwise it filters DT_Full by filterId, UserID, format and
' language with a fixed sort. The matching rows are copied into a fresh DataSet bound to dgvBooks,
' and the column headers, widths, alignment and sort modes are set for the branch taken. Every
' path, including errors, ends at EndSub, which restores the selection, reports the row count,
' stores the elapsed time and closes the database, with dgvBooks.Tag set to 1 during the rebuild
' and back to 0 afterwards.
Partial Public Class f_000_Main
    Inherits RForm

    Private f As TxtEx
    ''' <summary>
    ''' Read in the non-main branch: QueryScroll runs there only when this is FullList or MyList.
    ''' </summary>
    Private FindListType As enmListType

    ''' <summary>
    ''' filterId 0 adds no id condition; selectRow -1 reselects nothing; firstRow -1 scrolls the
    ''' selected row to the top instead of scrolling to a given row.
    ''' </summary>
    Private Sub Find(Optional filterId As Integer = 0, Optional selectRow As Integer = -1, Optional firstRow As Integer = -1)

        ' Any runtime error jumps to EndSub, so the grid is shown again and the database closed
        ' even when a query fails. For example, CopyToDataTable throws when Select matches no
        ' rows, which leaves DSB without a table.
        On Error GoTo EndSub

        ' The timer is stopped here and is not restarted anywhere in this method.
        tmrChecker.Stop()
        Dim elapsed As TimeSpan, findText As String, formatText As String, tmpInt As Integer, langText As String
        Dim findLen As Integer, rowCount As Integer, tmpStr As String

        Dim startTime As DateTime = Now
        ' Hidden while the data source and columns are replaced, then shown again at EndSub.
        dgvBooks.Visible = False

        dgvBooks.Tag = CByte(1)
        LU.Text = ""
        LN.Text = ""
        ' The grid is detached before DSB is replaced. DoEvents then lets the emptied grid and the
        ' cleared labels repaint before the query runs.
        dgvBooks.DataSource = Nothing
        DSB = New DataSet
        Application.DoEvents()

        ' 21 pixels are taken off first; each branch later subtracts the total of its fixed-width
        ' columns.
        Dim gridWidth As Integer = dgvBooks.Width - 21
        ' Upper-cased and trimmed, so "  tolkien " becomes "TOLKIEN" and findLen is 7. The length
        ' is taken before quotes are escaped, so O'BRIEN still counts 7, not 8.
        findText = txtFind.Text.ToUpper.Trim
        findLen = findText.Length
        formatText = txtFormat.Text.Trim
        langText = txtLang.Text.Trim
        tmpInt = 0
        rowCount = 0
        tmpStr = ""
        ' Doubling single quotes keeps user text inside a quoted literal of the Select expression:
        ' O'BRIEN becomes O''BRIEN.
        Dim findFilter As String = findText.Replace("'", "''")
        Dim formatFilter As String = formatText.Replace("'", "''")
        Dim langFilter As String = langText.Replace("'", "''")
        ' ConnectionState.Closed is 0 and Open is 1, so OpenDataBase is called for either state.
        ' If it returns False, the query is skipped and only the EndSub cleanup runs.
        If DB.State <= ConnectionState.Open Then
            If Not OpenDataBase(FCX, FCY) Then
                GoTo EndSub
            End If
        End If
        If NewListType = enmListSource.MainList Then
            sTmp = ᜁ.azc 'query beginning
            ' Empty search text adds no search condition. Otherwise only the first checked option
            ' contributes, and chkFullFind chooses between a fragment built from the text alone
            ' and one that also inserts findLen.
            If findText.Length > 0 Then
                If optName.Checked Then
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.aze & findFilter & ᜁ.ᥐᜇ
                    Else
                        sTmp &= ᜁ.ᥒᜇ & findLen.ToString & ᜁ.ᥔᜇ & findFilter & ᜁ.ᥖᜇ
                    End If
                ElseIf optAutor.Checked Then
                    If chkFullFind.Checked Then
                        ' The escaped text, and in the other form findLen as well, is inserted
                        ' three times, so the author condition combines three separate terms.
                        sTmp &= ᜁ.azf & findFilter & ᜁ.ᥚᜇ & findFilter & ᜁ.ᥜᜇ & findFilter & ᜁ.ᥞᜇ
                    Else
                        sTmp &= ᜁ.ᥠᜇ & findLen.ToString & ᜁ.ᥢᜇ & findFilter & ᜁ.ᥤᜇ & findLen.ToString & ᜁ.ᥦᜇ & findFilter & ᜁ.ᥨᜇ & findLen.ToString & ᜁ.ᥪᜇ & findFilter & ᜁ.ᥬᜇ
                    End If
                ElseIf optSeria.Checked Then
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.azh & findFilter & ᜁ.ᥰᜇ
                    Else
                        sTmp &= ᜁ.ᥲᜇ & findLen.ToString & ᜁ.ᜂᜈ & findFilter & ᜁ.ᜄᜈ
                    End If
                ElseIf optGenre.Checked Then
                    ' Here genre must be checked explicitly, so if none of the four options is
                    ' checked no search condition is added.
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.ᜆᜈ & findFilter & ᜁ.ᜈᜈ
                    Else
                        sTmp &= ᜁ.ᜊᜈ & findLen.ToString & ᜁ.ᜌᜈ & findFilter & ᜁ.ᜎᜈ
                    End If
                End If
            End If
            ' The main list ignores formatText; only language narrows it further.
            If langText.Length > 0 Then
                sTmp &= ᜁ.ᜐᜈ & langFilter & ᜁ.azj
            End If
            Dim sortExpr As String
            sortExpr = ᜁ.azl
            Dim sortColumn As String, sortOrder As String
            sortColumn = "" : sortOrder = ᜁ.azn
            ' The default sort applies unless this extended property is non-empty. In that case
            ' the stored column becomes the sort, another property can switch it to descending,
            ' and a further term is appended for every column except one.
            If DT_Main.ExtendedProperties(ᜁ.ᜀᜈ) <> "" Then
                sortColumn = DT_Main.ExtendedProperties(ᜁ.azq)
                sortExpr = sortColumn
                If DT_Main.ExtendedProperties(ᜁ.azs) = ᜁ.azt Then
                    sortExpr &= ᜁ.ᜠᜈ
                    sortOrder = ᜁ.ᜢᜈ
                End If
                If sortColumn <> ᜁ.ᜤᜈ Then
                    sortExpr &= ᜁ.ᜦᜈ
                End If
            End If
            ' Select applies the filter and sort, and CopyToDataTable gives DSB its own table;
            ' with no matching rows this line throws and control goes to EndSub.
            DT = DT_Main.Select(sTmp, sortExpr).CopyToDataTable
            DT.TableName = ᜁ.ᜨᜈ
            DSB.Tables.Add(DT)
            dgvBooks.DataSource = DSB
            dgvBooks.DataMember = ᜁ.ᜪᜈ
            If sortColumn <> "" Then
                ' The glyph is set by hand because the grid is bound to a pre-sorted table rather
                ' than sorted by the grid itself.
                dgvBooks.Columns(sortColumn).HeaderCell.SortGlyphDirection =
IIf(sortOrder = ᜁ.ᜬᜈ, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
            End If
            Application.DoEvents()
            QueryScroll(DSB.Tables(ᜁ.ᜮᜈ), langText)
            ' The fixed columns total 40+40+50+120+40 = 290, and the four proportional shares add
            ' up to 1.0. For a grid 1111 wide, 1111-21-290 = 800 gives widths of 164, 272, 164 and
            ' 200.
            gridWidth = gridWidth - 290
            Dim col As DataGridViewColumn = Nothing
            For Each col In dgvBooks.Columns
                With col
                    Select Case col.Name
                        Case ᜁ.ᜰᜈ
                            .HeaderText = ᜁ.azu
                            .Width = gridWidth * 0.205
                        Case ᜁ.ᝂᜈ
                            .HeaderText = ᜁ.ᝄᜈ
                            .Width = gridWidth * 0.34
                        Case ᜁ.ᝆᜈ
                            .HeaderText = ᜁ.ᝈᜈ
                            .Width = gridWidth * 0.205
                        Case ᜁ.ᝊᜈ
                            .HeaderText = ᜁ.ᝌᜈ
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.ᝎᜈ
                            .HeaderText = ᜁ.ᝐᜈ
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.azw
                            .HeaderText = ᜁ.azy
                            .Width = 50
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            ' This column can be sorted by clicking only when searching by author.
                            If optAutor.Checked Then
                                .SortMode = DataGridViewColumnSortMode.Automatic
                            Else
                                .SortMode = DataGridViewColumnSortMode.NotSortable
                            End If
                        Case ᜁ.baa
                            .HeaderText = ᜁ.ᝀᜈ
                            .Width = gridWidth * 0.25
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bad
                            .HeaderText = ᜁ.baf
                            .Width = 120
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case ᜁ.bah
                            .HeaderText = ᜁ.ᝠᜈ
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        ' Any column not named above stays bound but hidden.
                        Case Else
                            .Visible = False
                    End Select
                End With
            Next

        Else

            ' With filterId 0 the filter starts from a base fragment; otherwise the id is
            ' inserted, followed by a trailing space.
            If filterId = 0 Then
                sTmp = ᜁ.ᝢᜈ
            Else
                sTmp = ᜁ.ᝤᜈ & filterId.ToString & " "
            End If
            ' Restricts the list to the current UserID.
            If optMyList.Checked Then
                sTmp &= ᜁ.ᝦᜈ & UserID.ToString & " "
            End If
            If findText.Length > 0 Then
                If optName.Checked Then
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.ᝨᜈ & findFilter & ᜁ.ᝪᜈ
                    Else
                        sTmp &= ᜁ.ᝬᜈ & findLen.ToString & ᜁ.ᝮᜈ & findFilter & ᜁ.ᝰᜈ
                    End If
                ElseIf optAutor.Checked Then
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.bak & findFilter & ᜁ.គᜈ & findFilter & ᜁ.ងᜈ & findFilter & ᜁ.ឆᜈ
                    Else
                        sTmp &= ᜁ.ឈᜈ & findLen.ToString & ᜁ.ដᜈ & findFilter & ᜁ.ឌᜈ & findLen.ToString & ᜁ.ណᜈ & findFilter & ᜁ.ថᜈ & findLen.ToString & ᜁ.ធᜈ & findFilter & ᜁ.បᜈ
                    End If
                ElseIf optSeria.Checked Then
                    If chkFullFind.Checked Then
                        sTmp &= ᜁ.ពᜈ & findFilter & ᜁ.កᜈ
                    Else
                        sTmp &= ᜁ.រᜈ & findLen.ToString & ᜁ.វᜈ & findFilter & ᜁ.ឞᜈ
                    End If
                ElseIf chkFullFind.Checked Then
                    sTmp &= ᜁ.ហᜈ & findFilter & ᜁ.អᜈ
                Else
                    sTmp &= ᜁ.ឤᜈ & findLen.ToString & ᜁ.ឦᜈ & findFilter & ᜁ.ឨᜈ
                End If
            End If
            ' Format filtering exists only in this branch.
            If formatText.Length > 0 Then
                sTmp &= ᜁ.ឪᜈ & formatFilter & ᜁ.ឬᜈ ''format
            End If
            If langText.Length > 0 Then
                sTmp &= ᜁ.ឮᜈ & langFilter & ᜁ.ឰᜈ
            End If
            ' The appended fragments can end in a space, so it is trimmed before Select parses the
            ' expression.
            sTmp = sTmp.TrimEnd()
            ' The sort order here is fixed, and an empty match throws just as in the main branch.
            DT = DT_Full.Select(sTmp, ᜁ.ឲᜈ).CopyToDataTable 'order
            DT.TableName = ᜁ.ban
            DSB.Tables.Add(DT)
            ' Here the table is post-processed before binding, whereas the main branch binds first
            ' and calls QueryScroll afterwards.
            QueryScrollFormat(DSB.Tables(ᜁ.bap), formatText)
            If FindListType = enmListType.FullList OrElse FindListType = enmListType.MyList Then
                QueryScroll(DSB.Tables(ᜁ.bar), langText)
            End If
            dgvBooks.DataSource = DSB
            dgvBooks.DataMember = ᜁ.bat

            Application.DoEvents()
            ' The fixed columns total 40+60+40+150+120+40 = 450. For a grid 1171 wide, 700
            ' remains, split roughly as 123, 253, 118, 103 and 103.
            gridWidth = gridWidth - 450
            ' Left cell padding of 10 and 3 pixels for the two columns that use them.
            Dim WP1 As New Padding(10, 0, 0, 0)
            Dim WP2 As New Padding(3, 0, 0, 0)
            Dim col As DataGridViewColumn = Nothing
            For Each col In dgvBooks.Columns
                With col
                    Select Case col.Name
                        Case ᜁ.bav
                            .HeaderText = ᜁ.bax
                            .Width = gridWidth * 0.176
                        Case ᜁ.baz
                            .HeaderText = ᜁ.bbb
                            .Width = gridWidth * 0.362
                        Case ᜁ.bbd
                            .HeaderText = ᜁ.bbf
                            .Width = gridWidth * 0.169
                        Case ᜁ.bbg
                            .HeaderText = ᜁ.bbi
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bbk
                            .HeaderText = ᜁ.ៜᜈ
                            .Width = 60
                            .DefaultCellStyle.Padding = WP1
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bbn
                            .HeaderText = ᜁ.bbp
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case ᜁ.bbr
                            .HeaderText = ᜁ.bbt
                            .Width = 150
                            .DefaultCellStyle.Padding = WP2
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bbv
                            .HeaderText = ᜁ.bbx
                            .Width = 120
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case ᜁ.bbz
                            .HeaderText = ᜁ.bcb
                            .Width = gridWidth * 0.147
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bcd
                            .HeaderText = ᜁ.bcf
                            .Width = gridWidth * 0.147
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case ᜁ.bch
                            .HeaderText = ᜁ.bcj
                            .Width = 40
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Case Else
                            .Visible = False
                    End Select
                End With
            Next
        End If

' Reached both normally and from errors. Resume Next keeps the cleanup going, for example when
' selectRow is beyond the new row count.
EndSub:
        On Error Resume Next
        If dgvBooks.Rows.Count > 0 Then
            If selectRow > -1 Then
                dgvBooks.Rows(selectRow).Selected = True
                If firstRow = -1 Then
                    dgvBooks.FirstDisplayedScrollingRowIndex = selectRow
                Else
                    dgvBooks.FirstDisplayedScrollingRowIndex = firstRow
                End If
                selectRow = -1 : firstRow = -1
            End If
        End If
        dgvBooks.Visible = True
        PlsDisable()
        sTmp = ᜁ.bcl
        ' No table means the query failed or matched nothing. Both that case and an empty table
        ' show a red Please message, differing only in one text argument, while otherwise LN shows
        ' the count with a singular or plural word chosen by rowCount = 1.
        If DSB.Tables(ᜁ.bcn) Is Nothing Then
            LN.Text = ""
            Please(True, sTmp, FCX, FCY, 1.5F, enmColorThemes.Red, True, True, 5, False, 35, False, False, ᜁ.bcp, 9.75F, FontStyle.Bold)
        Else
            rowCount = DSB.Tables(ᜁ.bcr).Rows.Count
            If rowCount = 0 Then
                LN.Text = ""
                Please(True, sTmp, FCX, FCY, 1.5F, enmColorThemes.Red, True, True, 5, False, 35, False, False, ᜁ.bct, 9.75F, FontStyle.Bold)
            Else
                LN.Text = rowCount.ToString & ᜁ.bcv & IIf(rowCount = 1, ᜁ.bcx, ᜁ.bcz)
            End If
        End If
        dgvBooks.Tag = CByte(0)
        Dim endTime As DateTime = Now
        elapsed = endTime.Subtract(startTime)
        ' langText is reused to hold the elapsed seconds, which SaveSetting writes to the
        ' application's registry settings.
        langText = Format(elapsed.TotalSeconds, ᜁ.bdb)
        SaveSetting(ᜁ.bdd, ᜁ.bde, ᜁ.bdg, langText)

        RefreshState()
        ' The connection goes to CloseDataBase on every exit path, including when it was already
        ' open before this call.
        CloseDataBase(DB)
        txtFind.Focus()
    End Sub

End Class
