' A pop-up form lists the rows of a DataTable in a grid, lets the user pick one by mouse or
' keyboard, writes a chosen column's value into a bound control and raises Choice.
' SetDropDownSettings must run before the form loads: it checks and stores the settings in DDS,
' which Load reads to size the panels, to name, align and size up to six grid columns, and to fill
' the grid. With AutoFind a text box filters the rows as the user types, through Filter_DDG;
' otherwise Load_DDG loads every row and a timer moves focus to the grid after Shown. Every pick
' goes through Select_DGV_Item, which reads the cells with SelValue, updates the bound control,
' raises Choice, moves focus and closes the form.
Imports System.Reflection

Public Class DropDown

#Region "Declarations"

    Public Event Choice As ChoiceEventHandler

#End Region

    ''' <summary>
    ''' Rows matched by the latest filter in Filter_DDG; their count decides whether the grid
    ''' scrolls.
    ''' </summary>
    Private DRA() As DataRow = Nothing
    ''' <summary>
    ''' Lower-cased text of TB and its length; a length of 0 leaves the grid empty.
    ''' </summary>
    Private Frag As String = ""
    Private FragLen As Integer = 0
    ''' <summary>
    ''' Number of table columns, set on Load; it guards every read of columns 2 to 5 when the grid
    ''' is set up and filled.
    ''' </summary>
    Private ColCount As Integer = 0
    ''' <summary>
    ''' System vertical scroll bar width plus one, taken off Col1's width only when the grid shows a
    ''' scroll bar.
    ''' </summary>
    Private ScrollBarWidth As Integer = 0
    ''' <summary>
    ''' OnPaint draws nothing until Load has finished setting up DDS and the layout.
    ''' </summary>
    Private Loaded As Boolean = False
    ''' <summary>
    ''' Cached bitmap holding the border, created at the current size in OnPaint and dropped by
    ''' OnResize so the next paint builds one of the new size.
    ''' </summary>
    Private Img As Bitmap = Nothing
    ''' <summary>
    ''' Settings stored by SetDropDownSettings; Load and every handler read them, so they must be
    ''' set before the form is shown.
    ''' </summary>
    Private DDS As s_DropDownSettings = Nothing

    Public Sub New()
        Loaded = False
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.UpdateStyles()
    End Sub

    Private Sub DropDown_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                    Handles MyBase.Load
        ' Any error while setting up jumps to ErrHandler and closes the form, so bad settings end
        ' the pop-up before it is shown half built.
        On Error GoTo ErrHandler

        ' DoubleBuffered is not public on DataGridView, so Set_DoubleBuffered sets it through
        ' reflection.
        Set_DoubleBuffered(DGV, True)
        DGV.RowTemplate.Height = DDS.RowHeight

        ScrollBarWidth = SystemInformation.VerticalScrollBarWidth + 1

        ColCount = DDS.DataTable.Columns.Count

        Me.Width = DDS.Width

        ' With Above the search panel is docked below the grid, otherwise above it. The grid shows
        ' MaxRows rows plus headers: RowHeight 20, MaxRows 8 and HeadersHeight 22 give 182.
        If DDS.AutoFind Then
            'Ok per controllo proprio
            If DDS.Above Then
                P.Dock = DockStyle.Bottom
                DGV.Dock = DockStyle.Top
            Else
                P.Dock = DockStyle.Top
                DGV.Dock = DockStyle.Bottom
            End If
            P.Top = DDS.TextPanelTop
            P.Height = DDS.TextPanelHeight
            DGV.Top = P.Bottom + 1
            DGV.Height = DDS.RowHeight * DDS.MaxRows _
                       + DDS.HeadersHeight
        Else
            ' The hidden panel is also what Shown and DGV_KeyDown test to tell list-only mode from
            ' AutoFind mode.
            P.Visible = False
            DGV.Dock = DockStyle.Fill
        End If

        ' Grid columns take name and type from the matching table columns; SelValue later converts
        ' cell values by this ValueType. Columns 0 and 1 are always set, 2 to 5 only when the
        ' table has them.
        With DGV
            .Columns(0).Name = DDS.DataTable.Columns(0).ColumnName
            .Columns(0).ValueType = DDS.DataTable.Columns(0).DataType
            .Columns(1).Name = DDS.DataTable.Columns(1).ColumnName
            .Columns(1).ValueType = DDS.DataTable.Columns(1).DataType
            If ColCount >= 3 Then
                .Columns(2).Name = DDS.DataTable.Columns(2).ColumnName
                .Columns(2).ValueType = DDS.DataTable.Columns(2).DataType
                If ColCount >= 4 Then
                    .Columns(3).Name = DDS.DataTable.Columns(3).ColumnName
                    .Columns(3).ValueType = DDS.DataTable.Columns(3).DataType
                    If ColCount >= 5 Then
                        .Columns(4).Name = DDS.DataTable.Columns(4).ColumnName
                        .Columns(4).ValueType = DDS.DataTable.Columns(4).DataType
                        If ColCount >= 6 Then
                            .Columns(5).Name = DDS.DataTable.Columns(5).ColumnName
                            .Columns(5).ValueType = DDS.DataTable.Columns(5).DataType
                        End If
                    End If
                End If
            End If

            .DefaultCellStyle.SelectionBackColor = DDS.DGV_SelBackColor
            .DefaultCellStyle.SelectionForeColor = DDS.DGV_SelForeColor

            ' Header style and the six header texts from ColNames are applied only when
            ' HeadersHeight is positive.
            If DDS.HeadersHeight > 0 Then
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = DDS.HeadersHeight
                With DGV.ColumnHeadersDefaultCellStyle
                    .BackColor = DDS.HeadersBackColor
                    .ForeColor = DDS.HeadersForeColor
                    .Font = DDS.HeadersFont
                End With
                .Columns(0).HeaderText = DDS.ColNames(0)
                .Columns(1).HeaderText = DDS.ColNames(1)
                .Columns(2).HeaderText = DDS.ColNames(2)
                .Columns(3).HeaderText = DDS.ColNames(3)
                .Columns(4).HeaderText = DDS.ColNames(4)
                .Columns(5).HeaderText = DDS.ColNames(5)
            End If

        End With

        TB.Left = DDS.OffsetX

        ' Each grid column takes its alignment from the same index of ColAligns.
        With Col0
            .DefaultCellStyle.Alignment = DDS.ColAligns(0)
        End With
        With Col1
            .DefaultCellStyle.Alignment = DDS.ColAligns(1)
        End With
        With Col2
            .DefaultCellStyle.Alignment = DDS.ColAligns(2)
        End With
        With Col3
            .DefaultCellStyle.Alignment = DDS.ColAligns(3)
        End With
        With Col4
            .DefaultCellStyle.Alignment = DDS.ColAligns(4)
        End With
        With Col5
            .DefaultCellStyle.Alignment = DDS.ColAligns(5)
        End With

        ' A width of 0 hides a column.
        If DDS.ColWidth(0) = 0 Then
            Col0.Visible = False
        Else
            Col0.Width = DDS.ColWidth(0)
        End If

        ' A zero width does not hide Col1; Load_DDG and Filter_DDG later give Col1 the width the
        ' other columns leave over.
        If DDS.ColWidth(1) = 0 Then
            If Not Col0.Visible Then
                Col2.Width = DGV.Width - 2
            Else
                Col2.Width = DGV.Width - Col1.Width - 2
            End If
        Else
            Col1.Width = DDS.ColWidth(1)
        End If
        If DDS.ColWidth(2) = 0 Then
            Col2.Visible = False
        Else
            Col2.Width = DDS.ColWidth(2)
        End If
        If DDS.ColWidth(3) = 0 Then
            Col3.Visible = False
        Else
            Col3.Width = DDS.ColWidth(3)
        End If
        If DDS.ColWidth(4) = 0 Then
            Col4.Visible = False
        Else
            Col4.Width = DDS.ColWidth(4)
        End If
        If DDS.ColWidth(5) = 0 Then
            Col5.Visible = False
        Else
            Col5.Width = DDS.ColWidth(5)
        End If

        Me.BackColor = DDS.BackColor

        ' The bound control's Tag starts at DefTagValue; Load_DDG then preselects the row whose
        ' tag column equals it.
        If DDS.TagColumn >= 0 Then BoundControl.Tag = DDS.DefTagValue

        If DDS.AutoFind Then
            'Gestione del Drop Down in modalita` ricerca
            With TB
                .Top = DDS.OffsetY
                .Width = P.Width - .Left - 2
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                ' If the preset text contains character 160, the text is cleared and the full list
                ' is loaded. Load_DDG runs after the text is set, so the TextChanged filter cannot
                ' empty the grid afterwards. Otherwise copying the text into TB fires TextChanged,
                ' which filters the grid.
                If InStr(DDS.Text, Chr(160)) > 0 Then
                    DDS.Text = ""
                    .Text = DDS.Text
                    .SelectionStart = 0
                    Load_DDG()
                Else
                    .Text = DDS.Text
                    .SelectionStart = 1
                End If
            End With
        Else
            Load_DDG()
        End If

        ' Loaded is set before Invalidate, so the first paint after setup draws the border.
        Loaded = True
        Me.Invalidate()
        Exit Sub
ErrHandler:
        Me.Close()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Not Loaded Then
            Exit Sub
        End If
        ' The border and the line between text panel and grid are drawn into the cached bitmap,
        ' which is then copied to the screen. With Above the line sits TextPanelHeight + 2 pixels
        ' above the bottom: height 200 and panel 24 give y 174; otherwise it sits at
        ' TextPanelHeight + 1.
        Dim W As Integer = Me.Width
        Dim H As Integer = Me.Height
        If Img Is Nothing Then Img = New Bitmap(W, H)

        Dim G As Graphics = Graphics.FromImage(Img)
        Dim Pn As New Pen(DDS.BorderColor)
        G.DrawRectangle(Pn, 0, 0, W - 1, H - 1)
        If Not DesignMode Then
            If DDS.Above Then
                G.DrawLine(Pn, 0, Me.Height - DDS.TextPanelHeight - 2, W - 1, Me.Height - DDS.TextPanelHeight - 2) 'lineaTxt
            Else
                G.DrawLine(Pn, 0, DDS.TextPanelHeight + 1, W - 1, DDS.TextPanelHeight + 1) 'lineaTxt
            End If
        End If

        G.Dispose()
        Pn.Dispose()

        e.Graphics.DrawImageUnscaled(Img, 0, 0)

    End Sub

    ''' <summary>
    ''' Empty on purpose, so the area is not cleared before OnPaint copies the bitmap.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Do not paint background
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        ' Colour and font changes are passed on to TB and the panel, so the search box matches the
        ' form.
        TB.ForeColor = Me.ForeColor
        MyBase.OnForeColorChanged(e)
    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        P.BackColor = Me.BackColor
        TB.BackColor = Me.BackColor
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        TB.Font = Me.Font
        MyBase.OnFontChanged(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The old bitmap has the old size; dropping it makes OnPaint create one that fits the new
        ' size.
        If Img IsNot Nothing Then Img.Dispose()
        Img = Nothing
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub

    Private Sub DropDown_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' In list-only mode focus is moved to the grid by the timer once the form is shown; the
        ' tick stops the timer, so it fires once.
        If Not P.Visible Then tmrFocus.Start()
    End Sub

    Private Sub TB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                                               Handles TB.KeyDown
        ' Up and Down move the grid selection while typing stays in TB, and SuppressKeyPress keeps
        ' the caret still. Escape closes without a choice.
        If e.KeyCode = Keys.Down Then
            MoveSelected(1)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            MoveSelected(-1)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub

    Private Sub TB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                                           Handles TB.KeyPress
        ' Enter with no matching rows closes without a choice.
        If Asc(e.KeyChar) = 13 Then 'Return
            e.Handled = True
            If DGV.Rows.Count = 0 Then
                Me.Close()
            Else
                Select_DGV_Item(True)
            End If
        End If
    End Sub

    Private Sub TB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                               Handles TB.TextChanged
        ' Filter DGV rows
        Filter_DDG()
    End Sub

    Private Sub DGV_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
                                                        Handles DGV.CellMouseDown
        ' A mouse-down outside the data rows, such as on a header (RowIndex -1), closes the
        ' pop-up.
        If e.RowIndex < 0 Then
            Me.Close()
        Else
            DGV.Rows(e.RowIndex).Selected = True
            ' The choice closes the pop-up, so it is made once the grid has finished with the click.
            BeginInvoke(New Action(Of Boolean)(AddressOf Select_DGV_Item), True)
        End If
    End Sub

    Private Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                             Handles DGV.KeyDown
        ' In AutoFind mode the keys are handled by TB_KeyDown, so the grid's handler does nothing.
        If P.Visible Then Exit Sub
        If e.KeyCode = Keys.Down Then
            MoveSelected(1)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Up Then
            MoveSelected(-1)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            If DGV.Rows.Count = 0 Then
                Me.Close()
            Else
                Select_DGV_Item(True)
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub

    Private Sub tmrFocus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFocus.Tick
        tmrFocus.Stop()
        DGV.Focus()
    End Sub

    Private Sub MoveSelected(ByVal Dif As Integer)
        Dim FDSRI As Integer
        Dim NewIndex As Integer
        Dim LastIndex As Integer

        ' Moves the selection by Dif rows and stops at either end without wrapping; going up past
        ' the visible block makes the new row the first one shown. A selected row must already
        ' exist.
        LastIndex = DGV.Rows.Count
        If LastIndex = 0 Then Exit Sub
        LastIndex = LastIndex - 1
        NewIndex = DGV.SelectedRows(0).Index + Dif
        If NewIndex < 0 Then Exit Sub
        If NewIndex > LastIndex Then
            Exit Sub
        End If
        DGV.Rows(NewIndex).Selected = True
        FDSRI = DGV.FirstDisplayedScrollingRowIndex
        If Dif > 0 Then
            ' Scrolls one row when the new row passes the visible block. For example, first row 3
            ' with 8 displayed scrolls once NewIndex reaches 11.
            If NewIndex >= (FDSRI + DGV.DisplayedRowCount(False)) Then
                DGV.FirstDisplayedScrollingRowIndex = FDSRI + 1
            End If
        Else
            If NewIndex < DGV.FirstDisplayedScrollingRowIndex Then DGV.FirstDisplayedScrollingRowIndex = NewIndex
        End If
    End Sub

    Private Sub Filter_DDG()
        On Error GoTo ErrHandler

        Dim DR As DataRow
        Dim RR(5) As String
        Dim SafeFrag As String

        Dim ColName As String

        ' The grid is cleared first, so empty text leaves an empty list.
        DGV.Rows.Clear()
        Frag = TB.Text.ToLower
        FragLen = Frag.Length
        If FragLen = 0 Then Exit Sub

        ColName = DDS.DataTable.Columns(DDS.AutoFindColumn).ColumnName
        ' Single quotes are doubled for the Select expression: O'Brien becomes O''Brien.
        SafeFrag = Frag.Replace("'", "''")

        ' With LeftSimbolsCompare the text must start the column value: "ab" gives SUBSTRING(Name,
        ' 1, 2) = 'ab'. Otherwise LIKE matches the text anywhere in it. Both sort by that column,
        ' and letter case follows the table's CaseSensitive setting.
        If DDS.LeftSimbolsCompare Then
            DRA = DDS.DataTable.Select("SUBSTRING(" + ColName _
                                         + ", 1, " +
                                         FragLen.ToString + ") = '" + SafeFrag + "'", ColName)
        Else
            DRA = DDS.DataTable.Select(ColName.ToLower + " LIKE '%" + SafeFrag + "%'", ColName)
        End If

        ' RR is reused for each row, so its unused slots are blanked before each match is copied.
        For Each DR In DRA
            RR(2) = ""
            RR(3) = ""
            RR(4) = ""
            RR(5) = ""
            RR(0) = DR(0).ToString
            RR(1) = DR(1).ToString
            If ColCount >= 3 Then
                RR(2) = DR(2).ToString
                If ColCount >= 4 Then
                    RR(3) = DR(3).ToString
                    If ColCount >= 5 Then
                        RR(4) = DR(4).ToString
                        If ColCount >= 6 Then RR(5) = DR(5).ToString
                    End If
                End If
            End If
            DGV.Rows.Add(RR)
        Next

        Dim DGV_Scrollbarwidth As Integer = 0

        ' More matches than MaxRows turns on the scroll bar and scrolls to the selected row: 12
        ' matches with MaxRows 8 scroll.
        If DRA.Length > DDS.MaxRows Then
            DGV.ScrollBars = ScrollBars.Vertical
            DGV_Scrollbarwidth = ScrollBarWidth
            DGV.FirstDisplayedScrollingRowIndex = DGV.SelectedRows(0).Index
        Else
            DGV.ScrollBars = ScrollBars.None
        End If

        ' Col1 takes the width the other fixed columns leave. Grid 300, ColWidth(0) 0, ColWidth(2)
        ' 80, ColWidth(3) 0 and scroll bar 18 give Col1 = 202.
        If DDS.ColWidth(2) = 0 Then
            'DAL Col0 AL Col2 
            If DDS.ColWidth(3) = 0 Then
                'DAL Col0 AL Col1
                Col1.Width = DGV.Width - DDS.ColWidth(0) - DGV_Scrollbarwidth - 1
            Else
                'DAL Col0 AL Col3
                If DDS.ColWidth(1) = 0 Then
                    'AL Col3
                    Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(3) - DGV_Scrollbarwidth
                Else
                    Col1.Width = DDS.ColWidth(1)
                End If
            End If
        Else
            If DDS.ColWidth(3) = 0 Then
                'DAL Col0 AL Col2
                Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(2) - DGV_Scrollbarwidth
            Else
                'DAL Col0 AL Col3
                If DDS.ColWidth(1) = 0 Then
                    'AL Col3
                    Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(2) - DDS.ColWidth(3) - DGV_Scrollbarwidth
                Else
                    Col1.Width = DDS.ColWidth(1)
                End If
            End If
        End If
' Normal end and errors both leave here, leaving whatever rows were already added.
ErrHandler:
        Return
    End Sub

    Private Sub Load_DDG()
        On Error GoTo ErrHandler

        Dim IDX As Integer
        Dim DR As DataRow
        Dim RR(5) As String
        Dim SelIdx As Integer = -1

        DGV.Rows.Clear()

        ' Rows are added in table order, so grid index IDX matches table index IDX and the row
        ' whose tag column equals DefTagValue can be selected by it. With several such rows SelIdx
        ' keeps the last.
        For IDX = 0 To DDS.DataTable.Rows.Count - 1
            DR = DDS.DataTable.Rows(IDX)
            RR(2) = ""
            RR(3) = ""
            RR(4) = ""
            RR(5) = ""
            RR(0) = DR(0).ToString
            RR(1) = DR(1).ToString
            If ColCount >= 3 Then
                RR(2) = DR(2).ToString
                If ColCount >= 4 Then
                    RR(3) = DR(3).ToString
                    If ColCount >= 5 Then
                        RR(4) = DR(4).ToString
                        If ColCount >= 6 Then RR(5) = DR(5).ToString
                    End If
                End If
            End If
            DGV.Rows.Add(RR)
            If DDS.TagColumn >= 0 AndAlso DDS.DataTable.Rows(IDX)(DDS.TagColumn) = DDS.DefTagValue Then
                DGV.Rows(IDX).Selected = True
                SelIdx = IDX
            End If
        Next

        Dim DGV_Scrollbarwidth As Integer = 0

        ' The scroll bar appears only when the table has more rows than MaxRows.
        If ((DDS.DataTable.Rows.Count - 1) + 1) > DDS.MaxRows Then
            DGV.ScrollBars = ScrollBars.Vertical
            DGV_Scrollbarwidth = ScrollBarWidth
        Else
            DGV.ScrollBars = ScrollBars.None
        End If

        If DDS.ColWidth(2) = 0 Then
            'Tutto a sinistra!
            If DDS.ColWidth(3) = 0 Then
                Col1.Width = DGV.Width - DDS.ColWidth(0) - DGV_Scrollbarwidth - 1
            Else
                If DDS.ColWidth(1) = 0 Then
                    Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(3) - DGV_Scrollbarwidth
                Else
                    Col1.Width = DDS.ColWidth(1)
                End If
            End If
        Else
            If DDS.ColWidth(3) = 0 Then
                Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(2) - DGV_Scrollbarwidth
            Else
                If DDS.ColWidth(1) = 0 Then
                    Col1.Width = DGV.Width - DDS.ColWidth(0) - DDS.ColWidth(2) - DDS.ColWidth(3) - DGV_Scrollbarwidth
                Else
                    Col1.Width = DDS.ColWidth(1)
                End If
            End If
        End If
        ' The preselected row is scrolled to the top of the list.
        If (SelIdx >= 0) Then DGV.FirstDisplayedScrollingRowIndex = SelIdx
ErrHandler:
        Return
    End Sub


    Private Sub Select_DGV_Item(Optional ShowData As Boolean = True)
        On Error GoTo ErrHandler
        ' Each SelValue call also sets the bound control's Tag when its column is TagColumn, so
        ' Tag is already the picked row's value here.
        Dim r1 As Object = SelValue(0)
        Dim r2 As Object = SelValue(1)
        Dim r3 As Object = SelValue(2)
        Dim r4 As Object = SelValue(3)
        Dim r5 As Object = SelValue(4)
        Dim r6 As Object = SelValue(5)
        Dim Text As String

        ' RetValues receives the first four column values.
        RetValues = New Object() {r1, r2, r3, r4}

        If DDS.UpdateBoundControl Then
            ' Without a separator the bound control's text becomes the ResultColumn value; any
            ' ResultColumn above 4 uses column 5. With one, the value is appended to the Tag text:
            ' Tag "A", separator ", " and value "B" give "A, B".
            If DDS.ResultSeparator.Length = 0 Then
                Select Case DDS.ResultColumn
                    Case 0
                        BoundControl.Text = r1.ToString
                    Case 1
                        BoundControl.Text = r2.ToString
                    Case 2
                        BoundControl.Text = r3.ToString
                    Case 3
                        BoundControl.Text = r4.ToString
                    Case 4
                        BoundControl.Text = r5.ToString
                    Case Else
                        BoundControl.Text = r6.ToString
                End Select
            Else
                Text = Convert.ToString(BoundControl.Tag)
                If Text.Length > 0 Then Text &= DDS.ResultSeparator
                Select Case DDS.ResultColumn
                    Case 0
                        DDS.BoundControl.Text = Text & r1.ToString
                    Case 1
                        DDS.BoundControl.Text = Text & r2.ToString
                    Case 2
                        DDS.BoundControl.Text = Text & r3.ToString
                    Case 3
                        DDS.BoundControl.Text = Text & r4.ToString
                    Case 4
                        DDS.BoundControl.Text = Text & r5.ToString
                    Case Else
                        DDS.BoundControl.Text = Text & r6.ToString
                End Select
            End If
        End If
        ' Clearing TB fires TextChanged, and so Filter_DDG, on an empty grid.
        DGV.Rows.Clear()
        TB.Text = ""

        ' Handlers get the bound control's name, Tag and the text just written.
        RaiseEvent Choice(DDS.BoundControl.Name, DDS.BoundControl.Tag, DDS.BoundControl.Text)

        Application.DoEvents()

        ' RealChoice becomes True only after the Choice handlers and pending messages have run.
        RealChoice = True
        Application.DoEvents()

        ' Focus goes to NextControl when set, else back to the bound control.
        If DDS.NextControl Is Nothing Then
            DDS.BoundControl.Focus()
        Else
            DDS.NextControl.Focus()
        End If
' Success and errors both end here, so any pick, failed or not, closes the pop-up.
ErrHandler:
        Me.Close()
    End Sub

    Private Function SelValue(ByVal ColNbr As Integer) As Object
        ' Reads the cell of the first selected row and converts it by the upper-cased name of the
        ' column's ValueType. Val parses the leading number, so "12abc" gives 12, which is then
        ' narrowed; date values stay as they are, and any other type gives 0.
        Dim V As Object = DGV.SelectedRows(0).Cells(ColNbr).Value
        Dim FieldDataType As System.Type = DGV.Columns(ColNbr).ValueType
        If FieldDataType IsNot Nothing Then
            Select Case FieldDataType.Name.ToUpper
                Case c.STR
                    V = V.ToString
                Case c.BTE
                    V = CByte(Val(V))
                Case c.SHT
                    V = CShort(Val(V))
                Case c.INT, c.LNG
                    V = CInt(Val(V))
                Case c.LNG8
                    V = CLng(Val(V))
                Case c.DCM
                    V = CDec(Val(V))
                Case c.DBL
                    V = CDbl(Val(V))
                Case c.SNG
                    V = CSng(Val(V))
                Case c.DAT
                Case Else
                    V = Val(0)
            End Select
        End If

        ' This side effect is how the Tag of the bound control follows the picked row.
        If ColNbr = DDS.TagColumn Then BoundControl.Tag = V

        Return V
    End Function

    Private Sub Set_DoubleBuffered(ByVal DGV As DataGridView, Optional ByVal state As Boolean = True)
        Dim DGVtype As Type = DGV.GetType()
        ' GetProperty finds the non-public instance DoubleBuffered property, and SetValue writes
        ' state into it.
        Dim pi As PropertyInfo = DGVtype.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        pi.SetValue(DGV, state, Nothing)
    End Sub

    ''' <summary>
    ''' Signature of Choice: the bound control's name, its Tag and its new text.
    ''' </summary>
    Public Delegate Sub ChoiceEventHandler(SenderName As String, TagValue As Object, Text As String)

    ''' <summary>
    ''' Returns False without storing anything when there is no bound control, no table, fewer than
    ''' two columns or no rows. AutoFind also requires a text column to search (the SUBSTRING of Filter_DDG).
    ''' </summary>
    Public Function SetDropDownSettings(ByRef DDS As s_DropDownSettings) _
                                                                         As Boolean
        SetDropDownSettings = False
        With DDS
            If DDS.BoundControl Is Nothing Then Return False
            If DDS.DataTable Is Nothing Then Return False
            If DDS.DataTable.Columns.Count < 2 Then Return False
            If DDS.DataTable.Rows.Count = 0 Then Return False
            If DDS.AutoFind AndAlso DDS.DataTable.Columns(DDS.AutoFindColumn).DataType IsNot GetType(String) Then Return False
            ' Width 0 takes the bound control's width. DDS is ByRef, so this and the RowHeight
            ' change also reach the caller.
            If DDS.Width = 0 Then DDS.Width = DDS.BoundControl.Width
            ' A row is at least as tall as its text in the grid's font needs: Mono draws no text in a
            ' row too short for it.
            DDS.RowHeight = Math.Max(DDS.RowHeight, TextRenderer.MeasureText("Wg", DGV.DefaultCellStyle.Font).Height + 5)
            ' Stored only after every check has passed; RealChoice starts False and only
            ' Select_DGV_Item sets it True.
            Me.DDS = DDS
            BoundControl = .BoundControl
            RealChoice = False
            Return True
        End With

    End Function

End Class
