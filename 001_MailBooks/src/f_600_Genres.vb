' Lets the user pick subjects for a genre and collect them in txtGenres. Load reads a genre table
' and a subject table once, lists the genres in dgvG, and each genre selection filters the subject
' table in memory into dgvS through GetSubjects. btnAdd and btnDel add to or trim the text, and
' btnSave sets DataExists before closing. FormClosing reads DataExists and GenreExists to decide
' which confirmation to show. The grid mouse handlers only restyle cells and switch the cursor,
' and double-clicking a text column opens f_810_Information through ShowInfo.
Imports System.Data.SqlClient
Public Class f_600_Genres

    ''' <summary>
    ''' Read only in FormClosing and never assigned inside this form, so whoever opens the form must
    ''' set it first.
    ''' </summary>
    Public GenreExists As Boolean = False
    ''' <summary>
    ''' Set True only by btnSave. FormClosing treats True as a save and False as a close without
    ''' saving, and may reset it to False when the user answers No.
    ''' </summary>
    Public DataExists As Boolean = False

    ''' <summary>
    ''' Genre rows, loaded once in Load and used only there to fill dgvG.
    ''' </summary>
    Private dtG As DataTable = Nothing
    ''' <summary>
    ''' Subject rows for every genre, loaded once and kept so GetSubjects can filter them on each
    ''' genre selection without running another query.
    ''' </summary>
    Private dtS As DataTable = Nothing

    ''' <summary>
    ''' There are two cases. After Save with an empty box and GenreExists set, the user is asked to
    ''' confirm. Closing without Save while the box has text also asks, and a No keeps the form
    ''' open.
    ''' </summary>
    Private Sub f_600_Genres_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
      Handles Me.FormClosing
        Dim s As String
        s = txtGenres.Text
        If DataExists Then
            If s.Length = 0 Then
                If GenreExists Then
                    ' Yes leaves the box empty and DataExists True. No turns this into an unsaved
                    ' close.
                    If MsgEx(_633_MsgS02, enmMsgTypes.mQuestion, FCX, FCY) _
                        = enmMsgResult.mYes Then
                        txtGenres.Text = ""
                    Else
                        DataExists = False
                    End If
                End If
            End If
        Else
            If s.Length > 0 Then
                ' Setting e.Cancel stops the close, so the typed text is not dropped.
                If (MsgEx(_633_MsgS04, enmMsgTypes.mQuestion, FCX, FCY) = enmMsgResult.mNo) Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any runtime error jumps to ERR_RTN and closes the form. A failed first query only exits the
    ''' sub, while a failed second query also closes the form.
    ''' </summary>
    Private Sub f_600_Genres_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo ERR_RTN

        sTmp = _6001_Sql
        If Not OpenTable(dtG, sTmp, e_ShowMsg.mYes, FCX, FCY, Nothing) Then
            Exit Sub
        End If

        dtG.TableName = _6002_T
        dtG.AcceptChanges()

        sTmp = _6003_Sql
        If Not OpenTable(dtS, sTmp, e_ShowMsg.mYes, FCX, FCY, Nothing) Then
            GoTo ERR_RTN
        End If

        dtS.TableName = _6004_T
        dtS.AcceptChanges()

        ' The columns are rebuilt each load so the Rows.Add calls below can rely on position. dgvG
        ' gets ID, genre text, category ID and publisher; dgvS gets two IDs, detail text,
        ' publisher ID and publisher name.
        dgvG.Columns.Clear()
        dgvS.Columns.Clear()

        DGV_AddColumn(dgvG, _6032_GenreID, _6028_gID, False, 100)
        ' The text column is the only one sized to the grid: grid width minus the scrollbar width
        ' and 3, e.g. 400 - (17 + 3) = 380.
        DGV_AddColumn(dgvG, _6029_Genres, _6030_Genre, True, dgvG.Width - (VSBWidth + 3), eDGV_ColType.Automatic, eDGV_Align.Left, "", 5)
        DGV_AddColumn(dgvG, _6031_CatID, _0006_Cat, False, 100)
        DGV_AddColumn(dgvG, _0017_Publisher, _0018_Pub, False, 100)

        DGV_AddColumn(dgvS, _6005_EmailDetailID, _6006_dID, False, 100)
        DGV_AddColumn(dgvS, _6009_DetailGenreID, _6010_dgID, False, 100)
        DGV_AddColumn(dgvS, _6007_Detail, _6008_GenreDetail, True, dgvS.Width - (VSBWidth + 3), eDGV_ColType.Automatic, eDGV_Align.Left, "", 5)
        DGV_AddColumn(dgvS, _6016_EmailPublisherID, _6017_pID, False, 100)
        DGV_AddColumn(dgvS, _6018_PublisherName, _6019_Publisher, False, 100)

        dgvG.Rows.Clear()
        dgvS.Rows.Clear()
        ' The row count is converted to Boolean, so any nonzero count is True. With zero genres
        ' the code falls through to ERR_RTN and the form closes.
        If dtG.Rows.Count Then
            With dgvG
                Dim r As DataRow

                For Each r In dtG.Rows
                    ' Values are passed in the same order as the columns added above; the ID and
                    ' the publisher name go through ToString.
                    .Rows.Add(r.Item(_6002_F_GenreID).ToString,
                                          r.Item(_6030_F_Genre),
                                          r.Item(_0006_F_CatID),
                                          r.Item(_0018_F_PubName).ToString)
                Next

                ' Selecting the first row raises SelectionChanged, which fills dgvS with that
                ' genre's subjects.
                dgvG.Rows(0).Selected = True

                ' Do not want it initially
                .ShowCellToolTips = True
            End With
            ' Exit Sub skips ERR_RTN, which would otherwise close the form.
            Exit Sub
        End If

ERR_RTN:
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears dgvS, then takes the rows of dtS that match the filter prefix joined to the genre
    ''' number, sorted by _6022_srt. For genre 12, "12" is appended to _6021_flt. Returns True after
    ''' a normal run even when nothing matches, and False when an error jumps to ERR_RTN.
    ''' </summary>
    Private Function GetSubjects(ByRef GenreID As Integer) As Boolean
        Dim r() As DataRow
        Dim er As DataRow
        Dim bRtn As Boolean = False

        On Error GoTo ERR_RTN

        dgvS.Rows.Clear()
        r = dtS.Select(_6021_flt & GenreID.ToString, _6022_srt)
        If r.Length > 0 Then

            For Each er In r

                ' The values follow the dgvS column order built in Load.
                dgvS.Rows.Add(er.Item(_6004_F_SubjectID).ToString,
                  er.Item(_6011_F_GenreID),
                  er.Item(_6008_F_Subject),
                  er.Item(_6020_F_PubID),
                  er.Item(_0018_F_PubName).ToString)
            Next

            ' This runs only when at least one row matched, so an empty result leaves dgvS with no
            ' rows and nothing selected.
            dgvS.Rows(0).Selected = True

        End If

        bRtn = True
' Both the normal path and the error path reach this label; bRtn is True only when the code above
' finished.
ERR_RTN:
        Return bRtn

    End Function

    ''' <summary>
    ''' m is the prompt and T the text to show. An empty T shows a short no-information notice
    ''' instead of the dialog. HeightForm defaults to 350, and btnHelp passes 310.
    ''' </summary>
    Private Sub ShowInfo(m As String, T As String, Optional HeightForm As Integer = 350)
        On Error GoTo ERR_RTN

        If T = "" Then
            DataActionMsg(enmDataTypes.NoAccessibleInfo, enmOperTypes.NOP, enmSuccess.NOP, 1.5, FCX, FCY)
        Else
            With f_810_Information
                .HeightForm = HeightForm
                .TextFont = GetNewFont(_8107_TxtFont, 9.75, False)
                .FCX = FCX
                .FCY = FCY
                .TextType = e_TxtType.TXT
                .Prompt = m
                .TextOrFileName = T
                .Title = _1001_t
                .ShowDialog()
            End With
        End If

' Both the normal path and any error land here, so CloseForm runs after the modal dialog returns.
ERR_RTN:
        CloseForm(f_810_Information)
    End Sub

    Private Sub dgvG_CellMouseClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                  Handles dgvG.CellMouseClick
        On Error Resume Next
        ' Clicks on the column header have row index -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        With dgvG.Rows(e.RowIndex).Cells(e.ColumnIndex)
            .Style.BackColor = dgvG.Cell_SelBackColor
            .Style.SelectionBackColor = dgvG.Cell_SelBackColor
        End With

    End Sub

    Private Sub dgvG_CellMouseDoubleClick(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                            Handles dgvG.CellMouseDoubleClick

        If e.RowIndex > -1 Then
            ' Only the second column, the genre text column added in Load, opens the text viewer.
            If e.ColumnIndex = 1 Then

                With dgvG.Rows(e.RowIndex)
                    ShowInfo(.Cells(_6030_Genre).Value,
                              .Cells(_6029_Genres).Value)

                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The cell to the right decides the style. An empty neighbour gives the normal or selected
    ''' colour and the default cursor; a non-empty one gives the hover colour and a hand cursor. On
    ''' a selected row the selection colour becomes LightSteelBlue.
    ''' </summary>
    Private Sub dgvG_CellMouseEnter(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                      Handles dgvG.CellMouseEnter

        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With dgvG.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If CBool(dgvG.Rows(e.RowIndex).
                           Cells(e.ColumnIndex + 1).Value = "") Then  ' Not cover page

                If CBool(dgvG.Rows(e.RowIndex).Selected) Then    ' File selected
                    .Style.BackColor = dgvG.Cell_SelBackColor
                    .Style.SelectionBackColor = dgvG.Cell_SelBackColor
                Else
                    .Style.BackColor = dgvG.Cell_BackColor
                    .Style.SelectionBackColor = dgvG.Cell_BackColor
                End If
                dgvG.Cursor = System.Windows.Forms.Cursors.Default

            Else

                If CBool(dgvG.Rows(e.RowIndex).Selected) Then    ' File selected
                    .Style.BackColor = dgvG.HoverColor
                    .Style.SelectionBackColor = Color.LightSteelBlue
                Else
                    .Style.BackColor = dgvG.HoverColor
                    .Style.SelectionBackColor = dgvG.HoverColor
                End If
                dgvG.Cursor = System.Windows.Forms.Cursors.Hand

            End If

        End With

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Both branches set the same colours, so the cell returns to Cell_BackColor with
    ''' Cell_SelBackColor as its selection colour whether or not its row is selected.
    ''' </summary>
    Private Sub dgvG_CellMouseLeave(ByVal sender As Object, _
                 ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                    Handles dgvG.CellMouseLeave
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With dgvG.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If CBool(dgvG.Rows(e.RowIndex).Selected) Then    ' File selected
                .Style.BackColor = dgvG.Cell_BackColor
                .Style.SelectionBackColor = dgvG.Cell_SelBackColor

            Else

                .Style.BackColor = dgvG.Cell_BackColor
                .Style.SelectionBackColor = dgvG.Cell_SelBackColor
            End If
            dgvG.Cursor = System.Windows.Forms.Cursors.Default

        End With
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' This acts only on a selected row. It picks the selection colour from the neighbouring cell
    ''' by the same rule as the enter handler.
    ''' </summary>
    Private Sub dgvG_CellMouseUp(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                      Handles dgvG.CellMouseUp
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub

        If CBool(dgvG.Rows(e.RowIndex).Selected) Then
            With dgvG.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If CBool(dgvG.Rows(e.RowIndex).
                               Cells(e.ColumnIndex + 1).Value = "") Then  ' Not cover page
                    .Style.SelectionBackColor = dgvG.Cell_SelBackColor
                Else
                    .Style.SelectionBackColor = Color.LightSteelBlue
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Val turns the ID cell into a number and gives 0 for empty or non-numeric text. If no row is
    ''' selected, the read fails under Resume Next, i stays 0, and GetSubjects still runs with 0.
    ''' </summary>
    Private Sub dgvG_SelectionChanged(sender As Object, _
               e As EventArgs) Handles dgvG.SelectionChanged
        Dim i As Integer
        On Error Resume Next

        i = Val(dgvG.SelectedRows(0).Cells(_6031_GenreID).Value)
        GetSubjects(i)

        On Error GoTo 0
    End Sub

    Private Sub dgvS_CellMouseClick(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                      Handles dgvS.CellMouseClick
        If e.RowIndex < 0 Then Exit Sub
        With dgvS.Rows(e.RowIndex).Cells(e.ColumnIndex)
            .Style.BackColor = dgvG.Cell_SelBackColor
            .Style.SelectionBackColor = dgvG.Cell_SelBackColor
        End With
    End Sub

    Private Sub dgvS_CellMouseDoubleClick(sender As Object,
           e As DataGridViewCellMouseEventArgs) _
                  Handles dgvS.CellMouseDoubleClick

        If e.RowIndex > -1 Then
            ' Column 2 is the detail text column of dgvS.
            If e.ColumnIndex = 2 Then

                With dgvS.Rows(e.RowIndex)
                    ShowInfo(.Cells(_6008_Subject).Value,
                              .Cells(_6007_Detail).Value)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same neighbour-cell styling rule as the dgvG enter handler, here to dgvS.
    ''' </summary>
    Private Sub dgvS_CellMouseEnter(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                      Handles dgvS.CellMouseEnter

        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With dgvS.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If CBool(dgvS.Rows(e.RowIndex).
                           Cells(e.ColumnIndex + 1).Value = "") Then  ' Not cover page

                If CBool(dgvS.Rows(e.RowIndex).Selected) Then    ' File selected
                    .Style.BackColor = dgvS.Cell_SelBackColor
                    .Style.SelectionBackColor = dgvS.Cell_SelBackColor
                Else
                    .Style.BackColor = dgvS.Cell_BackColor
                    .Style.SelectionBackColor = dgvS.Cell_BackColor
                End If
                dgvS.Cursor = System.Windows.Forms.Cursors.Default

            Else

                If CBool(dgvS.Rows(e.RowIndex).Selected) Then    ' File selected
                    .Style.BackColor = dgvS.HoverColor
                    .Style.SelectionBackColor = Color.LightSteelBlue
                Else
                    .Style.BackColor = dgvS.HoverColor
                    .Style.SelectionBackColor = dgvS.HoverColor
                End If
                dgvS.Cursor = System.Windows.Forms.Cursors.Hand

            End If

        End With

        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' As in dgvG, both branches restore the same colours and the default cursor.
    ''' </summary>
    Private Sub dgvS_CellMouseLeave(ByVal sender As Object, _
         ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles dgvS.CellMouseLeave

        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        With dgvS.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If CBool(dgvS.Rows(e.RowIndex).Selected) Then    ' File selected
                .Style.BackColor = dgvS.Cell_BackColor
                .Style.SelectionBackColor = dgvS.Cell_SelBackColor
            Else
                .Style.BackColor = dgvS.Cell_BackColor
                .Style.SelectionBackColor = dgvS.Cell_SelBackColor
            End If
            dgvS.Cursor = System.Windows.Forms.Cursors.Default

        End With
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Like the dgvG handler, this sets only the selection colour, and only on a selected row.
    ''' </summary>
    Private Sub dgvS_CellMouseUp(ByVal sender As Object, _
                       ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                              Handles dgvS.CellMouseUp
        On Error Resume Next
        If e.RowIndex < 0 Then Exit Sub
        If CBool(dgvS.Rows(e.RowIndex).Selected) Then    ' File selected
            With dgvS.Rows(e.RowIndex).Cells(e.ColumnIndex)
                If CBool(dgvS.Rows(e.RowIndex).
                               Cells(e.ColumnIndex + 1).Value = "") Then  ' Not cover page
                    .Style.SelectionBackColor = dgvS.Cell_SelBackColor
                Else
                    .Style.SelectionBackColor = Color.LightSteelBlue
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Takes the subject text of the selected dgvS row. An empty box takes the subject as its whole
    ''' text. A box that already holds a semicolon, or that equals the subject, gets a warning
    ''' instead. Otherwise the delimiter and the subject are appended.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        On Error Resume Next

        Dim s As String
        Dim param As Integer
        Dim t As String

        t = txtGenres.Text
        s = dgvS.SelectedRows(0).
                  Cells(_6008_Subject).Value

        If t.Length = 0 Then
            txtGenres.Text = s
            GoTo ERR_RTN
        End If

        ' Check if subject alredy there
        param = InStr(t, ";", CompareMethod.Binary)
        ' InStr returns the 1-based position of the first semicolon, or 0 when there is none.
        If param > 0 Then
            MsgEx(_633_MsgS07, enmMsgTypes.mWarning, FCX, FCY)
            GoTo ERR_RTN
        Else
            If CBool(s = t) Then
                MsgEx(_633_MsgS08, enmMsgTypes.mWarning, FCX, FCY)
                GoTo ERR_RTN
            End If

        End If
        txtGenres.Text += _6003_delimitter +
                          dgvS.SelectedRows(0).
                          Cells(_6008_Subject).Value
ERR_RTN:
        ' Every path ends here and gives focus back to the subject grid.
        dgvS.Focus()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' With no semicolon the whole box is cleared. Otherwise param - 1 counts the characters before
    ''' the semicolon and is passed to Lefts: in "Art;Music" the semicolon is at 4, so 3 is passed.
    ''' </summary>
    Private Sub btnDel_Click(sender As Object, e As EventArgs) _
                        Handles btnDel.Click
        On Error Resume Next

        Dim param As Integer

        Dim t As String
        t = txtGenres.Text

        If t.Length = 0 Then GoTo ERR_RTN

        ' Check if subject alredy there
        param = InStr(t, ";", CompareMethod.Binary)
        If param = 0 Then
            txtGenres.Text = ""
        Else
            txtGenres.Text = Lefts(t, param - 1)
        End If

        ' The delete notice shows whenever the box was not empty.
        DataActionMsg(enmDataTypes.Data,
        enmOperTypes.DELETE, enmSuccess.YES, 1, FCX, FCY)
ERR_RTN:
        dgvS.Focus()
        On Error GoTo 0
    End Sub


    ''' <summary>
    ''' 310 overrides the default height of ShowInfo, and SaveSetting stores "1" under the Help
    ''' section of the VB settings store.
    ''' </summary>
    Private Sub btnHelp_Click(sender As Object, _
            e As EventArgs) Handles btnHelp.Click

        sTmp = _6410_Help
        ShowInfo(_1007_H, sTmp, 310)
        SaveSetting(_6409_gen, "Help", _6033_glm, "1")
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' DataExists must be set before Me.Close so that FormClosing takes the saved branch. The write
    ''' notice appears only when the box has text.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        DataExists = True
        With txtGenres
            If .TextLength > 0 Then
                DataActionMsg(enmDataTypes.Data,
                enmOperTypes.WRITE, enmSuccess.YES, 1, FCX, FCY)
            End If
        End With

        Me.Close()
    End Sub
End Class
