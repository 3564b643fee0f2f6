''' <summary>
''' Shows logged request, send and get records in a grid that fills the main window's area, with a
''' text search over them. Load builds the seven grid columns and Resize shares the leftover width
''' among the flexible ones. Each route to a listing (Enter in the search box, the search button,
''' refresh and the three record-kind options) ends in the parameterless btnEnter_Click. That
''' routine builds a filter in the shared sTmp field, selects matching rows from the chosen table in
''' m_Common.DS and copies them into the grid. The find panel is revealed the first time a record
''' kind is chosen.
''' </summary>
Public Class f_300_Logs
    Inherits MailBooks.RForm

#Region "Form Procedures"
    'Form Load ----------------------------------------------------------------
    Private Sub f_300_Logs_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        On Error GoTo ErrHandler
        ' --------------------------------------------------------------------------------


        ' FORMAT LIST
        dgvLogs.Columns.Clear()
        ' Column order here must match the column order of the data tables, because rows are later
        ' added positionally from each DataRow's ItemArray.
        DGV_AddColumn(dgvLogs, c_Logs.dln, c_Logs.dlnneh, True, 140, eDGV_ColType.Automatic, eDGV_Align.Center, "", 0, 0, eDGV_SortMode.Sortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "") '           Log Date
        DGV_AddColumn(dgvLogs, c_Logs.dun, c_Logs.dunneh, True, 150, eDGV_ColType.Automatic, eDGV_Align.Left, "", 0, 0, eDGV_SortMode.Sortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "") '           User Name
        DGV_AddColumn(dgvLogs, c_Logs.dbt, c_Logs.dbtneh, True, 300, eDGV_ColType.Automatic, eDGV_Align.Left, "", 0, 0, eDGV_SortMode.Sortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "") '           Book Title
        DGV_AddColumn(dgvLogs, c_Logs.dbn, c_Logs.dbnneh, True, 40, eDGV_ColType.Automatic, eDGV_Align.Center, "", 0, 0, eDGV_SortMode.NotSortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "") '     Book Number
        DGV_AddColumn(dgvLogs, c_Logs.dba, c_Logs.dbaneh, True, 60, eDGV_ColType.Automatic, eDGV_Align.Center, "", 0, 0, eDGV_SortMode.NotSortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "")
        DGV_AddColumn(dgvLogs, c_Logs.dms, c_Logs.dmsneh, True, 110, eDGV_ColType.Automatic, eDGV_Align.Left, "", 0, 0, eDGV_SortMode.Sortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "") '           Mail Status
        DGV_AddColumn(dgvLogs, c_Logs.dmm, c_Logs.dmmneh, True, 300, eDGV_ColType.Automatic, eDGV_Align.Left, "", 0, 0, eDGV_SortMode.NotSortable, 0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing, eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "")

        ' POSITION
        Left = f_000_Main.Left
        Top = f_000_Main.Top
        Height = f_000_Main.Height
        Width = f_000_Main.Width

        Exit Sub 'ok -----------------------------------------------------------------

ErrHandler:
        ' Any failure while building the grid closes the form instead of leaving it half set up.
        Close()
    End Sub
    'Form Resize  -------------------------------------------------------------
    Private Sub f_300_Logs_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Resize can run before Load has built the columns, so errors from missing columns are
        ' skipped here.
        On Error Resume Next
        ' --------------------------------------------------------------------------------


        With dgvLogs
            ' The 352 equals the fixed columns 0, 3, 4 and 5 (140+40+60+110) plus a 2-pixel
            ' margin. For a 1000-wide grid with a 17-pixel scroll bar, rW is 631.
            Dim rW As Integer = .Width - 352 - SystemInformation.VerticalScrollBarWidth
            ' With rW 631, column 1 gets 126 and column 2 gets 252, since CInt rounds 252.4 down.
            .Columns(1).Width = CInt(rW * 0.2)
            .Columns(2).Width = CInt(rW * 0.4)

            Dim cW As Integer = 0
            For I As Integer = 0 To 5
                cW += .Columns(I).Width
            Next
            ' The last column takes what remains. In the example, columns 0 to 5 add up to 728, so
            ' column 6 gets 1000-728-17-2 = 253.
            .Columns(6).Width = .Width - cW - SystemInformation.VerticalScrollBarWidth - 2
        End With

        On Error GoTo 0
    End Sub
    'Blocking --------------------------------------------------------------------------
    Private Sub txtFind_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFind.KeyPress
        ' Pressing Enter in the search box runs the same search as the search button.
        If e.KeyChar = Chr(Keys.Enter) Then btnEnter_Click()
    End Sub
#End Region

#Region "Listing Records"
    'Botones de forma Request/Send/Get ------------------------------------------------
    Private Sub optRequest_Click(sender As Object, e As System.EventArgs) Handles optRequest.Click
        ' Click also fires when the option is already selected, so only a checked option reloads
        ' the list.
        If optRequest.Checked = False Then Exit Sub
        ' --------------------------------------------------------------------------------

        If Not pnlFind.Visible Then Find_Show()
        btnEnter_Click()

        'Ok -----------------------------------------------------------------

    End Sub
    Private Sub optSend_Click(sender As Object, e As System.EventArgs) Handles optSend.Click
        If optSend.Checked = False Then Exit Sub
        ' --------------------------------------------------------------------------------

        If Not pnlFind.Visible Then Find_Show()
        btnEnter_Click()

        'Ok -----------------------------------------------------------------

    End Sub
    Private Sub optGet_Click(sender As Object, e As System.EventArgs) Handles optGet.Click
        If optGet.Checked = False Then Exit Sub
        ' --------------------------------------------------------------------------------

        If Not pnlFind.Visible Then Find_Show()
        btnEnter_Click()

        'Ok -----------------------------------------------------------------

    End Sub
    'Botones de operación -------------------------------------------------------------
    Private Sub btnExit_Click(sender As Object, e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets the search to an empty text and the name field. With an empty text every row of the
    ''' chosen table is listed.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As System.EventArgs) Handles btnRefresh.Click
        ' --------------------------------------------------------------------------------

        'Limpa la caja de texto
        txtFind.Text = ""
        'Limpia las opciones de busqueda
        optName.Checked = True
        btnEnter_Click()

        'Ok -----------------------------------------------------------------

    End Sub
    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        btnEnter_Click()
    End Sub
    ''' <summary>
    ''' Does the real search. The record-kind option picks the table and the search option picks the
    ''' field. The search runs with the other controls hidden and a wait message shown, and the code
    ''' after ErrHandler restores them on every path.
    ''' </summary>
    Private Sub btnEnter_Click()
        On Error GoTo ErrHandler
        ' ------------------------------------------------------------------------------ ' 

        Dim iFields As String()            '                                                ' Campo
        Dim sTextFind As String         '                                                ' Texto a buscar
        Dim rows() As DataRow           '                                                ' Filas que se van a mostrar
        Dim nTextLen As Integer         '                                                ' Numero de caracteres en la cajas de texto
        Dim I As Integer                '                                                ' Contador para lazos controlados
        Dim sFilter As System.Windows.Forms.Control

        ' DISABLE CONTROLS
        For Each sFilter In Controls
            ' Only the two panels stay visible, so no other input can start a second search while
            ' this one runs.
            If sFilter.Name <> pnlLogs.Name And sFilter.Name <> pnlFind.Name Then sFilter.Visible = False
        Next sFilter
        dgvLogs.Rows.Clear()

        ' SHOWS MESSAGE
        m_Messages.PlsEnable(FCX, FCY, True, enmColorThemes.Blue)

        'Carga en nTextLen el numero de caracteres contenidos en la caja de texto
        sTextFind = txtFind.Text.ToUpper().Trim()
        nTextLen = sTextFind.Length

        ' FILTER TO SEARCH BASED ON OPTIONS
        Erase rows
        ReDim iFields(6)
        I = 0 ' TMP
        ' sTmp is a shared field, not a local. An empty filter makes DataTable.Select return all
        ' rows.
        sTmp = "" '...... STILL SHOWING ALL ROWS
        If (sTextFind.Length > 0) Then
            ' Quotes are doubled and the LIKE wildcards * and % are bracketed, so the user's text
            ' is matched literally inside the filter expression.
            sTextFind = sTextFind.Replace("'", "''").Replace("*", "[*]").Replace("%", "[%]")

            ' The options are tested in turn and a later checked one overwrites sTmp, so owner
            ' beats author and author beats name.
            If (optName.Checked) Then _
                sTmp = c_Logs.dbt_ & sTextFind & c_GeneralKeys.lk_
            If (optAutor.Checked) Then _
                sTmp = c_BooksCollections.bvb_ & sTextFind & c_GeneralKeys.lk_
            If (optOwner.Checked) Then _
                sTmp = c_Logs.dun_ & sTextFind & c_GeneralKeys.lk_

        End If

        ' FILTER TO SEARCH BASED ON WHAT BOOK
        If (optRequest.Checked) Then
            ' The second argument to Select is the sort column, which orders the rows before they
            ' reach the grid.
            rows = m_Common.DS.Tables(ta_Request.sTtbl_).Select(sTmp, ta_Request.crqn) 'BY DEFAULT ITS SORTED BY DATE
        ElseIf (optSend.Checked) Then
            rows = m_Common.DS.Tables(ta_Mail.sTtbl_).Select(sTmp, ta_Mail.cmln) 'BY DEFAULT ITS SORTED BY DATE
        ElseIf (optGet.Checked) Then
            rows = m_Common.DS.Tables(ta_Get.sTtbl_).Select(sTmp, ta_Get.cgln) 'BY DEFAULT ITS SORTED BY DATE
        Else
            ' With no record kind chosen there is nothing to list, so the code jumps straight to
            ' the cleanup.
            GoTo ErrHandler '.......................................................................No settings selected yet
        End If

        ' An empty result shows one of two notices: no records at all when the search text was
        ' empty, otherwise no match for the search.
        If (rows.Length = 0) Then
            m_Messages.PlsDisable()
            If (nTextLen = 0) Then
                m_Messages.Please(True, msgNotRecord_, FCX, FCY, 1.5, enmColorThemes.Purple, True, True, 5, False, 35, False, False, , 9.75, FontStyle.Bold) 'No hay libros disponibles que mostrar.
            Else
                m_Messages.Please(True, msgNotFind_SearchParameters_, FCX, FCY, 1.5, enmColorThemes.Purple, True, True, 5, False, 35, False, False, , 9.75, FontStyle.Bold) 'No hay coincidencias con los parámetros que desea buscar.
            End If

        Else
            For Each r As DataRow In rows
                ' Each row's values fill the grid cells by position.
                dgvLogs.Rows.Add(r.ItemArray)
            Next
        End If

' Normal completion falls through into this block too, so the wait message is always removed and
' the controls shown again.
ErrHandler:
        m_Messages.PlsDisable()
        For Each sFilter In Controls
            ' Every top-level control is made visible except the controls named btnRefresh and
            ' btnEnter, whose visibility is left as it is.
            If sFilter.Name <> btnRefresh.Name And sFilter.Name <> btnEnter.Name Then sFilter.Visible = True
        Next sFilter
        ' Focus goes back to the search box so the user can type a new search at once.
        txtFind.Focus()

        ' ------------------------------------------------------------------------------ ' 
    End Sub
    'find icon --------------------------------------------------------------------------
    Private Sub Find_Show()
        ' Reveals the search panel and its controls, which stay shown from then on.
        pnlFind.Visible = True
        txtFind.Visible = True
        btnEnter.Visible = True
        btnRefresh.Visible = True
        lblFind.Visible = True
    End Sub
#End Region

End Class
