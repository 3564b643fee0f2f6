' Extends the grid control with custom painting and a few click and hover effects. OnCellPainting
' draws every column header itself: a gradient or flat fill, border lines, caption text and a
' small sort triangle. OnPaint adds an outline around the whole control. Cell and header styles
' live in the private mCellStyle and mHCellStyle objects. Property setters edit those objects and
' call SetColumnsMemberStyles or SetColumnHeaderMemberStyles, which pass them to the base grid
' only after OnCreateControl has set mBindingComplete. Mouse handlers tint a row or cell, and the
' tmrClick timer restores the colours after ClickColorTime. Columns added with a numeric Tag are
' recorded in mEnumColsToSrt, so the sort-compare handler can compare their values as integers.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Drawing2D

''' <summary>
''' Ties the control to the nested DGVEx_Designer, which removes several properties from the
''' Properties window at design time.
''' </summary>
<Designer(GetType(DGVEx.DGVEx_Designer))> _
Public Class DGVEx

    ''' <summary>
    ''' Outline colour used in two places: OnPaint draws the control border with it and
    ''' OnCellPainting draws the header cell lines with it.
    ''' </summary>
    Private mLineClr As Color = Color.LightSlateGray
    ''' <summary>
    ''' Pen width in pixels for the outline drawn in OnPaint.
    ''' </summary>
    Private mLineWth As Integer = 1
    ' Culoarea de fundal a celulae
    Private mBackColr As Color = Color.White
    Private mGridClr As Color = Color.DarkGray
    ''' <summary>
    ''' Records the last value passed through ColumnHeadersHeight; reads of that property come from
    ''' the base, not from this field.
    ''' </summary>
    Private mColHeadHght As Integer = 25
    Private mMultiSel As Boolean
    Private mRowHdrVis As Boolean
    ''' <summary>
    ''' Second header colour. OnCellPainting fills each header with a vertical gradient from the
    ''' header style's BackColor to this colour, or with a flat fill when the two are equal.
    ''' </summary>
    Private mHCellBckClr As Color
    ''' <summary>
    ''' Read by OnCellPainting to decide whether to draw the sort triangle in headers of
    ''' automatically sorted columns.
    ''' </summary>
    Private mSortGlyph As Boolean = True

#Region " Public Properties "
    <Category("Border")> _
    <DefaultValue(GetType(Color), "LightSlateGray")> _
    Public Property BorderColor() As Color
        Get
            Return mLineClr
        End Get
        Set(ByVal value As Color)
            mLineClr = value
            ' Forces OnPaint to run again so the outline and header lines use the new colour at
            ' once.
            Me.Invalidate()
        End Set
    End Property

    <Category("ColHeadCells")> _
    <DefaultValue(True)> _
    Public Property SortGlyphVisible() As Boolean
        Get
            Return mSortGlyph
        End Get
        Set(ByVal value As Boolean)
            ' No repaint is requested here, so the change appears the next time the headers are
            ' painted.
            mSortGlyph = value
        End Set
    End Property

#Region " Column & ColumnHeader Cell Style "
    <Category("Cells")> _
    <DefaultValue(GetType(Color), "White")> _
    Public Property Cell_BackColor() As Color
        Get
            Return mCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            ' Each Cell_ setter edits the private mCellStyle and then calls
            ' SetColumnsMemberStyles; before OnCreateControl runs, that call does nothing, so the
            ' values wait in mCellStyle until creation pushes them to the base grid.
            mCellStyle.BackColor = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(Color), "Black")> _
    Public Property Cell_ForeColor() As Color
        Get
            Return mCellStyle.ForeColor
        End Get
        Set(ByVal value As Color)
            mCellStyle.ForeColor = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(Color), "208, 208, 255")> _
    Public Property Cell_SelBackColor() As Color
        Get
            Return mCellStyle.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            mCellStyle.SelectionBackColor = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(Color), "Black")> _
    Public Property Cell_SelForeColor() As Color
        Get
            Return mCellStyle.SelectionForeColor
        End Get
        Set(ByVal value As Color)
            mCellStyle.SelectionForeColor = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(Font), "Tahoma, 9.75")> _
    Public Property Cell_Font() As Font
        Get
            Return mCellStyle.Font
        End Get
        Set(ByVal value As Font)
            mCellStyle.Font = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(DataGridViewContentAlignment), "MiddleLeft")> _
    Public Property Cell_Alignment() As DataGridViewContentAlignment
        Get
            Return mCellStyle.Alignment
        End Get
        Set(ByVal value As DataGridViewContentAlignment)
            mCellStyle.Alignment = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue(GetType(Padding), "0, 0, 0, 0")> _
    Public Property Cell_Padding() As Padding
        Get
            Return mCellStyle.Padding
        End Get
        Set(ByVal value As Padding)
            mCellStyle.Padding = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("Cells")> _
    <DefaultValue("")> _
    Public Property Cell_Format() As String
        Get
            Return mCellStyle.Format
        End Get
        Set(ByVal value As String)
            ' A format string that the grid applies when it formats cell values for display.
            mCellStyle.Format = value
            SetColumnsMemberStyles()
        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue(GetType(Color), "WhiteSmoke")> _
    Public Property ColHeadCell_BackColor() As Color
        Get
            Return mHCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            ' Header setters follow the same pattern as the Cell_ setters, but edit mHCellStyle
            ' and push it with SetColumnHeaderMemberStyles.
            mHCellStyle.BackColor = value
            SetColumnHeaderMemberStyles()
        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue(GetType(Color), "Silver")> _
    Public Property ColHeadCell_BackColor2() As Color
        Get
            Return mHCellBckClr
        End Get
        Set(ByVal value As Color)
            ' Only stored; OnCellPainting picks it up on the next header paint, because this
            ' setter does not invalidate.
            mHCellBckClr = value
        End Set
    End Property

    <DefaultValue(GetType(Color), "78, 77, 110")> _
    <Category("ColHeadCells")> _
    Public Property ColHeadCell_ForeColor() As Color
        Get
            Return mHCellStyle.ForeColor
        End Get
        Set(ByVal value As Color)
            mHCellStyle.ForeColor = value
            SetColumnHeaderMemberStyles()
        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue(GetType(Font), "Tahoma, 9.75pt, style=Bold")> _
    Public Property ColHeadCell_Font() As Font
        Get
            Return mHCellStyle.Font
        End Get
        Set(ByVal value As Font)
            ' OnCellPainting measures and draws each header caption with this font, so changing it
            ' also moves the computed text positions.
            mHCellStyle.Font = value
            SetColumnHeaderMemberStyles()

        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue(GetType(DataGridViewContentAlignment), "MiddleLeft")> _
    Public Property ColHeadCell_Alignment() As DataGridViewContentAlignment
        Get
            Return mHCellStyle.Alignment
        End Get
        Set(ByVal value As DataGridViewContentAlignment)
            mHCellStyle.Alignment = value
            SetColumnHeaderMemberStyles()
        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue(GetType(Padding), "0, 0, 0, 0")> _
    Public Property ColHeadCell_Padding() As Padding
        Get
            Return mHCellStyle.Padding
        End Get
        Set(ByVal value As Padding)
            mHCellStyle.Padding = value
            SetColumnHeaderMemberStyles()
        End Set
    End Property
    <Category("ColHeadCells")> _
    <DefaultValue("")> _
    Public Property ColHeadCell_Format() As String
        Get
            Return mHCellStyle.Format
        End Get
        Set(ByVal value As String)
            mHCellStyle.Format = value
            SetColumnHeaderMemberStyles()
        End Set
    End Property
#End Region

    <Category("Appearance")> _
    <DefaultValue(GetType(Color), "White")> _
    Public Overloads Property BackgroundColor() As Color
        Get
            Return MyBase.BackgroundColor
        End Get
        Set(ByVal value As Color)
            ' Shadows the base property: the value is recorded, passed to the base grid and
            ' followed by a repaint.
            mBackColr = value
            MyBase.BackgroundColor = value
            Me.Invalidate()
        End Set
    End Property
    <Category("Appearance")> _
    <DefaultValue(GetType(Color), "DarkGray")> _
    Public Overloads Property GridColor() As Color
        Get
            Return MyBase.GridColor
        End Get
        Set(ByVal value As Color)
            mGridClr = value
            MyBase.GridColor = value
        End Set
    End Property
    <Category("Appearance")> _
    <DefaultValue(25)> _
    Public Overloads Property ColumnHeadersHeight() As Integer
        Get
            Return MyBase.ColumnHeadersHeight
        End Get
        Set(ByVal value As Integer)
            ' The base grid receives the height, and the getter reads it back from the base.
            mColHeadHght = value
            MyBase.ColumnHeadersHeight = value
        End Set
    End Property
    <DefaultValue(DataGridViewColumnHeadersHeightSizeMode.DisableResizing)> _
    Public Overloads Property ColumnHeadersHeightSizeMode() As DataGridViewColumnHeadersHeightSizeMode
        Get
            Return MyBase.ColumnHeadersHeightSizeMode
        End Get
        Set(ByVal value As DataGridViewColumnHeadersHeightSizeMode)
            MyBase.ColumnHeadersHeightSizeMode = value
        End Set
    End Property
    <DefaultValue(False)> _
    Public Overloads Property MultiSelect() As Boolean
        Get
            Return MyBase.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            mMultiSel = value
            MyBase.MultiSelect = value
        End Set
    End Property
    <DefaultValue(False)> _
    Public Overloads Property RowHeadersVisible() As Boolean
        Get
            ' Reads return the field rather than the base property, so the two stay in step only
            ' while changes go through this setter.
            Return mRowHdrVis
        End Get
        Set(ByVal value As Boolean)
            mRowHdrVis = value
            MyBase.RowHeadersVisible = mRowHdrVis
        End Set
    End Property
    <DefaultValue(DataGridViewSelectionMode.FullRowSelect)> _
    Public Overloads Property SelectionMode() As DataGridViewSelectionMode
        Get
            ' The hover and click handlers and ShowLastRowAfterRefresh all test Me.SelectionMode,
            ' which resolves to this property and so to mRowSelMode.
            Return mRowSelMode
        End Get
        Set(ByVal value As DataGridViewSelectionMode)
            mRowSelMode = value
            MyBase.SelectionMode = mRowSelMode
        End Set
    End Property

#Region " ClickColor "
    'Get or set the row selection mode
    Private mRowSelMode As DataGridViewSelectionMode = DataGridViewSelectionMode.FullRowSelect


    <DefaultValue(GetType(Color), "LightSteelBlue")> _
    <Category("ClickColor")> _
    Public Property ClickColor() As Color
        Get
            ' Colour given to the clicked row or cell by _GridCell_MouseDown, until tmrClick_Tick
            ' restores it.
            Return mClickClr
        End Get
        Set(ByVal value As Color)
            mClickClr = value
        End Set
    End Property
    <Category("ClickColor")> _
    <DefaultValue(True)> _
    Public Property ClickColorMode() As Boolean
        Get
            ' When False, _GridCell_MouseDown exits at once: no tint, no right-click row
            ' selection, no timer.
            Return mClickMode
        End Get
        Set(ByVal value As Boolean)
            mClickMode = value
        End Set
    End Property
    <DefaultValue(70)> _
    <Category("ClickColor")> _
    Public Property ClickColorTime() As Integer
        Get
            Return mClickTime
        End Get
        Set(ByVal value As Integer)
            ' Clamps the flash time to the range 20 to 500 milliseconds: 10 becomes 20, 800
            ' becomes 500 and 70 stays 70. The result becomes the timer interval.
            If value < 20 Then
                mClickTime = 20
            ElseIf value > 500 Then
                mClickTime = 500
            Else
                mClickTime = value
            End If
            tmrClick.Interval = mClickTime
        End Set
    End Property
    <DefaultValue(True)> _
    <Category("Appearance")> _
    Public Overloads Property ShowCellToolTips() As Boolean
        Get
            Return MyBase.ShowCellToolTips
        End Get
        Set(ByVal value As Boolean)
            ' Passes straight through to the base grid.
            MyBase.ShowCellToolTips = value
        End Set
    End Property

#End Region

#Region " HoverColor "
    <DefaultValue(GetType(Color), "LightCyan")> _
    <Category("Hover")> _
    Public Property HoverColor() As Color
        Get
            ' Colour that dgvEx_GridCell_MouseEnter gives to the whole row under the mouse in
            ' FullRowSelect mode.
            Return mHoverrClr
        End Get
        Set(ByVal value As Color)
            mHoverrClr = value
        End Set
    End Property
    <Category("Hover")> _
    <DefaultValue(False)> _
    Public Property HoverMode() As Boolean
        Get
            Return mHoverMode
        End Get
        Set(ByVal value As Boolean)
            ' When False, the mouse-enter handler exits before recording the position or changing
            ' any colour.
            mHoverMode = value
        End Set
    End Property
#End Region

    <DefaultValue("Nothing")> _
    <Browsable(False)> _
    Public Property Properties() As Object
        Get
            ' Holds any object a caller wants to attach to the grid; the designer also removes it
            ' from the Properties window.
            Return oProperties
        End Get
        Set(ByVal value As Object)
            oProperties = value
        End Set
    End Property

    <DefaultValue(False)> _
    <Browsable(False)> _
    Public Property Busy() As Boolean
        Get
            ' A flag that callers can set and read; it is hidden from the Properties window.
            Return mBusy
        End Get
        Set(ByVal value As Boolean)
            mBusy = value
        End Set
    End Property

    <DefaultValue("New Design")> _
    <Browsable(False)> _
    Public Overloads Property AccessibleDescription() As String
        Get
            ' The getter always returns fixed text and the setter discards its value.
            Return "New Design"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    <DefaultValue(False)> _
    <Browsable(False)> _
    Public Overloads Property AllowUserToAddRows() As Boolean
        Get
            ' The getter is constant and the setter discards its value, so this property neither
            ' reads nor changes the base grid's own setting.
            Return False
        End Get
        'This property doesn't apply to this control
        Set(ByVal value As Boolean)
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(False)> _
    Public Overloads Property AllowUserToDeleteRows() As Boolean
        Get
            Return False
        End Get
        'This property doesn't apply to this control
        Set(ByVal value As Boolean)
        End Set
    End Property
    <Browsable(True)> _
    <DefaultValue(True)> _
    Public Overloads Property AllowUserToResizeColumns() As Boolean
        Get
            ' Left browsable and passed through, unlike the neighbouring row and order options.
            Return MyBase.AllowUserToResizeColumns
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowUserToResizeColumns = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(False)> _
    Public Overloads Property AllowUserToResizeRows() As Boolean
        Get
            Return False
        End Get
        'This property doesn't apply to this control
        Set(ByVal value As Boolean)
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(False)> _
    Public Overloads Property AllowUserToOrderColumns() As Boolean
        Get
            ' Same pattern: always reports False and ignores assignments.
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    <DefaultValue(False)> _
    <Browsable(False)> _
    Public Overloads Property EnableHeadersVisualStyles() As Boolean
        Get
            Return False
        End Get
        'This property doesn't apply to this control
        Set(ByVal value As Boolean)
        End Set
    End Property

    <DefaultValue(GetType(DataGridViewCellStyle), "Nothing")> _
    <Browsable(False)> _
    Public Overloads Property AlternatingRowsDefaultCellStyle() As DataGridViewCellStyle
        Get
            ' Returns Nothing in design mode. At run time it returns mAltRowStyle, which this
            ' class stores but does not pass to the base grid.
            If Me.DesignMode Then Return Nothing
            Return mAltRowStyle
        End Get
        Set(ByVal value As DataGridViewCellStyle)
            mAltRowStyle = value
        End Set
    End Property
    <DefaultValue(GetType(DataGridViewCellStyle), "Nothing")> _
     <Browsable(False)> _
    Public Overloads Property DefaultCellStyle() As DataGridViewCellStyle
        Get
            ' Returns the private mCellStyle that the Cell_ properties edit. Assigning a new style
            ' replaces that object, but the base grid gets it only on the next
            ' SetColumnsMemberStyles call.
            If DesignMode Then Return Nothing
            Return mCellStyle
        End Get
        Set(ByVal value As DataGridViewCellStyle)
            mCellStyle = value
        End Set
    End Property
    <Browsable(False)> _
    <DefaultValue(GetType(DataGridViewCellStyle), "Nothing")> _
    Public Overloads Property ColumnHeadersDefaultCellStyle() As DataGridViewCellStyle
        Get
            'Return Nothing in DesignMode to prevent runtime code building by VisualStudio
            If DesignMode Then Return Nothing
            ' At run time returns the private mHCellStyle that the ColHeadCell_ properties edit.
            Return mHCellStyle
        End Get
        Set(ByVal value As DataGridViewCellStyle)
            mHCellStyle = value
        End Set
    End Property

#End Region

#Region " Class Protected Methods & Subs "
    ''' <summary>
    ''' Runs once, when the window handle is created. It turns on the protected DoubleBuffered
    ''' property through reflection, then opens the style gate and pushes both private styles to the
    ''' base grid.
    ''' </summary>
    Protected Overloads Overrides Sub OnCreateControl()
        'The protected variable doens't work fine. We need in some way to call for one
        'time to the native (original) Property of DoubleBuffered which is protected 
        'into its class (DataGridView) In this way we make it apparently visible 
        'even in ToolBox & VS Object Browsers
        Dim mType As Type = Me.GetType
        'get a reference to the protected property
        Dim mPropInfo As PropertyInfo = _
        mType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        'pass the public visible control into the property sub in the base class
        mPropInfo.SetValue(Me, True, Nothing)

        ' Must be set before the two calls below. SetColumnsMemberStyles and
        ' SetColumnHeaderMemberStyles skip their work while this is False, so without it the
        ' styles collected before creation would never reach the base grid.
        mBindingComplete = True
        SetColumnsMemberStyles()
        SetColumnHeaderMemberStyles()
        ' Repaints with the styles that have just been applied, before the base creation logic
        ' runs last.
        Refresh()
        MyBase.Refresh()
        MyBase.OnCreateControl()

    End Sub
    ''' <summary>
    ''' The base grid paints first and the outline is drawn on top; nothing extra is drawn when
    ''' BorderStyle is None.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If Me.BorderStyle = BorderStyle.None Then Return

        Dim ctrlWidth As Integer = Me.Width
        Dim ctrlHeight As Integer = Me.Height
        ' ****** DRAW THE OUTLINE
        Dim outlinePen As Pen = New Pen(mLineClr, CSng(mLineWth))
        ' One pixel is subtracted from each size because the rectangle includes its right and
        ' bottom edges. For a 200 by 100 control the outline covers x 0 to 199 and y 0 to 99.
        e.Graphics.DrawRectangle(outlinePen, 0, 0, ctrlWidth - 1, ctrlHeight - 1)
        outlinePen.Dispose()
    End Sub
    ''' <summary>
    ''' The override is empty, so no separate background erase happens; the grid's own painting in
    ''' OnPaint covers the area.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'This will avoid Background paint
    End Sub

    ''' <summary>
    ''' Index of the first visible column whose header was painted; only that column gets a left
    ''' border line. It is set once and kept from then on.
    ''' </summary>
    Dim _FirstVisibleColumn As Integer = -1
    ''' <summary>
    ''' Paints header cells (row index -1) completely and marks them handled, so the base does not
    ''' draw them again. All other cells go to the base handler unchanged.
    ''' </summary>
    Protected Overloads Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        '=================================================================================
        ' From all cell painting types only the columnsheader - row -1 will be painted 
        ' (RowIndex = -1). The rest will be done by the base class
        '=================================================================================
        If e.RowIndex <> -1 Then MyBase.OnCellPainting(e) : Exit Sub

        ' Any error while drawing a header skips to the next statement, so a failure draws part of
        ' a header instead of throwing out of the paint.
        On Error Resume Next
        '************************* START Paint ColumnsHeader ***************************
        If Me.Columns.Item(e.ColumnIndex).Visible Then
            If _FirstVisibleColumn < 0 Then _FirstVisibleColumn = e.ColumnIndex
        End If
        ' Comparing the style's BackColor with ColHeadCell_BackColor2 picks a plain fill when both
        ' match, because a gradient between two equal colours would look the same.
        If e.CellStyle.BackColor = mHCellBckClr Then
            Dim backBrush As New SolidBrush(e.CellStyle.BackColor)
            e.Graphics.FillRectangle(backBrush, e.CellBounds)
            backBrush.Dispose()

        Else
            ' The vertical mode runs from the style's BackColor at the top of the cell to
            ' mHCellBckClr at the bottom.
            Dim backBrush As LinearGradientBrush = _
                        New LinearGradientBrush(e.CellBounds, e.CellStyle.BackColor, _
                        mHCellBckClr, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(backBrush, e.CellBounds)
            backBrush.Dispose()
        End If

        ' The same pen draws all header border lines; for sortable columns it is replaced later to
        ' draw the glyph.
        Dim bottomPen As Pen = New Pen(mLineClr)
        ' Only the first visible column gets a left edge. Every cell draws its own right edge,
        ' which also serves as the left edge of the next cell, so no line is drawn twice.
        If e.ColumnIndex = _FirstVisibleColumn Then
            e.Graphics.DrawLine(bottomPen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom - 1)
        End If
        e.Graphics.DrawLine(bottomPen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Top)
        e.Graphics.DrawLine(bottomPen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
        ' Together with the top and right lines above, this closes the cell box. The line below,
        ' one pixel higher, thickens the bottom edge.
        e.Graphics.DrawLine(bottomPen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)

        'Draw some shadow on the bottom of each cell.
        e.Graphics.DrawLine(bottomPen, e.CellBounds.Left, e.CellBounds.Bottom - 2, e.CellBounds.Right - 1, e.CellBounds.Bottom - 2)

        ' Shifts the caption one pixel further right in the first column so it clears the extra
        ' left border line.
        Dim borderWidth As Integer = CType(IIf(e.ColumnIndex = _FirstVisibleColumn, 1, 0), Integer)
        Dim txtRechtOff As Integer = e.CellBounds.Right - e.CellBounds.Left - 7
        Dim txtX As Integer = e.CellBounds.Left + borderWidth + 1
        Dim txtY As Integer = e.CellBounds.Top + 2
        Dim txtBottom As Integer = e.CellBounds.Bottom - 4
        Dim sortGlyphLeft As Integer = txtRechtOff + 1
        ' The full cell height, used below to centre the caption vertically.
        Dim sortGlyphHeight As Integer = e.CellBounds.Height
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.None
        'Draw the CaptionText of Column Header
        Dim ColHeadCell_Text As String = Me.Columns(e.ColumnIndex).HeaderText
        Dim ColHeadCell_Font As Font = Me.ColHeadCell_Font
        If ColHeadCell_Text.Length > 0 Then
            Dim ColHeadCell_TextSize As New SizeF(0, 0)
            ' Measures the caption with typographic spacing and no width limit, so the size is
            ' that of the whole string.
            ColHeadCell_TextSize = e.Graphics.MeasureString(ColHeadCell_Text, ColHeadCell_Font, Int32.MaxValue, StringFormat.GenericTypographic)
            Dim ColHeadCell_TextX As Integer = 0
            Dim ColHeadCell_TextY As Integer = 0
            ' Centres the caption vertically. A 25-pixel cell with 15-pixel text gives an offset
            ' of (25 - 15) \ 2 = 5. Top and Bottom alignments are centred the same way.
            ColHeadCell_TextY = (sortGlyphHeight - (ColHeadCell_TextSize.Height)) \ 2
            ' Only the horizontal part of the alignment is used.
            Select Case e.CellStyle.Alignment
                Case DataGridViewContentAlignment.MiddleCenter, _
                    DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.TopCenter
                    ' Centred example: a cell with left edge 100 and width 120 that is not the
                    ' first column gives txtX = 101. With 40-pixel text the caption starts at 101
                    ' + (120 - 40) \ 2 - 4 = 137.
                    ColHeadCell_TextX = txtX + ((e.CellBounds.Width) - _
                                        ColHeadCell_TextSize.Width) \ 2 - 4
                Case DataGridViewContentAlignment.MiddleRight, _
                    DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.TopRight
                    ' Right-aligned example: a right edge of 220, no right padding and 40-pixel
                    ' text put the caption at 220 - 0 - 40 - 7 = 173.
                    ColHeadCell_TextX = e.CellBounds.Right - _
                                        e.CellStyle.Padding.Right - ColHeadCell_TextSize.Width - 7

                Case Else
                    ' Left and unrecognised alignments start just inside the left edge, after any
                    ' left padding.
                    ColHeadCell_TextX = txtX + e.CellStyle.Padding.Left + 1
            End Select
            ' The caption uses the ColHeadCell_ForeColor property, so its colour comes from
            ' mHCellStyle rather than from the style passed in the event.
            Dim textBrush As New SolidBrush(Me.ColHeadCell_ForeColor)
            e.Graphics.DrawString(ColHeadCell_Text, ColHeadCell_Font, textBrush, ColHeadCell_TextX, e.CellBounds.Y + ColHeadCell_TextY)
            textBrush.Dispose()
        End If
        'DrawTheSortingGlyph
        If mSortGlyph Then
            Dim columnHeader As DataGridViewColumn = Columns(e.ColumnIndex)
            ' Only columns with Automatic sort mode show a triangle; nothing is drawn for a header
            ' that has no sort direction yet.
            If columnHeader.SortMode = DataGridViewColumnSortMode.Automatic Then
                ' The border pen is disposed before it is replaced, so the glyph is drawn in the
                ' caption colour.
                bottomPen.Dispose()
                bottomPen = New Pen(ColHeadCell_ForeColor)
                ' The triangle is 8 pixels wide and 4 rows high. It is centred horizontally, 2
                ' pixels below the top of the cell, above the vertically centred caption.
                Dim glyphLeft As Integer = _
                        e.CellBounds.Left + (e.CellBounds.Width \ 2) - 3
                Dim glyphTop As Integer = e.CellBounds.Y + 2
                ' Ascending draws rows of width 2, 4, 6 and 8 from the top, which gives an upward
                ' point; descending draws the same rows in reverse order.
                If columnHeader.HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                    'Draw a glyph pointing up

                    e.Graphics.DrawLine(bottomPen, glyphLeft + 3, glyphTop, _
                                        glyphLeft + 4, glyphTop)
                    e.Graphics.DrawLine(bottomPen, glyphLeft + 2, glyphTop + 1, _
                                        glyphLeft + 5, glyphTop + 1)
                    e.Graphics.DrawLine(bottomPen, glyphLeft + 1, glyphTop + 2, _
                                        glyphLeft + 6, glyphTop + 2)
                    e.Graphics.DrawLine(bottomPen, glyphLeft, glyphTop + 3, _
                                        glyphLeft + 7, glyphTop + 3)

                ElseIf columnHeader.HeaderCell.SortGlyphDirection = SortOrder.Descending Then

                    'Draw a glyph pointing down                    
                    e.Graphics.DrawLine(bottomPen, glyphLeft, glyphTop, glyphLeft + 7, glyphTop)
                    e.Graphics.DrawLine(bottomPen, glyphLeft + 1, glyphTop + 1, glyphLeft + 6, glyphTop + 1)
                    e.Graphics.DrawLine(bottomPen, glyphLeft + 2, glyphTop + 2, glyphLeft + 5, glyphTop + 2)
                    e.Graphics.DrawLine(bottomPen, glyphLeft + 3, glyphTop + 3, glyphLeft + 4, glyphTop + 3)
                End If
            End If

            columnHeader = Nothing

        End If
        ' Disposes whichever pen is current: the border pen, or the glyph pen that replaced it.
        bottomPen.Dispose()

        ' Marks the header as painted so the base grid does not draw it over this output.
        e.Handled = True
        ' Turns normal error handling back on for the rest of the method.
        On Error GoTo 0


    End Sub
    Protected Overloads Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Invalidates the whole control so the outline is redrawn at the new edges and no old
        ' border pixels remain.
        Me.Invalidate()
        MyBase.OnResize(e)
    End Sub
    Protected Overloads Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        ' Repaints everything after a scroll so the outline and headers stay intact.
        Me.Invalidate()
        MyBase.OnScroll(e)
    End Sub


#End Region

#Region " Class Private Methods & Subs "
    ''' <summary>
    ''' X holds the row index and Y the column index of the last cell entered, not screen
    ''' coordinates.
    ''' </summary>
    Private mHoverrPnt As New Point(0, 0)
    ''' <summary>
    ''' Row and column of the last mouse-down; tmrClick_Tick uses it to find what to restore.
    ''' </summary>
    Private mClickPnt As New Point(0, 0)

    Private mHoverrClr As Color = Color.LightCyan
    Private mClickClr As Color = Color.LightSteelBlue

    Private mHoverMode As Boolean
    Private mClickMode As Boolean = True

    Private mClickTime As Integer = 70

    ''' <summary>
    ''' Private styles edited by the public properties and passed to the base grid only after
    ''' creation. Their BackColor and SelectionBackColor are also the values that the hover and
    ''' click code restores.
    ''' </summary>
    Private mCellStyle As New DataGridViewCellStyle
    Private mAltRowStyle As DataGridViewCellStyle
    Private mHCellStyle As New DataGridViewCellStyle
    ''' <summary>
    ''' Stays False until OnCreateControl runs; the two style-push methods do nothing before then.
    ''' </summary>
    Private mBindingComplete As Boolean
    Private mPaintingCell As Boolean
    ''' <summary>
    ''' Set by ShowLastSelRowAfterSort and read by ShowLastRowAfterRefresh.
    ''' </summary>
    Private mShowLstSelr As Boolean
    ''' <summary>
    ''' Comma-wrapped list of column indexes, such as ",0,3,". A lookup for ",1," therefore cannot
    ''' match inside ",11,".
    ''' </summary>
    Private mEnumColsToSrt As String
    Private mBusy As Boolean
    Private oProperties As Object

    ''' <summary>
    ''' In FullRowSelect mode, colours the whole row under the mouse. Both BackColor and
    ''' SelectionBackColor are set so a selected row shows the hover colour too. Header or
    ''' row-header positions (index -1) are recorded but not coloured.
    ''' </summary>
    Private Sub dgvEx_GridCell_MouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If Not mHoverMode Then Exit Sub
        mHoverrPnt.X = e.RowIndex
        mHoverrPnt.Y = e.ColumnIndex
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            With Me.Rows(mHoverrPnt.X).DefaultCellStyle
                .BackColor = mHoverrClr
                .SelectionBackColor = mHoverrClr
            End With
        End If
    End Sub

    ''' <summary>
    ''' Restores the row that is being left to the mCellStyle colours. HoverMode is not checked, so
    ''' any row-level colour on that row, including a click tint, is reset.
    ''' </summary>
    Private Sub _GridCell_MouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex >= 0 AndAlso e.RowIndex = mHoverrPnt.X AndAlso Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            With Me.Rows(mHoverrPnt.X).DefaultCellStyle
                .BackColor = mCellStyle.BackColor
                .SelectionBackColor = mCellStyle.SelectionBackColor
            End With
        End If
    End Sub

    ''' <summary>
    ''' Tints the clicked row or cell with ClickColor and starts tmrClick; tmrClick_Tick then
    ''' restores the colours.
    ''' </summary>
    Private Sub _GridCell_MouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        If Not mClickMode Then Exit Sub
        mClickPnt.X = e.RowIndex
        mClickPnt.Y = e.ColumnIndex
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            ' A right-click selects the row under the mouse first, so anything that runs
            ' afterwards sees that row as selected.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Rows(e.RowIndex).Selected = True
            End If
            If Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                With Me.Rows(mClickPnt.X).DefaultCellStyle
                    .BackColor = mClickClr
                    .SelectionBackColor = mClickClr
                End With
            ElseIf Me.SelectionMode = DataGridViewSelectionMode.CellSelect Then
                ' In CellSelect mode only the clicked cell's own style is tinted.
                With Me.Rows(mClickPnt.X).Cells(mClickPnt.Y).Style
                    .BackColor = mClickClr
                    .SelectionBackColor = mClickClr
                End With
            Else
                ' Other selection modes get no tint, and the timer is not started.
                Exit Sub
            End If
            tmrClick.Start()
        End If
    End Sub

    ''' <summary>
    ''' When the flag is set and the grid is in FullRowSelect mode, scrolls the first entry of
    ''' SelectedRows to the top of the view. A selected row 0 is not scrolled.
    ''' </summary>
    Private Sub ShowLastRowAfterRefresh(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Errors are ignored, for example when the row cannot be shown as the first displayed row.
        On Error Resume Next
        If Me.SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then Exit Sub
        If mShowLstSelr Then
            If (Me.Rows.Count > 0) Then
                If Me.SelectedRows.Count > 0 Then
                    ' Lets pending window messages run before the selection is read.
                    Application.DoEvents()
                    Dim lastSelectedRowIndex As Integer = Me.SelectedRows.Item(0).Index
                    If lastSelectedRowIndex > 0 Then Me.FirstDisplayedScrollingRowIndex = lastSelectedRowIndex
                End If
            End If
        End If
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Sort-compare handler. For columns listed in mEnumColsToSrt, values are compared as integers:
    ''' "10" and "9" give 1, where a text comparison would put "10" first.
    ''' </summary>
    Private Sub ColumnHeadCellClick(ByVal sender As Object, ByVal e As DataGridViewSortCompareEventArgs)
        If e.Column.Index >= 0 Then
            Try
                ' The index is wrapped in commas before the search, so only whole entries match.
                If InStr(mEnumColsToSrt, "," & e.Column.Index.ToString & ",") > 0 Then

                    If Columns.Item(e.Column.Index).HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                        e.SortResult = CType(e.CellValue1, Integer).CompareTo(CType(e.CellValue2, Integer))
                    Else
                        ' Equal values give 0 in both branches.
                        e.SortResult = CType(e.CellValue1, Integer).CompareTo(CType(e.CellValue2, Integer))
                    End If

                    ' Set only after both conversions succeed. If a value cannot become an
                    ' Integer, the Catch leaves Handled False and the grid uses its default
                    ' comparison.
                    e.Handled = True
                End If
            Catch
            Finally
                ' Clears any error state left by a failed conversion.
                Err.Clear()
            End Try
        End If
    End Sub
    Private Sub dgvEx_ColumnAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ' Adding column 0 resets the list to a single comma, so each index appended afterwards
        ' ends up wrapped in commas.
        If e.Column.Index = 0 Then mEnumColsToSrt = ","

        ' Columns without a Tag are never listed. A tagged column is listed when its type is
        ' Numeric, or otherwise when its sort mode is NumericSort; for example, column 3 turns ","
        ' into ",3,".
        If e.Column.Tag IsNot Nothing Then
            If e.Column.Tag(P.DGV_ColType) <> ms_ListerEx.eDGV_ColType.Numeric Then
                If e.Column.Tag(P.DGV_SortMode) <> ms_ListerEx.eDGV_SortMode.NumericSort Then Exit Sub
            End If
            mEnumColsToSrt = mEnumColsToSrt & e.Column.Index.ToString & ","
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer first so the flash ends after one interval. It then restores the clicked row
    ''' or cell to the mCellStyle colours, which also removes a hover colour on that row.
    ''' </summary>
    Private Sub tmrClick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClick.Tick
        tmrClick.Stop()
        ' Errors are ignored, for example when the clicked row has been removed before the tick.
        On Error Resume Next
        If Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            With Me.Rows(mClickPnt.X).DefaultCellStyle
                .BackColor = mCellStyle.BackColor
                .SelectionBackColor = mCellStyle.SelectionBackColor
            End With
        ElseIf Me.SelectionMode = DataGridViewSelectionMode.CellSelect Then
            With Me.Rows(mClickPnt.X).Cells(mClickPnt.Y).Style
                .BackColor = mCellStyle.BackColor
                .SelectionBackColor = mCellStyle.SelectionBackColor
            End With
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Hands mCellStyle to the base grid, but only at run time and after OnCreateControl; earlier
    ''' calls change nothing.
    ''' </summary>
    Private Sub SetColumnsMemberStyles()
        'Skip in DesignMode to prevent runtime code building by VisualStudio
        On Error Resume Next
        If Not Me.DesignMode AndAlso mBindingComplete Then
            MyBase.DefaultCellStyle = mCellStyle
        End If
        On Error GoTo 0
    End Sub
    Private Sub SetColumnHeaderMemberStyles()


        On Error Resume Next
        ' Same gate as SetColumnsMemberStyles, applied to the header style.
        If Not Me.DesignMode AndAlso mBindingComplete Then
            MyBase.ColumnHeadersDefaultCellStyle = mHCellStyle
        End If
        On Error GoTo 0
    End Sub
#End Region

#Region " Class Public Methods "
    ''' <summary>
    ''' Turns on or off the scroll-to-selection step in ShowLastRowAfterRefresh.
    ''' </summary>
    Public Sub ShowLastSelRowAfterSort(ByVal Value As Boolean)
        mShowLstSelr = Value
    End Sub


#End Region

#Region " Other Classes "
    Public Class DGVEx_Designer
        Inherits ControlDesigner
        ''' <summary>
        ''' Runs after the base filter and removes the listed names from the design-time property
        ''' list, so they do not appear in the Properties window.
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal Properties As System.Collections.IDictionary)
            'Remove some Browsable Properties
            MyBase.PostFilterProperties(Properties)
            With Properties
                .Remove("Properties")
                .Remove("Busy")
                .Remove("AllowUserToAddRows")
                .Remove("AllowUserToDeleteRows")
                .Remove("AllowUserToResizeRows")
                .Remove("AllowUserToOrderColumns")
                .Remove("EnableHeadersVisualStyles")
                .Remove("ColumnHeadersDefaultCellStyle")

            End With

        End Sub

    End Class
#End Region

End Class
