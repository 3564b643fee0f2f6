''' <summary>
''' Builds the settings record that NativeDropDown.ShowDropDown reads, filling in defaults for
''' whatever the caller omits, and holds module-wide state shared with the drop-down code.
''' DropDownSettings copies its arguments into an s_DropDownSettings. Along the way it normalizes
''' the search text, column alignments, widths and names, and substitutes colors and fonts when none
''' are given. RealChoice is read by NativeDropDown.WndProc. Any exception jumps to L0, so the
''' function then returns the structure's default value, with every field empty or zero.
''' </summary>
Public Module m_DropDownSettings

    ''' <summary>
    ''' This is a value type, so it is copied on assignment, but its arrays, fonts, forms and
    ''' DataTable stay shared references.
    ''' </summary>
    Public Structure s_DropDownSettings
        Public ParentForm As Form
        Public DropDownForm As Form

        Public DataTable As DataTable
        Public AutoFind As Boolean
        Public BoundControl As Control
        Public NextControl As Control
        Public AutoFindColumn As Integer
        Public Text As String
        Public MaxRows As Integer
        Public Left As Integer
        Public Top As Integer
        Public Width As Integer
        Public TagColumn As Integer
        Public ResultColumn As Integer
        Public HeadersHeight As Integer
        Public ColAligns() As HorizontalAlignment
        Public ColWidth() As Integer
        Public ColNames() As String
        Public DefTagValue As Object
        Public LeftSimbolsCompare As Boolean
        Public RowHeight As Integer
        Public Above As Boolean
        Public TextPanelTop As Integer
        Public TextPanelHeight As Integer
        Public Distance As Integer
        Public UpdateBoundControl As Boolean

        Public BackColor As Color
        Public ForeColor As Color
        Public BorderColor As Color
        Public Font As Font
        Public OffsetX As Integer
        Public OffsetY As Integer

        Public DGV_BackColor As Color
        Public DGV_ForeColor As Color
        Public DGV_SelBackColor As Color
        Public DGV_SelForeColor As Color
        Public DGV_Font As Font

        Public HeadersFont As Font
        Public HeadersBackColor As Color
        Public HeadersForeColor As Color
        Public HeadersSeparateAlign As Boolean

        Public ResultSeparator As String
    End Structure

    Public BoundControl As Control
    Public RetValues
    ''' <summary>
    ''' While this is True, every message the subclassed parent form receives during a visible
    ''' drop-down closes it.
    ''' </summary>
    Public RealChoice As Boolean
    ''' <summary>
    ''' Most optional parameters default to 0, Nothing or False to mean unset, and those are
    ''' replaced below. The ByRef parameters are only read.
    ''' </summary>
    Public Function DropDownSettings(ByRef ParentForm As Form, ByRef DropDownForm As Form, ByRef DataTable As DataTable, Optional ByVal AutoFind As Boolean = True, Optional ByRef BoundControl As Control = Nothing, Optional ByRef NextControl As Control = Nothing, Optional ByVal AutoFindColumn As Integer = 1, Optional ByVal Text As String = "", Optional ByVal MaxRows As Integer = 8, Optional ByVal Left As Integer = 0, Optional ByVal Top As Integer = 0, Optional ByVal Width As Integer = 0, Optional ByVal TagColumn As Integer = 0, Optional ByVal DefTagValue As Object = 0, Optional ByVal ResultColumn As Integer = 1, Optional ByVal HeadersHeight As Integer = 0, Optional ByVal ColAligns() As HorizontalAlignment = Nothing, Optional ByVal ColWidth() As Integer = Nothing, Optional ByVal ColNames() As String = Nothing, Optional ByVal LeftSimbolsCompare As Boolean = True, Optional ByVal RowHeight As Integer = 20, Optional ByVal Above As Boolean = False, Optional ByVal TextPanelTop As Integer = 1, Optional ByVal TextPanelHeight As Integer = 20, Optional ByVal Distance As Integer = 1, Optional ByVal UpdateBoundControl As Boolean = True, Optional ByVal BackColor As Color = Nothing, Optional ByVal ForeColor As Color = Nothing, Optional ByVal BorderColor As Color = Nothing, Optional ByVal TB_Font As Font = Nothing, Optional ByVal TB_OffsetX As Integer = 5, Optional ByVal TB_OffsetY As Integer = 1, Optional ByVal DGV_BackColor As Color = Nothing, Optional ByVal DGV_ForeColor As Color = Nothing, Optional ByVal DGV_SelBackColor As Color = Nothing, Optional ByVal DGV_SelForeColor As Color = Nothing, Optional ByVal DGV_Font As Font = Nothing, Optional ByVal HeadersFont As Font = Nothing, Optional ByVal HeadersBoldFont As Boolean = True, Optional ByVal HeadersBackColor As Color = Nothing, Optional ByVal HeadersForeColor As Color = Nothing, Optional ByVal HeadersSeparateAlign As Boolean = False, Optional ByVal ResultSeparator As String = "") As s_DropDownSettings
        On Error GoTo L0
        ' These are the shared default fonts. The regular one serves the text panel and the grid;
        ' the bold one serves the headers when HeadersBoldFont is True.
        Dim TB_FontNoBold As New Font("Comic Sans MS", 9.75, FontStyle.Regular, GraphicsUnit.Point, CType(204, Byte))
        Dim TB_FontBold As New Font("Comic Sans MS", 9.75, FontStyle.Bold, GraphicsUnit.Point, CType(204, Byte))
        Dim RetVal As s_DropDownSettings
        With RetVal
            .ParentForm = ParentForm
            .DropDownForm = DropDownForm
            .AutoFind = AutoFind
            .BoundControl = BoundControl
            .NextControl = NextControl
            .DataTable = DataTable
            .AutoFindColumn = AutoFindColumn
            ' The search text is stored trimmed and lower-cased, so "  ABC " becomes "abc".
            .Text = Text.Trim.ToLower
            .MaxRows = MaxRows
            .Left = Left
            .Top = Top
            .Width = Width
            .TagColumn = TagColumn
            .ResultColumn = ResultColumn
            .HeadersHeight = HeadersHeight

            ' Without alignments, six ColumnHeaderAlign.L entries are used. Each Left, Right or
            ' Center entry is then replaced in place by ColumnHeaderAlign.L, .R or .C, and other
            ' values stay. Because the array is a reference, a caller's array is changed too.
            If ColAligns Is Nothing Then ColAligns = {ColumnHeaderAlign.L, ColumnHeaderAlign.L, ColumnHeaderAlign.L, ColumnHeaderAlign.L, ColumnHeaderAlign.L, ColumnHeaderAlign.L} Else ColAligns = ColAligns
            For N = 0 To ColAligns.Length - 1
                Select Case ColAligns(N)
                    Case HorizontalAlignment.Left : ColAligns(N) = ColumnHeaderAlign.L
                    Case HorizontalAlignment.Right : ColAligns(N) = ColumnHeaderAlign.R
                    Case HorizontalAlignment.Center : ColAligns(N) = ColumnHeaderAlign.C
                End Select
            Next
            .ColAligns = ColAligns

            ' Missing widths become six zeros.
            If ColWidth Is Nothing Then
                .ColWidth = {0, 0, 0, 0, 0, 0}
            Else
                .ColWidth = ColWidth
            End If

            ' Names come from the caller's array if given; otherwise from six fixed defaults when
            ' there is no DataTable, or else from the table's first columns.
            If ColNames Is Nothing Then
                If DataTable Is Nothing Then
                    .ColNames = {"Код", "Название", "Кол1", "Кол2", "Кол3", "Кол4"}
                Else
                    ' There are six slots, but only 0 to 3 are filled, and 4 and 5 stay Nothing.
                    ' Columns 0 and 1 must exist, or the exception ends the function at L0. A
                    ' table with 2 columns gets placeholder names in slots 2 and 3; one with 3
                    ' columns gets a placeholder only in slot 3.
                    Dim LocColNames(5) As String, LLocDT As DataTable = DataTable
                    LocColNames(0) = LLocDT.Columns(0).ColumnName
                    LocColNames(1) = LLocDT.Columns(1).ColumnName
                    If LLocDT.Columns.Count >= 3 Then
                        LocColNames(2) = LLocDT.Columns(2).ColumnName
                        If LLocDT.Columns.Count >= 4 Then
                            LocColNames(3) = LLocDT.Columns(3).ColumnName
                        Else
                            LocColNames(3) = "Бел3"
                        End If
                    Else
                        LocColNames(2) = "Бел2" : LocColNames(3) = "Бел3"
                    End If
                    LLocDT = Nothing
                    .ColNames = LocColNames
                End If
            Else
                .ColNames = ColNames
            End If

            .DefTagValue = DefTagValue
            .LeftSimbolsCompare = LeftSimbolsCompare
            .RowHeight = RowHeight
            .Above = Above
            .TextPanelTop = TextPanelTop
            ' Without AutoFind the text panel has zero height, which ShowDropDown folds into the
            ' form height. With the defaults that gives 162 instead of 182 when the form is shown
            ' above the control.
            If AutoFind Then .TextPanelHeight = TextPanelHeight Else .TextPanelHeight = 0
            .Distance = Distance
            .UpdateBoundControl = UpdateBoundControl

            ' An omitted Color arrives as Nothing, which equals Color.Empty, and only then is the
            ' default used. So a caller cannot request Color.Empty itself.
            If BackColor = Nothing Then .BackColor = Color.PaleGreen Else .BackColor = BackColor
            If ForeColor = Nothing Then .ForeColor = Color.Black Else .ForeColor = ForeColor
            If BorderColor = Nothing Then .BorderColor = Color.SlateGray Else .BorderColor = BorderColor
            If TB_Font Is Nothing Then .Font = TB_FontNoBold Else .Font = TB_Font
            .OffsetX = TB_OffsetX
            .OffsetY = TB_OffsetY

            If DGV_BackColor = Nothing Then .DGV_BackColor = Color.White Else .DGV_BackColor = DGV_BackColor
            If DGV_ForeColor = Nothing Then .DGV_ForeColor = Color.Black Else .DGV_ForeColor = DGV_ForeColor
            ' The default selection and header colors are built from RGB triples converted through
            ' OLE color form.
            If DGV_SelBackColor = Nothing Then .DGV_SelBackColor = ColorTranslator.FromOle(RGB(208, 208, 255)) Else .DGV_SelBackColor = DGV_SelBackColor
            If DGV_SelForeColor = Nothing Then .DGV_SelForeColor = Color.Black Else .DGV_SelForeColor = DGV_SelForeColor
            If DGV_Font Is Nothing Then .DGV_Font = TB_FontNoBold Else .DGV_Font = DGV_Font

            If HeadersFont Is Nothing Then
                ' HeadersBoldFont matters only when no HeadersFont is supplied.
                If HeadersBoldFont Then .HeadersFont = TB_FontBold Else .HeadersFont = TB_FontNoBold
            Else
                .HeadersFont = HeadersFont
            End If
            If HeadersBackColor = Nothing Then .HeadersBackColor = ColorTranslator.FromOle(RGB(224, 223, 227)) Else .HeadersBackColor = HeadersBackColor
            If HeadersForeColor = Nothing Then .HeadersForeColor = ColorTranslator.FromOle(RGB(78, 77, 110)) Else .HeadersForeColor = HeadersForeColor
            .HeadersSeparateAlign = HeadersSeparateAlign
            .ResultSeparator = ResultSeparator

        End With
        ' This is the normal exit. L0 is reached only through an error, which leaves the return
        ' value at its default.
        Return RetVal
L0:
    End Function

End Module
