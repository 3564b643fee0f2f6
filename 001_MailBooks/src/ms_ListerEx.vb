' Builds, fills and sizes the list grids of the lister forms. Column settings are carried as keyed
' PropertyCollections: on each DataColumn's ExtendedProperties for the table, and in each grid
' column's Tag for the grid. DGV_Fill reads those Tags back to turn every DataRow into a row of
' display text. The LSTS_* functions build further collections for the shared LSTS structure;
' DGV_Fill reads its Checks and DGV_Sizes its Settings, so those fields, and the grid columns,
' must be set up before those calls. Errors are trapped inside the functions and turn into a
' failure value (False, Nothing, 0 or a default) instead of reaching the caller; DGV_Fill also
' reports them through EHandler.
Option Explicit On

Imports System.ComponentModel
Imports System.Text

Public Module ms_ListerEx
    ''' <summary>
    ''' Upper bound and fallback for the row count DGV_Sizes fits the grid to. A MaxRowsVisibled
    ''' setting of 0, or a result below 1, becomes cnMaxRowsVertical (20), and anything above
    ''' cnMaxRowsVisibled is cut to 40.
    ''' </summary>
    Private Const cnMaxRowsVisibled As Integer = 40
    Private Const cnMaxRowsVertical As Integer = 20
    ''' <summary>
    ''' Shared list settings for the whole program. DGV_Fill reads LSTS.Checks when the grid has a
    ''' visible check column, and DGV_Sizes reads LSTS.Settings, so both fields must hold
    ''' collections of the shape LSTS_Checks and LSTS_Settings return before those calls. ClearLSTS
    ''' empties every field.
    ''' </summary>
    Public LSTS As sLST
    ''' <summary>
    ''' Button alignment choice that LSTS_Settings stores under cnSTT_ButtonsAlign; nothing in this
    ''' module reads it back.
    ''' </summary>
    Public Enum eLST_BtnAlign As Byte
        <Description("Автоматично")> Auto
        <Description("Подравняване отдясно")> Right
        <Description("Подравняване в центъра")> Center
        <Description("Подравняване отляво")> Left
        <Description("Подравнени от ляво и дясно")> Justify
    End Enum
    ''' <summary>
    ''' Button layout models stored by LSTS_Settings under cnSTT_ButtonsModel. Values run from Auto
    ''' = 0 to B52_All = 12 in declaration order, with Manual set apart at 99.
    ''' </summary>
    Public Enum eLST_BtnModels As Byte
        <Description("Автоматично")> Auto
        <Description("3 бутона: 1 ляв, 2 десни")> B31_1L_2R
        <Description("3 бутона: 2 леви, 1 пдесен")> B31_2L_1R
        <Description("4 бутона: 1 ляв, 3 десни")> B41_1L_3R
        <Description("4 бутона: 2 леви, 2 десни")> B41_2L_2R
        <Description("4 бутона: 3 леви, 1 десен")> B41_3L_1R
        <Description("4 бутона: равномерна дистрибуция")> B42_Auto
        <Description("5 бутона: 1 ляв, 4 десни")> B51_1L_4R
        <Description("5 бутона: 2 леви, 3 десни")> B51_2L_3R
        <Description("5 бутона: 3 леви, 2 десни")> B51_3L_2R
        <Description("5 бутона: 4 леви, 1 десен")> B51_4L_1R
        <Description("5 бутона: равномерна дистрибуция")> B52_Auto
        <Description("5 бутона: всички с една дължина")> B52_All
        <Description("Ръчно")> Manual = 99
    End Enum

    <Flags> Public Enum eLST_ButtonReactions
        <Description("Не прави нищо")> None
        <Description("Затваря формата")> CloseForm
        <Description("Освежава списъка")> RefreshList
        <Description("Вика ResizeForm()")> ResizeForm
        <Description("Затваря формата")> CloseFormSilent
    End Enum
    ''' <summary>
    ''' 91 в SELECT е ALT-7 от ActivateFastFind във фунцкията DGV_ProcessKey в ListerEx4, 
    ''' като това е команда от клас DGVEx наследник на DGV от същия клас.
    ''' </summary>
    Public Enum eLST_WorkModes As Byte
        ''' <summary>
        ''' View through DirectListEdit take 0 to 4 in declaration order, and LSTS_Settings defaults
        ''' WorkMode to SelectOnly.
        ''' </summary>
        <Description("Само преглед")> View
        <Description("Избор и преглед")> SelectOnly
        <Description("Редакция")> Edit
        <Description("Редакция и избор")> EditAndSelect
        <Description("Директна редакция в списъка")> DirectListEdit
        <Description("Разширен избор")> SelectPlus = 91
    End Enum
    ''' <summary>
    ''' None (-1) stands for no default button, and LSTS_Settings always stores it under
    ''' cnSTT_DefaultButtons. BtnEXIT to BtnDEL take 0 to 4, and the letter buttons jump to 7, 8 and
    ''' 9, so the numbers are not contiguous.
    ''' </summary>
    Public Enum eLST_Buttons As Short
        None = -1
        BtnEXIT
        BtnOK
        BtnNEW
        BtnEDIT
        BtnDEL
        BtnA = 7
        BtnB = 8
        BtnC = 9
    End Enum
    ''' <summary>
    ''' Only some members change behaviour here. Check makes DGV_AddColumn build a check-box column.
    ''' Numeric and NumericToolTip get number formatting and blank-zero handling in DGV_Fill. String
    ''' sets header alignment. Automatic or Undefined are replaced by String or Numeric in
    ''' DGV_AddColumnEx and DGV_EditColumn; the other members act like the fallback cases.
    ''' </summary>
    Public Enum eDGV_ColType As Byte
        <Description("")> Undefined
        <Description("Текстова")> [String]
        <Description("Цифрова")> Numeric
        <Description("Парична")> Currency = 5
        <Description("Текстова цифра")> NumericString = 7
        <Description("Контролно поле")> Check = 9
        <Description("Цифрова с подсказка")> NumericToolTip = 51
        <Description("Автоматично")> Automatic = 111
        ''' <summary>
        ''' ctNumber and ctFilePath share the values of Numeric and String, so they compare equal to
        ''' them everywhere.
        ''' </summary>
        ctNumber = Numeric
        ctFilePath = [String]
    End Enum
    ''' <summary>
    ''' DGV_AddColumn maps Left, Center and Right directly. It treats any other value, Automatic
    ''' (111) included, as a request to derive alignment from the column type. alCenter has the same
    ''' value as Center.
    ''' </summary>
    Public Enum eDGV_Align As Byte
        <Description("Подравняване в ляво")> Left
        <Description("Подравняване в центъра")> Center
        <Description("Подравняване в дясно")> Right
        <Description("Автоматично")> Automatic = 111
        alCenter = Center
    End Enum
    ''' <summary>
    ''' DGV_AddColumn tests only for NotSortable (0); every other value, alone or combined, turns on
    ''' automatic sorting when the grid shows sort glyphs. The implicit values are NotSortable 0,
    ''' Sortable 1 and NumericSort 2.
    ''' </summary>
    <Flags> Public Enum eDGV_SortMode As Byte
        <Description("Не може да се сортира")> NotSortable
        <Description("Може да се сортира")> Sortable
        <Description("Сортира с добавяне на водещи нули")> NumericSort
        <Description("Сортира в посока низходящо")> SortAsc = 4
        <Description("Сортира в посока възходящо")> SortDesc = 8
    End Enum
    ''' <summary>
    ''' Starting state of a check column in DGV_Fill. CheckAll and UnCheckAll set every row's box
    ''' the same way, while Auto takes each box from the row's data.
    ''' </summary>
    Public Enum eDGV_Checkings As Byte
        Auto
        CheckAll
        UnCheckAll
    End Enum
    ''' <summary>
    ''' Stored by LSTS_Checks under cnCK_CheckAllReturnType; this module does not read it.
    ''' </summary>
    Public Enum eDGV_CheckingAll
        SeparatedString
        Asterisk
        LeadingAsterisk
    End Enum
    ''' <summary>
    ''' Return form for checked rows, stored by LSTS_Checks. DataTableColumn (0) is the only value
    ''' tested here: with it, DGV_Fill gives the DataTable a Bit column named cnCheckBoxColName if
    ''' the table lacks one.
    ''' </summary>
    Public Enum eLST_ROType As Short
        DataTableColumn
        ChecksArray
        Array
        SeparatedString = 4
    End Enum
    Public Enum eLST_HorSeparators As Byte
        None
        Above
        Below
        Both
    End Enum
    Public Enum eLST_FastFindAlign As Byte
        Justify
        Center
        Left
        Right
    End Enum
    ''' <summary>
    ''' Seven independent PropertyCollections, one per feature of the list form. Each starts as
    ''' Nothing and is filled by assigning the result of the matching LSTS_* function. Since this is
    ''' a Structure, a copy of LSTS copies the references and still shares the same collections.
    ''' </summary>
    Public Structure sLST
        Dim Buttons As PropertyCollection
        Dim Checks As PropertyCollection
        Dim Counter As PropertyCollection
        Dim FastFind As PropertyCollection
        Dim Prompt As PropertyCollection
        Dim Settings As PropertyCollection
        Dim XML As PropertyCollection
    End Structure

    ''' <summary>
    ''' Sets every field to Nothing so the next list starts without the previous list's settings.
    ''' After this call DGV_Sizes returns False until Settings is assigned again.
    ''' </summary>
    Public Sub ClearLSTS()
        On Error Resume Next
        LSTS.Buttons = Nothing
        LSTS.Checks = Nothing
        LSTS.Counter = Nothing
        LSTS.FastFind = Nothing
        LSTS.Prompt = Nothing
        LSTS.Settings = Nothing
        LSTS.XML = Nothing
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Връща цвят според подадения ID цвят.
    ''' </summary>
    ''' <param name="ColorID">Наименование на цвят, 
    ''' или текстово изобразяване на цвят - R.G.B или R.G.B.A,
    ''' където R, G и B са червеният, зеленият и синият компонент на цвета,
    ''' а A е прозрачността на цвета, в числа от 0 до 255.
    ''' </param>
    Public Function GetColor(ByVal ColorID As String) As Color
        Dim argb() As String
        ' The default Color value is the failure result. It is returned for a blank or Nothing
        ' ColorID, for a dotted string with other than three or four parts, and for any part CInt
        ' cannot convert, because the error jumps straight to EXIT_FUNCTION. DGV_AddColumn relies
        ' on this value to leave a grid colour unchanged.
        GetColor = Nothing
        On Error GoTo EXIT_FUNCTION
        ' ColorID.Trim.Length is used as a Boolean, so any non-blank text passes. Text with no dot
        ' is taken as a colour name.
        If ColorID.Trim.Length Then
            If InStr(ColorID, ".") = 0 Then
                GetColor = Color.FromName(ColorID)
            Else
                argb = Split(ColorID, ".")
                If IsArray(argb) Then
                    If argb.Length = 3 Then
                        GetColor = Color.FromArgb(CInt(argb(0)), CInt(argb(1)), CInt(argb(2)))
                    ElseIf argb.Length = 4 Then
                        GetColor = Color.FromArgb(CInt(argb(3)), CInt(argb(0)), CInt(argb(1)), CInt(argb(2)))
                    End If
                End If
            End If
        End If

EXIT_FUNCTION:

    End Function
    ''' <summary>
    ''' Връща максималния брой редове в DGV съобразно с вертикалната величина 
    ''' на работния прозорец на дисплея. Ако е зададена стойност в MaxVerSize,
    ''' тя има предимство пред работния прозорец на дисплея.
    ''' </summary>
    ''' <param name="MaxVerSize">Под 187 пиксела функцията връща 0.</param>
    Public Function GetMaxDisplayedRows(ByRef DGV As DGVEx, Optional ByVal MaxVerSize As Integer = 0) As Integer
        Dim MaxRH As Integer
        Dim RowsHeight As Integer
        Dim DefaultDGVColHeadHeight As Integer
        GetMaxDisplayedRows = 0
        On Error GoTo EXIT_FUNCTION
        ' DefaultDGVColHeadHeight is a fixed 100-pixel amount, subtracted from the available
        ' height together with the grid's real header height.
        DefaultDGVColHeadHeight = 100
        With LSTS
            ' Worked example: MaxVerSize 0, a 1040-pixel working area, a 23-pixel header and
            ' 22-pixel rows give 1040 - (100 + 23) = 917, and 917 \ 22 = 41 rows. A grid holding
            ' only 30 rows returns 30 instead, because the result is never above DGV.Rows.Count. A
            ' zero row height makes the division raise, and the error path returns 0.
            MaxRH = CInt(IIf(MaxVerSize = 0, My.Computer.Screen.WorkingArea.Height, MaxVerSize))
            If MaxRH >= 187 Then
                MaxRH -= (DefaultDGVColHeadHeight + DGV.ColumnHeadersHeight)
                RowsHeight = MaxRH \ DGV.RowTemplate.Height
                If RowsHeight > DGV.Rows.Count Then
                    GetMaxDisplayedRows = DGV.Rows.Count
                Else
                    GetMaxDisplayedRows = RowsHeight
                End If
            End If
        End With
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Maps a .NET type name to a SqlDbType for the script text DGV_AddExtendedProps writes. Only
    ''' the part after the first dot is compared, in lower case, against the cnDNT_ constants, so
    ''' "System.Int32" is matched as "int32". A name that matches none of them keeps the
    ''' SqlDbType.Variant result.
    ''' </summary>
    Private Function DotNetToSQLServerDataTypes(ByVal DotNetType As String) As SqlDbType
        Dim P As Integer
        DotNetToSQLServerDataTypes = SqlDbType.Variant
        On Error GoTo EXIT_FUNCTION
        P = InStr(DotNetType, ".")
        If P > 0 Then DotNetType = Mid(DotNetType, P + 1)
        Select Case DotNetType.ToLower
            Case cnDNT_String
                DotNetToSQLServerDataTypes = SqlDbType.NVarChar
            Case cnDNT_Decimal
                DotNetToSQLServerDataTypes = SqlDbType.Money
            Case cnDNT_Byte
                DotNetToSQLServerDataTypes = SqlDbType.TinyInt
            Case cnDNT_Int16
                DotNetToSQLServerDataTypes = SqlDbType.SmallInt
            Case cnDNT_Int32
                DotNetToSQLServerDataTypes = SqlDbType.Int
            Case cnDNT_Int64
                DotNetToSQLServerDataTypes = SqlDbType.BigInt
            Case cnDNT_Single
                DotNetToSQLServerDataTypes = SqlDbType.Real
            Case cnDNT_Double
                DotNetToSQLServerDataTypes = SqlDbType.Float
            Case cnDNT_DateTime
                DotNetToSQLServerDataTypes = SqlDbType.DateTime
            Case cnDNT_Guid
                DotNetToSQLServerDataTypes = SqlDbType.UniqueIdentifier
            Case cnDNT_Boolean
                DotNetToSQLServerDataTypes = SqlDbType.Bit
            Case cnDNT_Bytes
                DotNetToSQLServerDataTypes = SqlDbType.Binary
        End Select
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Returns a type name built from cnColTypeSTDFormat plus a per-type suffix. DGV_AddColumnEx
    ''' and DGV_EditColumn pass it to System.Type.GetType to set DataColumn.DataType. Types without
    ''' their own case, such as Char, VarChar or Text, get the string suffix, so this is not an
    ''' exact reverse of DotNetToSQLServerDataTypes.
    ''' </summary>
    Private Function SQLServerToDotNetDataTypes(ByVal ColType As System.Data.SqlDbType) As String
        Dim CS As String
        CS = ""
        Select Case ColType
            Case System.Data.SqlDbType.NChar, System.Data.SqlDbType.NText, System.Data.SqlDbType.NVarChar
                CS = ms_Const.cnAddStringFormat
            Case System.Data.SqlDbType.Decimal, System.Data.SqlDbType.Money, System.Data.SqlDbType.SmallMoney
                CS = ms_Const.cnAddCurrencyFormat
            Case System.Data.SqlDbType.Bit
                CS = ms_Const.cnAddBooleanFormat
            Case System.Data.SqlDbType.TinyInt
                CS = ms_Const.cnAddTinyIntegerFormat
            Case System.Data.SqlDbType.SmallInt
                CS = ms_Const.cnAddSmallIntegerFormat
            Case System.Data.SqlDbType.Int
                CS = ms_Const.cnAddIntegerFormat
            Case System.Data.SqlDbType.BigInt
                CS = ms_Const.cnAddBigIntegerFormat
            Case System.Data.SqlDbType.Real
                CS = ms_Const.cnAddRealFormat
            Case System.Data.SqlDbType.Float
                CS = ms_Const.cnAddFloatFormat
            Case System.Data.SqlDbType.DateTime, System.Data.SqlDbType.DateTime2
                CS = ms_Const.cnAddDateFormat
            Case System.Data.SqlDbType.UniqueIdentifier
                CS = ms_Const.cnAddUniqueIDFormat
            Case System.Data.SqlDbType.Binary
                CS = ms_Const.cnAddBinaryFormat
            Case System.Data.SqlDbType.Variant
                CS = ms_Const.cnAddVariantFormat
            Case Else
                CS = ms_Const.cnAddStringFormat
        End Select
        SQLServerToDotNetDataTypes = ms_Const.cnColTypeSTDFormat + CS
        Return SQLServerToDotNetDataTypes
    End Function
    ''' <summary>
    ''' Добавя колона ColName във визуалния компонент DataGridView на LSTS-а.
    ''' </summary>
    ''' <param name="DGV">DataGridView, в който се добавя колоната.</param>
    ''' <param name="CyrName">Текст, който се показва като заглавие на колоната в DGV-ния header.</param>
    ''' <param name="ColName">Име на колоната, което съответства на колоната от таблицата.</param>
    ''' <param name="ColVisible">Дали колоната се показва при отваряне на списъка.</param>
    Public Function DGV_AddColumn(ByRef DGV As DGVEx,
                    ByVal CyrName As String, ByVal ColName As String,
                    Optional ByVal ColVisible As Boolean = True, Optional ByVal ColPixels As Integer = 100,
                    Optional ByVal ColDataType As eDGV_ColType = eDGV_ColType.Automatic,
                    Optional ByVal ColAlign As eDGV_Align = eDGV_Align.Automatic,
                    Optional ByVal ColFormat As String = "",
                    Optional ByVal ColOffsetLeft As Byte = 0, Optional ByVal ColOffsetRight As Byte = 0,
                    Optional ByVal ColSortMode As eDGV_SortMode = eDGV_SortMode.Sortable,
                    Optional ByVal ColSortLevel As Byte = 0,
                    Optional ByVal HeadAlign As eDGV_Align = eDGV_Align.Center,
                    Optional ByVal HeadOffsetLeft As Byte = 0, Optional ByVal HeadOffsetRight As Byte = 0,
                    Optional ByVal ColReadOnly As Boolean = True, Optional ByVal ColWrapMode As Boolean = False,
                    Optional ByVal ColFrozen As Boolean = False, Optional ByVal CheckBoxBindColIndex As Short = -1,
                    Optional ByVal UnCheckValue As Object = Nothing,
                    Optional ByVal Checkings As eDGV_Checkings = eDGV_Checkings.UnCheckAll,
                    Optional ByVal HeadWrapMode As Boolean = False,
                    Optional ByVal ForeColor As String = "",
                    Optional ByVal BackColor As String = "",
                    Optional ByVal SelForeColor As String = "",
                    Optional ByVal SelBackColor As String = "",
                    Optional ByVal Selectable As Boolean = True,
                    Optional ByVal XmlFilePath As String = "") As Boolean
        ' Nuller is the default Color, the same value GetColor returns for an empty or unreadable
        ' colour, so comparing against it tells a given colour apart from none.
        Dim Nuller As New Color
        Dim A As Object
        Dim CT As PropertyCollection
        Dim DGC As DataGridViewCell
        Dim DataColor As Color
        DGV_AddColumn = False
        On Error GoTo EXIT_FUNCTION
        ' CT holds what DGV_Fill needs per cell: type, format, check state, unchecked value,
        ' selectability and colours. It goes into the column's Tag. A grid column not made by this
        ' function has no such Tag, and DGV_Fill's lookups on it raise an error.
        CT = New PropertyCollection
        CT.Add(cnCP_ColDataType, ColDataType)
        CT.Add(cnCP_ColFormat, ColFormat)
        CT.Add(cnCP_ColSortMode, ColSortMode)
        CT.Add(cnCP_ColSortLevel, ColSortLevel)
        CT.Add(cnCP_CheckBoxBindColIndex, CheckBoxBindColIndex)
        CT.Add(cnCP_UnCheckValue, UnCheckValue)
        CT.Add(cnCP_Checkings, Checkings)
        CT.Add(cnCP_ForeColor, ForeColor)
        CT.Add(cnCP_BackColor, BackColor)
        CT.Add(cnCP_SelForeColor, SelForeColor)
        CT.Add(cnCP_SelBackColor, SelBackColor)
        CT.Add(cnCP_Selectable, Selectable)
        A = Nothing
        ' A is declared as Object so the same With block can set members of either column class
        ' through late binding. The check-box test is repeated inside the block to choose the cell
        ' template.
        If ColDataType = eDGV_ColType.Check Then
            A = New DataGridViewCheckBoxColumn
        Else
            A = New DataGridViewTextBoxColumn
        End If
        With A
            ' An empty CyrName falls back to ColName as the header text.
            .HeaderText = IIf(CyrName = "", ColName, CyrName)
            .Name = ColName
            .Visible = ColVisible
            ' Mono refuses a width under the column's minimum (a hidden key column is added with 0).
            .Width = Math.Max(ColPixels, .MinimumWidth)
            ' A check column always gets an empty format, no sorting and no wrapping. It ignores
            ' ColReadOnly, ColWrapMode and HeadWrapMode, which only the text branch applies.
            If ColDataType = eDGV_ColType.Check Then
                DGC = New DataGridViewCheckBoxCell()
                .CellTemplate = DGC
                .DefaultCellStyle.Format = ""
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            Else
                .DefaultCellStyle.Format = ColFormat
                ' Sorting is on only when the grid shows sort glyphs and ColSortMode is not
                ' NotSortable. With glyphs hidden, every text column is unsortable whatever
                ' ColSortMode says.
                If DGV.SortGlyphVisible Then
                    If ColSortMode = eDGV_SortMode.NotSortable Then
                        .SortMode = DataGridViewColumnSortMode.NotSortable
                    Else
                        .SortMode = DataGridViewColumnSortMode.Automatic
                    End If
                Else
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                End If
                .ReadOnly = ColReadOnly
                .DefaultCellStyle.WrapMode = IIf(ColWrapMode, DataGridViewTriState.True, DataGridViewTriState.False)
                .HeaderCell.Style.WrapMode = IIf(HeadWrapMode, DataGridViewTriState.True, DataGridViewTriState.False)
            End If

            ' Left, Center and Right are applied as given. Any other value derives alignment from
            ' the type: Numeric goes right, Check is centred, and every other type, Currency and
            ' NumericToolTip included, goes left.
            Select Case ColAlign
                Case eDGV_Align.Left
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eDGV_Align.Center
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eDGV_Align.Right
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    Select Case ColDataType
                        Case eDGV_ColType.Numeric
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case eDGV_ColType.Check
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case Else
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End Select
            End Select
            ' The offsets become left and right padding inside the cell; as Byte parameters each
            ' is kept within 0 to 255 pixels.
            .DefaultCellStyle.Padding = New Padding(ColOffsetLeft, 0, ColOffsetRight, 0)
            ' Header alignment follows the same pattern. In its automatic case, String headers go
            ' left, Numeric headers go right, and all others copy the cell alignment set just
            ' above, which is why cell alignment has to be set first.
            Select Case HeadAlign
                Case eDGV_Align.Left
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eDGV_Align.Center
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eDGV_Align.Right
                    .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    Select Case ColDataType
                        Case eDGV_ColType.Numeric
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case eDGV_ColType.String
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case Else
                            .HeaderCell.Style.Alignment = .DefaultCellStyle.Alignment
                    End Select

            End Select
            .HeaderCell.Style.Padding = New Padding(HeadOffsetLeft, 0, HeadOffsetRight, 0)
            .Frozen = ColFrozen
            ' Each colour string goes through GetColor and is applied only when it yields a
            ' colour, so an empty string keeps the grid's inherited style. For example, ForeColor
            ' "0.0.255" gives blue text.
            DataColor = GetColor(ForeColor)
            If DataColor <> Nuller Then .DefaultCellStyle.ForeColor = DataColor
            DataColor = GetColor(BackColor)
            If DataColor <> Nuller Then .DefaultCellStyle.BackColor = DataColor
            DataColor = GetColor(SelForeColor)
            If DataColor <> Nuller Then .DefaultCellStyle.SelectionForeColor = DataColor
            DataColor = GetColor(SelBackColor)
            If DataColor <> Nuller Then .DefaultCellStyle.SelectionBackColor = DataColor
            .Tag = CT
        End With
        ' The column is added only after every property is set. An error at any earlier step skips
        ' the add, and the function returns False with the grid unchanged.
        DGV.Columns.Add(CType(A, DataGridViewColumn))
        DGV_AddColumn = True
EXIT_FUNCTION:

    End Function
    ''' <summary>
    ''' Creates a DataColumn from a SqlDbType and stores the display settings DGV_AddColumn takes in
    ''' its ExtendedProperties. It adds the column to DT and, when DGView is given and ColInGrid is
    ''' True, adds the grid column too. It returns True only when every step succeeds; any exception
    ''' is swallowed by the Catch and gives False. DT.Columns.Add runs before the grid call, so a
    ''' False caused by the grid step leaves the new DataColumn already in DT.
    ''' </summary>
    Public Function DGV_AddColumnEx(ByRef DT As DataTable,
                    ByVal CyrName As String, ByVal ColName As String,
                    ByVal ColType As SqlDbType, Optional ByVal ColLenght As Short = 0,
                    Optional ByVal DefValue As Object = Nothing,
                    Optional ByVal ColInGrid As Boolean = True,
                    Optional ByVal ColVisible As Boolean = True, Optional ByVal ColPixels As Short = 0,
                    Optional ByVal ColDataType As eDGV_ColType = eDGV_ColType.Automatic,
                    Optional ByVal ColAlign As eDGV_Align = eDGV_Align.Automatic,
                    Optional ByVal ColFormat As String = "",
                    Optional ByVal ColOffsetLeft As Byte = 0, Optional ByVal ColOffsetRight As Byte = 0,
                    Optional ByVal ColSortMode As eDGV_SortMode = eDGV_SortMode.Sortable,
                    Optional ByVal ColSortLevel As Byte = 0,
                    Optional ByVal HeadAlign As eDGV_Align = eDGV_Align.Center,
                    Optional ByVal HeadOffsetLeft As Byte = 0, Optional ByVal HeadOffsetRight As Byte = 0,
                    Optional ByVal HeadWrapMode As Boolean = False,
                    Optional ByVal ColExport As Boolean = True,
                    Optional ByVal ColReadOnly As Boolean = True,
                    Optional ByVal ColWrapMode As Boolean = False,
                    Optional ByVal ColFrozen As Boolean = False,
                    Optional ByVal CheckBoxBindColIndex As Short = -1,
                    Optional ByVal UnCheckValue As Object = Nothing,
                    Optional ByVal Checkings As eDGV_Checkings = eDGV_Checkings.Auto,
                    Optional ByVal AutoIncrement As Boolean = False,
                    Optional ByVal ForeColor As String = "",
                    Optional ByVal BackColor As String = "",
                    Optional ByVal SelForeColor As String = "",
                    Optional ByVal SelBackColor As String = "",
                    Optional ByVal Selectable As Boolean = True,
                    Optional ByRef DGView As DGVEx = Nothing) As Boolean
        'Добавя колона ColName в DataTable-а и при нужда в DGView.
        Dim SDT As String
        Dim C0 As DataColumn
        Dim C1 As eDGV_ColType
        Dim MaxLen As Integer
        Dim Error_ As Boolean
        Dim DGV_ As Boolean
        ' SDT is a .NET type name from SQLServerToDotNetDataTypes. C1 starts as Numeric and
        ' becomes String only for text types, which decides what Automatic resolves to.
        SDT = SQLServerToDotNetDataTypes(ColType)
        MaxLen = -1
        Error_ = False
        DGV_ = False
        C1 = eDGV_ColType.Numeric
        C0 = New DataColumn
        Try
            With C0
                If CyrName.Length = 0 Then
                    .Caption = ColName
                Else
                    .Caption = CyrName
                End If
                ' These keys mirror the parameters so later readers of the table can rebuild the
                ' grid column. ColDataType and ColAlign are added last because they may still be
                ' resolved below.
                .ExtendedProperties.Add(ms_Const.cnCP_ColLenght, ColLenght)
                .ExtendedProperties.Add(cnCP_ColPixels, ColPixels)
                .ExtendedProperties.Add(cnCP_ColFormat, ColFormat)
                .ExtendedProperties.Add(cnCP_ColVisible, ColVisible)
                .ExtendedProperties.Add(cnCP_ColSortMode, ColSortMode)
                .ExtendedProperties.Add(cnCP_ColSortLevel, ColSortLevel)
                .ExtendedProperties.Add(cnCP_ColReadOnly, ColReadOnly)
                .ExtendedProperties.Add(cnCP_ColInGrid, ColInGrid)
                .ExtendedProperties.Add(cnCP_ColExport, ColExport)
                .ExtendedProperties.Add(cnCP_ColWrapMode, ColWrapMode)
                .ExtendedProperties.Add(cnCP_ColOffsetLeft, ColOffsetLeft)
                .ExtendedProperties.Add(cnCP_ColOffsetRight, ColOffsetRight)
                .ExtendedProperties.Add(cnCP_ColFrozen, ColFrozen)
                .ExtendedProperties.Add(cnCP_HeadAlign, HeadAlign)
                .ExtendedProperties.Add(cnCP_HeadOffsetLeft, HeadOffsetLeft)
                .ExtendedProperties.Add(cnCP_HeadOffsetRight, HeadOffsetRight)
                .ExtendedProperties.Add(cnCP_CheckBoxBindColIndex, CheckBoxBindColIndex)
                .ExtendedProperties.Add(cnCP_UnCheckValue, UnCheckValue)
                .ExtendedProperties.Add(cnCP_Checkings, Checkings)
                .ExtendedProperties.Add(cnCP_Selectable, Selectable)

                .ColumnName = ColName
                .DataType = System.Type.GetType(SDT)
                ' Text types default to "" and get MaxLength 10 when ColLenght is 0, so such a
                ' column holds at most 10 characters. Integer types default to 0 unless
                ' AutoIncrement is set. Decimal, Float, Money, Real and SmallMoney default to 0,
                ' and other types such as Bit or DateTime get no DefaultValue here.
                Select Case ColType
                    Case SqlDbType.NChar, SqlDbType.NText, SqlDbType.NVarChar,
                        SqlDbType.Text, SqlDbType.VarChar
                        If DefValue Is Nothing Then
                            .DefaultValue = ""
                        Else
                            .DefaultValue = DefValue
                        End If
                        If ColLenght = 0 Then
                            MaxLen = 10
                        Else
                            MaxLen = ColLenght
                        End If
                        C1 = eDGV_ColType.String
                    Case SqlDbType.BigInt, SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.TinyInt
                        ' Error_ marks that this integer column becomes auto-increment. It is
                        ' acted on after the Select, where DefaultValue is reset before
                        ' AutoIncrement is turned on.
                        If AutoIncrement Then
                            Error_ = True
                        Else
                            If DefValue Is Nothing Then
                                .DefaultValue = 0
                            Else
                                .DefaultValue = DefValue
                            End If
                        End If
                    Case SqlDbType.Decimal, SqlDbType.Float, SqlDbType.Money, SqlDbType.Real, SqlDbType.SmallMoney
                        If DefValue Is Nothing Then
                            .DefaultValue = 0
                        Else
                            .DefaultValue = DefValue
                        End If
                End Select
                If MaxLen > 0 Then .MaxLength = MaxLen
                ' Auto-increment columns count from 1 in steps of 1 and are read-only in the
                ' DataTable. Every other column is made writable in the table regardless of
                ' ColReadOnly, which is kept only for the grid and the extended properties.
                If Error_ Then
                    .DefaultValue = Nothing
                    .AutoIncrement = True
                    .AutoIncrementSeed = 1
                    .AutoIncrementStep = 1
                    .ReadOnly = True
                Else
                    .AutoIncrement = False
                    .ReadOnly = False
                End If
                ' Automatic or Undefined becomes String for text types and Numeric otherwise, and
                ' only in that case is an Automatic ColAlign resolved, to right for Numeric and
                ' left otherwise. An explicit ColDataType with ColAlign Automatic stores
                ' Automatic, which DGV_AddColumn then resolves from the type.
                If ColDataType = eDGV_ColType.Automatic OrElse ColDataType = eDGV_ColType.Undefined Then
                    ColDataType = C1
                    If ColAlign = eDGV_Align.Automatic Then
                        If ColDataType = eDGV_ColType.Numeric Then
                            ColAlign = eDGV_Align.Right
                        Else
                            ColAlign = eDGV_Align.Left
                        End If
                    End If
                End If
                .ExtendedProperties.Add(cnCP_ColDataType, ColDataType)
                .ExtendedProperties.Add(cnCP_ColAlign, ColAlign)
            End With
            DT.Columns.Add(C0)
            ' The grid column receives the resolved ColDataType and ColAlign, not the caller's
            ' originals. Without DGView, or with ColInGrid False, success covers the DataTable
            ' column alone.
            If DGView IsNot Nothing Then
                If ColInGrid Then
                    If DGV_AddColumn(DGView, CyrName, ColName, ColVisible, ColPixels, ColDataType, ColAlign, ColFormat, ColOffsetLeft, ColOffsetRight, ColSortMode,
                        ColSortLevel, HeadAlign, HeadOffsetLeft, HeadOffsetRight, ColReadOnly, ColWrapMode, ColFrozen, CheckBoxBindColIndex,
                        UnCheckValue, Checkings, HeadWrapMode, ForeColor, BackColor, SelForeColor, SelBackColor, Selectable) = False Then
                        Exit Function
                    End If
                    DGV_ = True
                Else
                    DGV_ = True
                End If
            Else
                DGV_ = True
            End If
        Catch ex As Exception
        End Try
        DGV_AddColumnEx = DGV_
    End Function

    ''' <summary>
    ''' Same operation, with the grid passed as the second argument instead of the last. It forwards
    ''' every argument unchanged to the first overload and returns its result.
    ''' </summary>
    Public Function DGV_AddColumnEx(ByRef DT As DataTable, ByRef DGView As DGVEx,
                    ByVal CyrName As String, ByVal ColName As String,
                    ByVal ColType As SqlDbType, Optional ByVal ColLenght As Short = 0,
                    Optional ByVal DefValue As Object = Nothing,
                    Optional ByVal ColInGrid As Boolean = True,
                    Optional ByVal ColVisible As Boolean = True, Optional ByVal ColPixels As Short = 0,
                    Optional ByVal ColDataType As eDGV_ColType = eDGV_ColType.Automatic,
                    Optional ByVal ColAlign As eDGV_Align = eDGV_Align.Automatic,
                    Optional ByVal ColFormat As String = "",
                    Optional ByVal ColOffsetLeft As Byte = 0, Optional ByVal ColOffsetRight As Byte = 0,
                    Optional ByVal ColSortMode As eDGV_SortMode = eDGV_SortMode.Sortable,
                    Optional ByVal ColSortLevel As Byte = 0,
                    Optional ByVal HeadAlign As eDGV_Align = eDGV_Align.Center,
                    Optional ByVal HeadOffsetLeft As Byte = 0, Optional ByVal HeadOffsetRight As Byte = 0,
                    Optional ByVal HeadWrapMode As Boolean = False,
                    Optional ByVal ColExport As Boolean = True,
                    Optional ByVal ColReadOnly As Boolean = True,
                    Optional ByVal ColWrapMode As Boolean = False,
                    Optional ByVal ColFrozen As Boolean = False,
                    Optional ByVal CheckBoxBindColIndex As Short = -1,
                    Optional ByVal UnCheckValue As Object = Nothing,
                    Optional ByVal Checkings As eDGV_Checkings = eDGV_Checkings.Auto,
                    Optional ByVal AutoIncrement As Boolean = False,
                    Optional ByVal ForeColor As String = "",
                    Optional ByVal BackColor As String = "",
                    Optional ByVal SelForeColor As String = "",
                    Optional ByVal SelBackColor As String = "",
                    Optional ByVal Selectable As Boolean = True) As Boolean

        Return DGV_AddColumnEx(DT, CyrName, ColName, ColType, ColLenght, DefValue, ColInGrid, ColVisible, ColPixels, ColDataType, ColAlign, ColFormat,
                               ColOffsetLeft, ColOffsetRight, ColSortMode, ColSortLevel, HeadAlign, HeadOffsetLeft, HeadOffsetRight, HeadWrapMode, ColExport,
                               ColReadOnly, ColWrapMode, ColFrozen, CheckBoxBindColIndex, UnCheckValue, Checkings, AutoIncrement, ForeColor, BackColor, SelForeColor, SelBackColor, Selectable, DGView)
    End Function
    ''' <summary>
    ''' Gives every column of an existing DataTable a default set of display keys chosen from its
    ''' .NET type, and records the column list on the table. When TableNameForScript is given, it
    ''' also writes one script line per column to StartPath &amp; REP_AlterTabFile and passes that
    ''' file to Process.Start. It returns True at once when the first column already carries
    ''' cnCP_ColAddingPropsDone.
    ''' </summary>
    Public Function DGV_AddExtendedProps(ByRef DT As DataTable, Optional ByVal TableNameForScript As String = "",
                                         Optional ByVal ErrLabel As String = "", Optional ByVal DgvName As String = "") As Boolean
        Dim C As DataColumn
        Dim ColDataType As eDGV_ColType
        Dim ColLength As String
        Dim ColDefault As String
        Dim ColAttributes As String
        Dim AllCols As String
        Dim DataTypeWithoutLength As String
        DGV_AddExtendedProps = False
        On Error GoTo EXIT_FUNCTION
        ' Only the first column is checked for the marker, and a table with no columns raises here
        ' and returns False. A column that already holds any key added below makes
        ' ExtendedProperties.Add raise on the duplicate, so the function stops with False and
        ' keeps the changes made to earlier columns.
        If DT.Columns(0).ExtendedProperties.Contains(cnCP_ColAddingPropsDone) Then GoTo EXIT_FUNCTION_OK
        ' Without a script table name, the error label and grid name are blanked, so
        ' ErrMessageText, ErrGoTo and DgvUpdate below come out empty.
        If TableNameForScript = "" Then ErrLabel = "" : DgvName = ""
        Dim sResult As String = ""
        Dim ErrMessageText As String = CStr(IIf(ErrLabel = "", "", CP_ErrMessageText))
        Dim ErrGoTo As String = CStr(IIf(ErrLabel = "", "", CP_ErrGoTo & ErrLabel))
        ColDefault = ""
        ColAttributes = ""
        ColLength = ""
        AllCols = ""
        Dim DgvUpdate As String = CStr(IIf(DgvName = "", "", cnDGV & DgvName))
        ColDataType = eDGV_ColType.Numeric
        ' ColDataType and ColLength are not reset per column, because every type branch below
        ' assigns them again. ColAttributes is cleared at the top of each pass because only the
        ' CNSTR_R group sets it.
        For Each C In DT.Columns
            With C
                ' AllCols collects each name followed by a comma, and the last comma is cut after
                ' the loop, so columns Id and Name give "Id,Name".
                AllCols &= .ColumnName & ","
                ColAttributes = ""
                ' Every column first gets the same defaults: 100-pixel width, visible, sortable,
                ' read-only, in the grid and exported, header centred, no check binding. Length,
                ' alignment, format and type are then overwritten per type.
                .ExtendedProperties.Add(cnCP_ColLenght, 0)
                .ExtendedProperties.Add(cnCP_ColPixels, 100)
                .ExtendedProperties.Add(cnCP_ColFormat, "")
                .ExtendedProperties.Add(cnCP_ColAlign, eDGV_Align.Automatic)
                .ExtendedProperties.Add(cnCP_ColVisible, True)
                .ExtendedProperties.Add(cnCP_ColSortMode, eDGV_SortMode.Sortable)
                .ExtendedProperties.Add(cnCP_ColSortLevel, 0)
                .ExtendedProperties.Add(cnCP_ColReadOnly, True)
                .ExtendedProperties.Add(cnCP_ColInGrid, True)
                .ExtendedProperties.Add(cnCP_ColExport, True)
                .ExtendedProperties.Add(cnCP_ColWrapMode, False)
                .ExtendedProperties.Add(cnCP_ColOffsetLeft, 0)
                .ExtendedProperties.Add(cnCP_ColOffsetRight, 0)
                .ExtendedProperties.Add(cnCP_ColFrozen, False)
                .ExtendedProperties.Add(cnCP_HeadAlign, eDGV_Align.Center)
                .ExtendedProperties.Add(cnCP_HeadOffsetLeft, 0)
                .ExtendedProperties.Add(cnCP_HeadOffsetRight, 0)
                .ExtendedProperties.Add(cnCP_CheckBoxBindColIndex, -1)
                .ExtendedProperties.Add(cnCP_UnCheckValue, Nothing)
                .ExtendedProperties.Add(cnCP_Selectable, True)
                ' The full type name is compared in lower case against the CNSTR_ constants. The
                ' first three branches give String type, and everything else is treated as a
                ' right-aligned Numeric column.
                Select Case .DataType.ToString.ToLower
                    Case CNSTR_S
                        ' Resume Next lets the loop probe lengths of 50, 100, 150 and so on. A
                        ' refused value's error is cleared, and the first accepted value ends the
                        ' loop; at 2000 the length is set to 2000 and the loop stops. For example,
                        ' if 50 and 100 are refused and 150 is accepted, MaxLength and ColLength
                        ' end at 150. A positive MaxLength is kept as it is.
                        On Error Resume Next
                        If .MaxLength <= 0 Then
                            ColLength = CStr(0)
                            Do
                                ColLength = CStr(CDbl(ColLength) + 50)
                                .MaxLength = CInt(ColLength)
                                If Err.Number = 0 Then Exit Do
                                Err.Clear()
                                If CDbl(ColLength) >= 2000 Then
                                    .MaxLength = 2000
                                    Exit Do
                                End If
                            Loop
                        Else
                            ColLength = CStr(C.MaxLength)
                        End If
                        ' Normal error trapping is restored, so later errors again end the
                        ' function with False.
                        On Error GoTo EXIT_FUNCTION
                        .ExtendedProperties.Item(cnCP_ColLenght) = C.MaxLength
                        .ExtendedProperties.Item(cnCP_ColAlign) = eDGV_Align.Left
                        ColDefault = CD_S
                        ColDataType = eDGV_ColType.String
                    Case CNSTR_B
                        .ExtendedProperties.Item(cnCP_ColLenght) = ""
                        .ExtendedProperties.Item(cnCP_ColAlign) = eDGV_Align.Left
                        ColDefault = CD_B
                        ColLength = ""
                        ColDataType = eDGV_ColType.String
                    Case CNSTR_D
                        .ExtendedProperties.Item(cnCP_ColLenght) = 19
                        .ExtendedProperties.Item(cnCP_ColAlign) = eDGV_Align.Center
                        ColDefault = CD_D
                        ColLength = CL_D
                        ColDataType = eDGV_ColType.String
                    Case Else
                        .ExtendedProperties.Item(cnCP_ColAlign) = eDGV_Align.Right
                        ColDefault = CD_N
                        ColDataType = eDGV_ColType.Numeric
                        ' Mid from position 8 drops the "System." prefix, so "System.Int32" is
                        ' matched as "int32". Each numeric group sets a length and, except the
                        ' last, the "N" or CF_R format; unknown numeric types get length 8 and
                        ' keep the empty format.
                        Select Case Mid(C.DataType.ToString, 8).ToLower
                            Case CNSTR_CMI
                                .ExtendedProperties.Item(cnCP_ColFormat) = "N"
                                .ExtendedProperties.Item(cnCP_ColLenght) = 3
                                ColLength = "3"
                            Case CNSTR_SMI, CNSTR_I
                                .ExtendedProperties.Item(cnCP_ColFormat) = "N"
                                .ExtendedProperties.Item(cnCP_ColLenght) = 6
                                ColLength = "6"
                            Case CNSTR_BI, CNSTR_M
                                .ExtendedProperties.Item(cnCP_ColFormat) = "N"
                                .ExtendedProperties.Item(cnCP_ColLenght) = 11
                                ColLength = CL_ID
                            Case CNSTR_DE, CNSTR_F
                                .ExtendedProperties.Item(cnCP_ColFormat) = "N"
                                .ExtendedProperties.Item(cnCP_ColLenght) = 21
                                ColLength = CL_DE
                            Case CNSTR_R, CNSTR_SM, CNSTR_SN
                                .ExtendedProperties.Item(cnCP_ColFormat) = CF_R
                                .ExtendedProperties.Item(cnCP_ColLenght) = 11
                                ColLength = CL_R
                                ColAttributes = CD_R
                            Case Else
                                .ExtendedProperties.Item(cnCP_ColLenght) = 8
                                ColLength = "8"
                        End Select
                End Select
                .ExtendedProperties.Add(cnCP_ColDataType, ColDataType)
                ' A script line per column is appended only when a script table name is given. The
                ' SQL type comes from DotNetToSQLServerDataTypes, and the length, type, default
                ' and attribute pieces come from the branch above.
                If TableNameForScript <> "" Then
                    DataTypeWithoutLength = cnSql_Type & DotNetToSQLServerDataTypes(.DataType.ToString).ToString
                    sResult = sResult & ErrMessageText & ClAdd & TableNameForScript & ClColName & .ColumnName & ClType & DataTypeWithoutLength &
                        ClLength & ColLength & ClDataType & ColDataType.ToString & ClDefault & ColDefault & "," & ColAttributes & DgvUpdate & ")" &
                        ErrGoTo & ClEnd
                End If

            End With
        Next
        If AllCols.EndsWith(",") Then AllCols = Left(AllCols, AllCols.Length - 1)
        ' cnGRD_AllColumns keeps the comma list and cnCP_DGVFilter starts empty; both are added
        ' with Add, like the column keys.
        DT.ExtendedProperties.Add(cnGRD_AllColumns, AllCols)
        DT.ExtendedProperties.Add(cnCP_DGVFilter, "")
        ' The script file is overwritten, not appended to, in UTF-8, and is then passed to
        ' Process.Start.
        If sResult.Length > 0 Then
            Dim RetFile As String
            RetFile = StartPath & REP_AlterTabFile
            My.Computer.FileSystem.WriteAllText(RetFile, sResult, False, Encoding.UTF8)
            Process.Start(RetFile)
        End If

' Both the early marker exit and a normal run reach EXIT_FUNCTION_OK. Only errors jump past it to
' EXIT_FUNCTION and keep the False result.
EXIT_FUNCTION_OK:
        DGV_AddExtendedProps = True
EXIT_FUNCTION:


    End Function
    ''' <summary>
    ''' Rewrites the existing DataColumn named ColName: caption, data type, length, default or
    ''' auto-increment, and optionally its position. It then replaces all of the column's
    ''' ExtendedProperties with the given settings. If DGView is given and ColInGrid is True, it
    ''' adds a grid column through DGV_AddColumn and returns that call's result; otherwise it
    ''' returns True once the table is changed.
    ''' </summary>
    Public Function DGV_EditColumn(ByRef DT As DataTable,
                    ByVal CyrName As String, ByVal ColName As String, ByVal ColType As SqlDbType, Optional ByVal ColLenght As Short = 0,
                    Optional ByVal DefValue As Object = Nothing,
                    Optional ByVal ColInGrid As Boolean = True, Optional ByVal ColVisible As Boolean = True,
                    Optional ByVal ColPixels As Short = 0,
                    Optional ByVal ColDataType As eDGV_ColType = eDGV_ColType.Automatic,
                    Optional ByVal ColAlign As eDGV_Align = eDGV_Align.Automatic,
                    Optional ByVal ColFormat As String = "",
                    Optional ByVal ColOffsetLeft As Byte = 0, Optional ByVal ColOffsetRight As Byte = 0,
                    Optional ByVal ColSortMode As eDGV_SortMode = eDGV_SortMode.Sortable,
                    Optional ByVal ColSortLevel As Byte = 0,
                    Optional ByVal HeadAlign As eDGV_Align = eDGV_Align.Center,
                    Optional ByVal HeadOffsetLeft As Byte = 0, Optional ByVal HeadOffsetRight As Byte = 0,
                    Optional ByVal HeadWrapMode As Boolean = False,
                    Optional ByVal ColExport As Boolean = True,
                    Optional ByVal ColReadOnly As Boolean = True,
                    Optional ByVal ColWrapMode As Boolean = False,
                    Optional ByVal ColFrozen As Boolean = False,
                    Optional ByVal CheckBoxBindColIndex As Short = -1,
                    Optional ByVal UnCheckValue As Object = Nothing,
                    Optional ByVal Checkings As eDGV_Checkings = eDGV_Checkings.UnCheckAll,
                    Optional ByVal AutoIncrement As Boolean = False, Optional ByRef OrdinalPosition As Integer = -1,
                    Optional ByVal ForeColor As String = "",
                    Optional ByVal BackColor As String = "",
                    Optional ByVal SelForeColor As String = "",
                    Optional ByVal SelBackColor As String = "",
                    Optional ByVal Selectable As Boolean = True,
                    Optional ByRef DGView As DGVEx = Nothing) As Boolean
        Dim C1 As eDGV_ColType
        Dim T As String
        Dim Col As DataColumn
        DGV_EditColumn = False
        On Error GoTo EXIT_FUNCTION
        ' A missing table, or a ColName not in DT, ends with False: DT.Columns(ColName) yields
        ' Nothing for an unknown name, and the first member access on it raises.
        If DT Is Nothing Then GoTo EXIT_FUNCTION
        C1 = eDGV_ColType.Numeric
        T = SQLServerToDotNetDataTypes(ColType)
        Col = DT.Columns(ColName)
        With Col
            .ColumnName = ColName
            .Caption = CyrName
            ' Setting DataType on a column that already holds data raises. Any raise ends the
            ' function with False and leaves the changes made so far in place.
            .DataType = System.Type.GetType(T)
            ' Unlike DGV_AddColumnEx, a text column takes ColLenght as MaxLength even when it is
            ' 0, and Bit is grouped with the integer types. An unset DefValue becomes "" or 0
            ' before it is stored below.
            Select Case ColType
                Case SqlDbType.NChar, SqlDbType.NText, SqlDbType.NVarChar,
                    SqlDbType.Text, SqlDbType.VarChar
                    If DefValue = Nothing Then DefValue = ""
                    .MaxLength = ColLenght
                    C1 = eDGV_ColType.String
                Case SqlDbType.BigInt, SqlDbType.Bit, SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.TinyInt
                    If DefValue = Nothing Then DefValue = 0
                Case SqlDbType.Decimal, SqlDbType.Float, SqlDbType.Money, SqlDbType.Real, SqlDbType.SmallMoney
                    If DefValue = Nothing Then DefValue = 0
            End Select
            ' A column that is already auto-increment stays so even when AutoIncrement is False.
            ' Only columns that are not auto-increment get DefValue as their default.
            If AutoIncrement OrElse .AutoIncrement Then
                .AutoIncrement = True
                .AutoIncrementSeed = 1
                .AutoIncrementStep = 1
            Else
                .DefaultValue = DefValue
            End If
            ' SetOrdinal moves the column to that position and shifts the others, while the
            ' default -1 leaves the order alone. OrdinalPosition is ByRef but is not written back.
            If OrdinalPosition >= 0 Then
                .SetOrdinal(OrdinalPosition)
            End If
        End With
        ' Automatic type and alignment are resolved exactly as in DGV_AddColumnEx, from C1.
        If ColDataType = eDGV_ColType.Automatic OrElse ColDataType = eDGV_ColType.Undefined Then
            ColDataType = C1
            If ColAlign = eDGV_Align.Automatic Then
                If ColDataType = eDGV_ColType.Numeric Then
                    ColAlign = eDGV_Align.Right
                Else
                    ColAlign = eDGV_Align.Left
                End If
            End If
        End If
        ' Clear removes every key of the edited column before its settings are stored again.
        With Col.ExtendedProperties
            .Clear()
            ' The stored keys are the same set DGV_AddExtendedProps gives each column, so code
            ' reading the table finds the same keys after an edit. Checkings is passed only to the
            ' grid column.
            .Add(cnCP_ColLenght, ColLenght)
            .Add(cnCP_ColPixels, ColPixels)
            .Add(cnCP_ColFormat, ColFormat)
            .Add(cnCP_ColDataType, ColDataType)
            .Add(cnCP_ColAlign, ColAlign)
            .Add(cnCP_ColVisible, ColVisible)
            .Add(cnCP_ColSortMode, ColSortMode)
            .Add(cnCP_ColSortLevel, ColSortLevel)
            .Add(cnCP_ColReadOnly, ColReadOnly)
            .Add(cnCP_ColInGrid, ColInGrid)
            .Add(cnCP_ColExport, ColExport)
            .Add(cnCP_ColWrapMode, ColWrapMode)
            .Add(cnCP_ColOffsetLeft, ColOffsetLeft)
            .Add(cnCP_ColOffsetRight, ColOffsetRight)
            .Add(cnCP_ColFrozen, ColFrozen)
            .Add(cnCP_HeadAlign, HeadAlign)
            .Add(cnCP_HeadOffsetLeft, HeadOffsetLeft)
            .Add(cnCP_HeadOffsetRight, HeadOffsetRight)
            .Add(cnCP_CheckBoxBindColIndex, CheckBoxBindColIndex)
            .Add(cnCP_UnCheckValue, UnCheckValue)
            .Add(cnCP_Selectable, Selectable)
        End With
        If DGView Is Nothing Then
            DGV_EditColumn = True
        Else
            If ColInGrid Then
                DGV_EditColumn = DGV_AddColumn(DGView, CyrName, ColName, ColVisible, ColPixels, ColDataType, ColAlign, ColFormat, ColOffsetLeft,
                               ColOffsetRight, ColSortMode, ColSortLevel, HeadAlign, HeadOffsetLeft, HeadOffsetRight, ColReadOnly, ColWrapMode,
                               ColFrozen, CheckBoxBindColIndex, UnCheckValue, Checkings, HeadWrapMode, ForeColor, BackColor, SelForeColor, SelBackColor,
                               Selectable)
            Else
                DGV_EditColumn = True
            End If
        End If
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Packs the list form's button layout into a PropertyCollection keyed by the cnBS_ constants,
    ''' one entry per parameter, for assignment to LSTS.Buttons. The -1 defaults for height, width,
    ''' icon index and position are stored exactly as given. The letter buttons A, B and C take no
    ''' caption text. Returns Nothing if building the collection fails.
    ''' </summary>
    Public Function LSTS_Buttons(Optional ByVal AllBtnHeight As Integer = -1, Optional ByVal BigBtnWidth As Integer = -1,
                           Optional ByVal OK_Visible As Boolean = False, Optional ByVal OK_Text As String = "",
                           Optional ByVal OK_IconIndex As Integer = -1, Optional ByVal OK_Top As Integer = -1,
                           Optional ByVal OK_Left As Integer = -1, Optional ByVal OK_TTT As String = "",
                           Optional ByVal EXIT_Visible As Boolean = False, Optional ByVal EXIT_Text As String = "",
                           Optional ByVal EXIT_IconIndex As Integer = -1, Optional ByVal EXIT_Top As Integer = -1,
                           Optional ByVal EXIT_Left As Integer = -1, Optional ByVal EXIT_TTT As String = "",
                           Optional ByVal NEW_Visible As Boolean = False, Optional ByVal NEW_Text As String = "",
                           Optional ByVal NEW_IconIndex As Integer = -1, Optional ByVal NEW_Top As Integer = -1,
                           Optional ByVal NEW_Left As Integer = -1, Optional ByVal NEW_TTT As String = "",
                           Optional ByVal DEL_Visible As Boolean = False, Optional ByVal DEL_Text As String = "",
                           Optional ByVal DEL_IconIndex As Integer = -1, Optional ByVal DEL_Top As Integer = -1,
                           Optional ByVal DEL_Left As Integer = -1, Optional ByVal DEL_TTT As String = "",
                           Optional ByVal EDIT_Visible As Boolean = False, Optional ByVal EDIT_Text As String = "",
                           Optional ByVal EDIT_IconIndex As Integer = -1, Optional ByVal EDIT_Top As Integer = -1,
                           Optional ByVal EDIT_Left As Integer = -1, Optional ByVal EDIT_TTT As String = "",
                           Optional ByVal A_Visible As Boolean = False, Optional ByVal A_IconIndex As Integer = -1,
                           Optional ByVal A_Top As Integer = -1, Optional ByVal A_Left As Integer = -1,
                           Optional ByVal A_TTT As String = "", Optional ByVal B_Visible As Boolean = False,
                           Optional ByVal B_IconIndex As Integer = -1, Optional ByVal B_Top As Integer = -1,
                           Optional ByVal B_Left As Integer = -1, Optional ByVal B_TTT As String = "",
                           Optional ByVal C_Visible As Boolean = False, Optional ByVal C_IconIndex As Integer = -1,
                           Optional ByVal C_Top As Integer = -1, Optional ByVal C_Left As Integer = -1,
                           Optional ByVal C_TTT As String = "", Optional ByVal HorGap As Integer = 6,
                           Optional ByVal VerGap As Integer = 6) As PropertyCollection
        Dim B As PropertyCollection
        LSTS_Buttons = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        With B
            .Add(cnBS_AllBtnHeight, AllBtnHeight)
            .Add(cnBS_BigBtnWidth, BigBtnWidth)
            .Add(cnBS_OK_Visible, OK_Visible)
            .Add(cnBS_OK_Text, OK_Text)
            .Add(cnBS_OK_IconIndex, OK_IconIndex)
            .Add(cnBS_OK_Top, OK_Top)
            .Add(cnBS_OK_Left, OK_Left)
            .Add(cnBS_OK_TTT, OK_TTT)
            .Add(cnBS_EXIT_Visible, EXIT_Visible)
            .Add(cnBS_EXIT_Text, EXIT_Text)
            .Add(cnBS_EXIT_IconIndex, EXIT_IconIndex)
            .Add(cnBS_EXIT_Top, EXIT_Top)
            .Add(cnBS_EXIT_Left, EXIT_Left)
            .Add(cnBS_EXIT_TTT, EXIT_TTT)
            .Add(cnBS_NEW_Visible, NEW_Visible)
            .Add(cnBS_NEW_Text, NEW_Text)
            .Add(cnBS_NEW_IconIndex, NEW_IconIndex)
            .Add(cnBS_NEW_Top, NEW_Top)
            .Add(cnBS_NEW_Left, NEW_Left)
            .Add(cnBS_NEW_TTT, NEW_TTT)
            .Add(cnBS_DEL_Visible, DEL_Visible)
            .Add(cnBS_DEL_Text, DEL_Text)
            .Add(cnBS_DEL_IconIndex, DEL_IconIndex)
            .Add(cnBS_DEL_Top, DEL_Top)
            .Add(cnBS_DEL_Left, DEL_Left)
            .Add(cnBS_DEL_TTT, DEL_TTT)
            .Add(cnBS_EDIT_Visible, EDIT_Visible)
            .Add(cnBS_EDIT_Text, EDIT_Text)
            .Add(cnBS_EDIT_IconIndex, EDIT_IconIndex)
            .Add(cnBS_EDIT_Top, EDIT_Top)
            .Add(cnBS_EDIT_Left, EDIT_Left)
            .Add(cnBS_EDIT_TTT, EDIT_TTT)
            .Add(cnBS_A_Visible, A_Visible)
            .Add(cnBS_A_IconIndex, A_IconIndex)
            .Add(cnBS_A_Top, A_Top)
            .Add(cnBS_A_Left, A_Left)
            .Add(cnBS_A_TTT, A_TTT)
            .Add(cnBS_B_Visible, B_Visible)
            .Add(cnBS_B_IconIndex, B_IconIndex)
            .Add(cnBS_B_Top, B_Top)
            .Add(cnBS_B_Left, B_Left)
            .Add(cnBS_B_TTT, B_TTT)
            .Add(cnBS_C_Visible, C_Visible)
            .Add(cnBS_C_IconIndex, C_IconIndex)
            .Add(cnBS_C_Top, C_Top)
            .Add(cnBS_C_Left, C_Left)
            .Add(cnBS_C_TTT, C_TTT)
            .Add(cnBS_HorGap, HorGap)
            .Add(cnBS_VerGap, VerGap)
        End With
        LSTS_Buttons = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Packs check-column behaviour into a collection for LSTS.Checks. In this module DGV_Fill
    ''' reads only cnCK_ReturnObjectType from it, and only when the grid has a visible check column;
    ''' the limits, messages, mark-button layout and sort format are only stored here.
    ''' ReturnObjectType is ByRef but is only read.
    ''' </summary>
    Public Function LSTS_Checks(Optional ByVal Enabled As Boolean = False,
                           Optional ByRef ReturnObjectType As eLST_ROType = eLST_ROType.ChecksArray,
                           Optional ByVal ReturnColIndex As Integer = -1, Optional ByVal ValuesSeparator As String = ",",
                           Optional ByVal ValuesFormat As String = "", Optional ByVal ChecksInCol As Integer = -1,
                           Optional ByVal ChecksInVal As Object = Nothing, Optional ByVal ChecksInFormat As String = "",
                           Optional ByVal MaxChecks As Integer = 0, Optional ByVal MaxChecksMessage As String = "",
                           Optional ByVal ChecksNeed As Boolean = True, Optional ByVal ChecksNeedMessage As String = "",
                           Optional ByVal ExitMessage As String = "",
                           Optional ByVal Checkings As eDGV_Checkings = eDGV_Checkings.UnCheckAll,
                           Optional ByVal CheckAllReturnType As eDGV_CheckingAll = eDGV_CheckingAll.SeparatedString,
                           Optional ByVal MARK_Visible As Boolean = True,
                           Optional ByVal MARK_MarkIconIndex As Integer = -1, Optional ByVal MARK_UnMarkIconIndex As Integer = -1,
                           Optional ByVal MARK_Top As Integer = -1, Optional ByVal MARK_Left As Integer = -1,
                           Optional ByVal MARK_Height As Integer = 0, Optional ByVal MARK_Width As Integer = 0,
                           Optional ByVal MARK_MarkTTT As String = "Поставяне на отметки за всички редове в списъка",
                           Optional ByVal MARK_UnMarkTTT As String = "Премахване на всики отметки от списъка",
                           Optional ByVal SortColFormatStr As String = "00") As PropertyCollection
        Dim B As PropertyCollection
        LSTS_Checks = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        With B
            .Add(cnCK_Enabled, Enabled)
            .Add(cnCK_ReturnObjectType, ReturnObjectType)
            .Add(cnCK_ReturnColIndex, ReturnColIndex)
            .Add(cnCK_ValuesSeparator, ValuesSeparator)
            .Add(cnCK_ValuesFormat, ValuesFormat)
            .Add(cnCK_ChecksInCol, ChecksInCol)
            .Add(cnCK_ChecksInVal, ChecksInVal)
            .Add(cnCK_ChecksInFormat, ChecksInFormat)
            .Add(cnCK_MaxChecks, MaxChecks)
            .Add(cnCK_MaxChecksMessage, MaxChecksMessage)
            .Add(cnCK_ChecksNeed, ChecksNeed)
            .Add(cnCK_ChecksNeedMessage, ChecksNeedMessage)
            .Add(cnCK_ExitMessage, ExitMessage)
            .Add(cnCK_Checkings, Checkings)
            .Add(cnCK_CheckAllReturnType, CheckAllReturnType)
            .Add(cnCK_MARK_Visible, MARK_Visible)
            .Add(cnCK_MARK_MarkIconIndex, MARK_MarkIconIndex)
            .Add(cnCK_MARK_UnMarkIconIndex, MARK_UnMarkIconIndex)
            .Add(cnCK_MARK_Top, MARK_Top)
            .Add(cnCK_MARK_Left, MARK_Left)
            .Add(cnCK_MARK_Height, MARK_Height)
            .Add(cnCK_MARK_Width, MARK_Width)
            .Add(cnCK_MARK_MarkTTT, MARK_MarkTTT)
            .Add(cnCK_MARK_UnMarkTTT, MARK_UnMarkTTT)
            .Add(cnCK_SortColFormatStr, SortColFormatStr)

        End With
        LSTS_Checks = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Builds the row-counter settings for LSTS.Counter, keyed by cnCT_ constants. Position and
    ''' size default to -1 and TextAlign to MiddleRight, and all are stored unchanged. Returns
    ''' Nothing on failure.
    ''' </summary>
    Public Function LSTS_Counter(Optional ByVal Enabled As Boolean = False,
                           Optional ByVal CounterAlign As HorizontalAlignment = HorizontalAlignment.Right,
                           Optional ByVal TextAlign As ContentAlignment = ContentAlignment.MiddleRight,
                           Optional ByVal TextSingular As String = "",
                           Optional ByVal TextPlural As String = "",
                           Optional ByVal LeadText As String = "",
                           Optional ByVal AutoSize As Boolean = False, Optional ByVal Left As Integer = -1,
                           Optional ByVal Top As Integer = -1, Optional ByVal Height As Integer = -1,
                           Optional ByVal Width As Integer = -1) As PropertyCollection
        Dim B As PropertyCollection
        LSTS_Counter = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        With B
            .Add(cnCT_Enabled, Enabled)
            .Add(cnCT_CounterAlign, CounterAlign)
            .Add(cnCT_TextAlign, TextAlign)
            .Add(cnCT_TextSingular, TextSingular)
            .Add(cnCT_TextPlural, TextPlural)
            .Add(cnCT_LeadText, LeadText)
            .Add(cnCT_AutoSize, AutoSize)
            .Add(cnCT_Left, Left)
            .Add(cnCT_Top, Top)
            .Add(cnCT_Height, Height)
            .Add(cnCT_Width, Width)
        End With
        LSTS_Counter = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Builds the fast-find settings for LSTS.FastFind, keyed by cnFF_ constants. These are up to
    ''' three column indexes (-1 for none), label and text box placement, symbol filters and
    ''' LeftSymbolsCompare. Alignment defaults to Right and HorSeparators to None.
    ''' </summary>
    Public Function LSTS_FastFind(Optional ByVal Enabled As Boolean = False,
                           Optional ByVal Alignment As eLST_FastFindAlign = eLST_FastFindAlign.Right,
                           Optional ByVal HorSeparators As eLST_HorSeparators = eLST_HorSeparators.None,
                           Optional ByVal Col1_Index As Integer = -1, Optional ByVal Col1_MaxLen As Integer = 0,
                           Optional ByVal Col2_Index As Integer = -1, Optional ByVal Col3_Index As Integer = -1,
                           Optional ByVal LblText As String = "",
                           Optional ByVal LblTop As Integer = -1, Optional ByVal LblLeft As Integer = -1,
                           Optional ByVal AllowedSymbols As String = "", Optional ByVal BannedSymbols As String = "",
                           Optional ByVal TxtTop As Integer = -1, Optional ByVal TxtLeft As Integer = -1,
                           Optional ByVal TxtWidth As Integer = -1, Optional ByVal TxtMaxLen As Integer = 0,
                           Optional ByVal LeftSymbolsCompare As Boolean = True) As PropertyCollection
        Dim B As PropertyCollection
        LSTS_FastFind = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        With B
            .Add(cnFF_Enabled, Enabled)
            .Add(cnFF_Alignment, Alignment)
            .Add(cnFF_HorSeparators, HorSeparators)
            .Add(cnFF_Col1_Index, Col1_Index)
            .Add(cnFF_Col1_MaxLen, Col1_MaxLen)
            .Add(cnFF_Col2_Index, Col2_Index)
            .Add(cnFF_Col3_Index, Col3_Index)
            .Add(cnFF_LblTop, LblTop)
            .Add(cnFF_LblLeft, LblLeft)
            .Add(cnFF_LblText, LblText)
            .Add(cnFF_AllowedSymbols, AllowedSymbols)
            .Add(cnFF_BannedSymbols, BannedSymbols)
            .Add(cnFF_TxtTop, TxtTop)
            .Add(cnFF_TxtLeft, TxtLeft)
            .Add(cnFF_TxtWidth, TxtWidth)
            .Add(cnFF_TxtMaxLen, TxtMaxLen)
            .Add(cnFF_LeftSymbolsCompare, LeftSymbolsCompare)
        End With
        LSTS_FastFind = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Header-area settings for LSTS.Prompt. Both an Image object and an ImageID are stored, and
    ''' the collection holds the same Image instance the caller passed.
    ''' </summary>
    Public Function LSTS_Prompt(Optional ByVal Height As Integer = 0, Optional ByVal HeadText As String = "",
                           Optional ByVal HeadTextLeft As Integer = 9, Optional ByVal HeadTextTop As Integer = 9,
                           Optional ByVal SubText As String = "", Optional ByVal SubTextLeft As Integer = 25,
                           Optional ByVal SubTextTop As Integer = 30, Optional ByVal Image As Image = Nothing,
                           Optional ByVal ImageID As Integer = -1,
                           Optional ByVal ImageAlign As ContentAlignment = ContentAlignment.MiddleRight,
                           Optional ByVal BottomLine3D As Boolean = True) As PropertyCollection
        Dim B As PropertyCollection
        LSTS_Prompt = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        With B
            .Add(cnPR_Height, Height)
            .Add(cnPR_HeadText, HeadText)
            .Add(cnPR_HeadTextLeft, HeadTextLeft)
            .Add(cnPR_HeadTextTop, HeadTextTop)
            .Add(cnPR_SubText, SubText)
            .Add(cnPR_SubTextLeft, SubTextLeft)
            .Add(cnPR_SubTextTop, SubTextTop)
            .Add(cnPR_Image, Image)
            .Add(cnPR_ImageID, ImageID)
            .Add(cnPR_ImageAlign, ImageAlign)
            .Add(cnPR_BottomLine3D, BottomLine3D)
        End With
        LSTS_Prompt = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Form-level settings for LSTS.Settings. DGV_Sizes reads DGV_Width, DGV_Height,
    ''' MaxRowsVisibled and DGV_MinimumWidth from it. A width or height of 0 means compute from the
    ''' columns or rows, and a negative MaxRowsVisibled means one row per data row. DefaultButtons
    ''' is always stored as eLST_Buttons.None, with no parameter to change it.
    ''' </summary>
    Public Function LSTS_Settings(Optional ByVal WorkMode As eLST_WorkModes = eLST_WorkModes.SelectOnly,
                          Optional ByVal MaxRowsVisibled As Integer = 26, Optional ByVal FormTitle As String = "",
                          Optional ByVal DGV_Width As Integer = 0, Optional ByVal DGV_Height As Integer = 0,
                          Optional ByVal DGV_MinimumWidth As Integer = 0,
                          Optional ByVal ButtonsAlign As eLST_BtnAlign = eLST_BtnAlign.Auto,
                          Optional ByVal ButtonsModel As eLST_BtnModels = eLST_BtnModels.Auto,
                          Optional ByVal ProcedureID As String = "",
                          Optional ByVal TopMost As Boolean = False, Optional ByVal ShowInTaskBar As Boolean = False,
                          Optional ByVal ShowCloseButton As Boolean = True,
                          Optional ByVal ColorTheme As enmColorTheme = enmColorTheme.Metalic,
                          Optional ByVal FormLeft As Integer = -1, Optional ByVal FormTop As Integer = -1,
                          Optional ByVal FormWidth As Integer = 0, Optional ByVal FormHeight As Integer = 0,
                          Optional ByVal HorGap As Integer = 15, Optional ByVal VerGap As Integer = 12,
                          Optional ByVal SelRow As Integer = -1, Optional ByVal SelColumn As Short = -1,
                          Optional ByVal SelValue As Object = Nothing, Optional ByVal ShowLastSelRow As Boolean = True) _
        As PropertyCollection
        Dim B As PropertyCollection
        Dim defaultButtons As eLST_Buttons
        LSTS_Settings = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        B.Add(cnSTT_WorkMode, WorkMode)
        B.Add(cnSTT_MaxRowsVisibled, MaxRowsVisibled)
        B.Add(cnSTT_FormTitle, FormTitle)
        B.Add(cnSTT_DGV_Width, DGV_Width)
        B.Add(cnSTT_DGV_Height, DGV_Height)
        B.Add(cnSTT_DGV_MinimumWidth, DGV_MinimumWidth)
        B.Add(cnSTT_ButtonsAlign, ButtonsAlign)
        B.Add(cnSTT_ButtonsModel, ButtonsModel)
        B.Add(cnSTT_ProcedureID, ProcedureID)
        B.Add(cnSTT_TopMost, TopMost)
        B.Add(cnSTT_ShowInTaskBar, ShowInTaskBar)
        B.Add(cnSTT_ShowCloseButton, ShowCloseButton)
        B.Add(cnSTT_ColorTheme, ColorTheme)
        B.Add(cnSTT_FormLeft, FormLeft)
        B.Add(cnSTT_FormTop, FormTop)
        B.Add(cnSTT_FormWidth, FormWidth)
        B.Add(cnSTT_FormHeight, FormHeight)
        B.Add(cnSTT_HorGap, HorGap)
        B.Add(cnSTT_VerGap, VerGap)
        B.Add(cnSTT_SelRow, SelRow)
        B.Add(cnSTT_SelColumn, SelColumn)
        B.Add(cnSTT_SelValue, SelValue)
        B.Add(cnSTT_ShowLastSelRow, ShowLastSelRow)
        defaultButtons = eLST_Buttons.None
        B.Add(cnSTT_DefaultButtons, defaultButtons)
        LSTS_Settings = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Stores an XML file path, a table name and optional DataSet and DataTable for LSTS.XML. XmlDS
    ''' and XmlDT are ByRef, but only their current references are stored, so reassigning the
    ''' caller's variables later does not change the collection.
    ''' </summary>
    Public Function LSTS_XML(Optional ByVal XmlFile As String = "",
                           Optional ByVal XmlTableName As String = "", Optional ByRef XmlDS As DataSet = Nothing,
                           Optional ByRef XmlDT As DataTable = Nothing) As PropertyCollection
        Dim B As PropertyCollection
        LSTS_XML = Nothing
        On Error GoTo EXIT_FUNCTION
        B = New PropertyCollection
        B.Add(cnXL_XmlFile, XmlFile)
        B.Add(cnXL_XmlTableName, XmlTableName)
        B.Add(cnXL_XmlDS, XmlDS)
        B.Add(cnXL_XmlDT, XmlDT)
        LSTS_XML = B
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Adds one grid row per DataRow, turning each value into display text according to the
    ''' column's format code, and reports back through its ByRef parameters. ColsWidth is increased
    ''' by the total width of the visible columns, and CheckColIndex gets the last visible check
    ''' column. UnSelectabledColumns gets a comma-wrapped index list, and SelPosition the row to
    ''' select. The grid's columns must already exist with DGV_AddColumn's Tag. It returns False
    ''' after passing any error to EHandler, and rows added before the error stay in the grid.
    ''' </summary>
    Public Function DGV_Fill(ByRef DGV As DGVEx, ByRef DT As DataTable, Optional ByVal SelRowIndex As Integer = -1,
                             Optional ByVal SelColIndex As Short = -1, Optional ByVal SelValue As Object = Nothing,
                             Optional ByRef SelPosition As Integer = -1, Optional ByRef ColsWidth As Integer = 0,
                             Optional ByRef CheckColIndex As Integer = -1,
                             Optional ByRef UnSelectabledColumns As String = "") As Boolean
        Dim OneLine() As Object
        Dim SG As String
        Dim CheckBoxAvailable As Boolean
        Dim AddedCols As Integer
        Dim ColName As String
        Dim SelCols As Integer
        Dim LS As Boolean
        Dim SS As String
        Dim ColFormat As String
        Dim S As String
        Dim NumBeg As Short
        Dim digLeft As Short
        Dim N As Integer
        Dim TT As Integer
        Dim ColProps As PropertyCollection
        DGV_Fill = False
        On Error GoTo EXIT_FUNCTION
        SelCols = DGV.Columns.Count - 1
        ColName = ""
        SS = ""
        ColFormat = ""
        LS = False
        CheckBoxAvailable = False
        SG = ""
        AddedCols = 0
        TT = -1
        ColProps = Nothing
        ' This first pass looks only at visible columns, so hidden columns add no width and are
        ' never treated as check or unselectable columns. SG keeps the name of the first check
        ' column, but CheckColIndex is overwritten, so with two check columns it ends on the
        ' second.
        For N = 0 To SelCols
            If DGV.Columns(N).Visible Then
                ColsWidth += DGV.Columns(N).Width
                ColProps = CType(DGV.Columns(N).Tag, PropertyCollection)
                If ColProps(cnCP_ColDataType) = eDGV_ColType.Check Then
                    CheckBoxAvailable = True
                    CheckColIndex = N
                    If SG = "" Then SG = DGV.Columns(N).Name
                End If
                ' Indexes collect as "2,5," and, after the loop, gain a leading comma to give
                ' ",2,5,", so a caller can search for ",5," without matching 15 or 25.
                If ColProps(cnCP_Selectable) = False Then UnSelectabledColumns &= N.ToString & ","
            End If
        Next
        If CheckBoxAvailable Then
            ' LSTS.Checks must be set here; if it is Nothing, the lookup raises and the function
            ' returns False through EHandler.
            If LSTS.Checks(cnCK_ReturnObjectType) = eLST_ROType.DataTableColumn Then
                ' With the DataTableColumn return type, DT gets a Bit column of that name, added
                ' to the table only, if it does not have one yet. Other return types leave DT
                ' unchanged.
                If DT.Columns.Contains(cnCheckBoxColName) = False Then
                    If DGV_AddColumnEx(DT, "V", cnCheckBoxColName, SqlDbType.Bit, 0, 0, True, False, 0, eDGV_ColType.Check,
                                       eDGV_Align.Automatic, "", 0, 0, eDGV_SortMode.Sortable, 0,
                                       eDGV_Align.Center, 0, 0, False, True, True, False, False, -1, Nothing, eDGV_Checkings.Auto,
                                       False, "", "", "", "", True) = False Then GoTo EXIT_FUNCTION
                End If
            End If
            ' A hidden, unsortable text column named cnCheckBoxColName is appended after all other
            ' grid columns. AddedCols and SelCols grow by one so each row array gets a slot for
            ' it.
            If DGV_AddColumn(DGV, "", cnCheckBoxColName, False, 100, eDGV_ColType.String,
                             eDGV_Align.Automatic, "", 0, 0, eDGV_SortMode.NotSortable,
                             0, eDGV_Align.Center, 0, 0, True, False, False, -1, Nothing,
                             eDGV_Checkings.UnCheckAll, False, "", "", "", "", True) = False Then
                GoTo EXIT_FUNCTION
            End If
            AddedCols += 1
            SelCols += 1
        End If
        If UnSelectabledColumns.Length > 0 Then UnSelectabledColumns = "," & UnSelectabledColumns
        Dim thisRow As DataRow
        Dim x As Integer
        ' TT counts DataRows from 0. SelPosition is set from TT, so it matches a grid row index
        ' only when the grid had no rows before this call.
        For Each thisRow In DT.Rows
            TT += 1
            ' ReDim gives a fresh array for each row. Positions skipped below stay Nothing and
            ' show as empty cells.
            ReDim OneLine(SelCols)
            For x = 0 To SelCols
                ' With a check column, grid index x is also read as a DT column index, and a DT
                ' column marked not visible is skipped. The last original grid column and the
                ' added one are never skipped this way, because x must be below SelCols -
                ' AddedCols.
                If CheckBoxAvailable Then
                    If x < SelCols - AddedCols AndAlso (DT.Columns(x).ExtendedProperties.ContainsKey(cnCP_ColVisible) AndAlso
                        DT.Columns(x).ExtendedProperties(cnCP_ColVisible) = False) Then Continue For
                Else
                    ' Without a check column, every grid index up to the last one is also used as
                    ' a DT column index, so DT needs at least as many columns as the grid. A hidden
                    ' grid column is filled too (the key a list's Delete reads, as in ShowLocations).
                    If DT.Columns(x).ExtendedProperties.ContainsKey(cnCP_ColInGrid) AndAlso
                        DT.Columns(x).ExtendedProperties(cnCP_ColInGrid) = False Then Continue For
                End If
                ColName = DGV.Columns(x).Name
                ColProps = CType(DGV.Columns(x).Tag, PropertyCollection)
                ' For the check column, the box state comes from cnCP_Checkings: CheckAll or
                ' UnCheckAll fix it for every row. Otherwise, with a hidden column index of 0 or
                ' more, the box is clear when that DataRow item equals the stored unchecked value
                ' and ticked when it does not; with UnCheckValue 0, an item of 3 ticks it. Without
                ' such an index, the row's own value under the column name is used.
                If ColName = SG Then
                    Select Case ColProps(cnCP_Checkings)
                        Case eDGV_Checkings.CheckAll
                            OneLine(x) = True
                        Case eDGV_Checkings.UnCheckAll
                            OneLine(x) = False
                        Case Else
                            If ColProps(cnCP_HiddenColIndex) >= 0 Then
                                If thisRow.Item(ColProps(cnCP_HiddenColIndex)) = ColProps(cnCP_UnCheckValue) Then
                                    OneLine(x) = False
                                Else
                                    OneLine(x) = True
                                End If
                            Else
                                OneLine(x) = thisRow(ColName)
                            End If
                    End Select
                Else
                    ' The added column gets a row key: the last 10 characters of cnFilter joined
                    ' to TT. The text is therefore at most 10 characters long and always ends with
                    ' the row counter.
                    If ColName = cnCheckBoxColName Then
                        SS = Right(cnFilter & TT.ToString, 10)
                        OneLine(x) = SS
                    Else
                        ' DBNull becomes an empty string before formatting, so a null value in a
                        ' numeric column goes through Val as 0.
                        If IsDBNull(thisRow(ColName)) Then
                            SS = ""
                        Else
                            SS = CStr(thisRow(ColName))
                        End If
                        ColFormat = CStr(ColProps(cnCP_ColFormat))
                        ' Format codes are read by their first letter. A leading Z, in either
                        ' case, only marks that zero values show blank, and it is removed: "ZN"
                        ' leaves "N" to process, and a bare "Z" leaves only the blank-zero rule
                        ' below. The remaining letters are case-sensitive.
                        If ColFormat.Length > 0 Then
                            SS = Trim(SS)
                            LS = False
                            If Left(ColFormat, 1).ToUpper = "Z" Then
                                LS = True
                                If ColFormat.Length = 1 Then
                                    ColFormat = ""
                                Else
                                    ColFormat = Mid(ColFormat, 2)
                                End If
                            End If
                            If ColFormat.Length > 0 Then
                                S = Left(ColFormat, 1)
                                Select Case S
                                    ' S followed by a width right-aligns the trimmed text by
                                    ' padding spaces on the left: with "S8", the value "42"
                                    ' becomes six spaces followed by "42". Text already that long
                                    ' is left alone.
                                    Case "S"
                                        NumBeg = CShort(Val(Mid(ColFormat, 2)))
                                        digLeft = CShort(Len(SS))
                                        If digLeft < NumBeg Then SS = Space(CShort(NumBeg - digLeft)) & Trim(SS)
                                    ' Y or y followed by a value compares the cell text to that
                                    ' value. With "Y1", the text "1" shows cnTrue and any other
                                    ' text shows cnYes; with "y1", the same cases show cnFalse and
                                    ' cnNo. A bare Y or y leaves the text unchanged.
                                    Case "Y", "y"
                                        If ColFormat.Length > 1 Then
                                            If Mid(ColFormat, 2) = SS Then
                                                SS = CStr(IIf(S = "Y", cnTrue, cnFalse)) 'Словна Y/N на истината/неистината = Да/Не
                                            Else
                                                SS = CStr(IIf(S = "Y", cnYes, cnNo)) 'Словна Y/N на истината/неистината = Да/Не
                                            End If
                                        End If
                                    ' D and M both pass the text to ConvertDateStr, which returns
                                    ' an empty string for lengths it does not handle.
                                    Case "D", "M"
                                        SS = ConvertDateStr(SS)
                                    Case "U"
                                        SS = UCase(SS)
                                    Case "L"
                                        SS = LCase(SS)
                                    ' P splits exactly six characters into pairs, with a separator
                                    ' constant after each pair: "123045" becomes "12",
                                    ' cnHourSeparator, "30", cnMinSeparator, "45", cnSecSeparator.
                                    ' Other lengths stay as they are.
                                    Case "P"
                                        If Len(SS) = 6 Then
                                            SS = Left(SS, 2) & cnHourSeparator & Mid(SS, 3, 2) &
                                                    cnMinSeparator & Right(SS, 2) & cnSecSeparator
                                        End If
                                    Case Else
                                        ' Any other code applies only to Numeric and
                                        ' NumericToolTip columns; for other column types the text
                                        ' passes through unchanged. A zero value is blanked under
                                        ' the Z flag. Otherwise the four named codes pick their
                                        ' masks, and anything else formats with "0", which rounds
                                        ' to a whole number, so 12.6 shows as "13".
                                        If (ColProps(cnCP_ColDataType) = eDGV_ColType.Numeric OrElse
                                            ColProps(cnCP_ColDataType) = eDGV_ColType.NumericToolTip) Then
                                            If Val(SS) = 0 AndAlso LS <> False Then
                                                SS = ""
                                            Else
                                                Select Case ColFormat
                                                    Case cnNx
                                                        SS = Format(Val(SS), cnNxMask)
                                                    Case cnNy
                                                        SS = Format(Val(SS), cnNyMask)
                                                    Case cnNz
                                                        SS = Format(Val(SS), cnNzMask)
                                                    Case cnNk
                                                        SS = Format(Val(SS), cnNkMask)
                                                    Case Else
                                                        SS = Format(Val(SS), "0")
                                                End Select
                                            End If
                                        End If
                                End Select
                            Else
                                ' Reached when the code was only Z: numeric zero values become
                                ' empty, and other values are kept as read.
                                If ColProps(cnCP_ColDataType) = eDGV_ColType.Numeric OrElse
                                    ColProps(cnCP_ColDataType) = eDGV_ColType.NumericToolTip Then
                                    If Val(SS) = 0 Then
                                        If LS Then SS = ""
                                    End If
                                End If
                            End If
                        End If
                        ' When SelRowIndex is negative, the formatted text of column SelColIndex
                        ' is compared with SelValue, and the last matching row wins. Otherwise the
                        ' row whose counter equals SelRowIndex is chosen. Both checks run per data
                        ' cell, so a row needs at least one column other than the check columns to
                        ' be chosen.
                        If SelRowIndex < 0 Then
                            If SelColIndex = x AndAlso SelValue = SS Then
                                SelPosition = TT
                            End If
                        Else
                            If TT = SelRowIndex Then
                                SelPosition = TT
                            End If
                        End If
                        OneLine(x) = SS
                    End If
                End If
            Next x
            ' Rows.Add takes the array as cell values in grid column order, which is why OneLine
            ' has exactly one slot per grid column.
            DGV.Rows.Add(OneLine)
        Next
        DGV_Fill = True
' Errors arrive here with Err set and are reported through EHandler with the Metalic theme,
' leaving the result False. A normal run also passes this label, with Err.Number 0.
EXIT_FUNCTION:
        If Err.Number <> 0 Then
            EHandler(cnErrDGV_Fill, 0, "", Err.Number, Err.Description, 0, 0, "", enmColorTheme.Metalic)
            Err.Clear()
        End If
    End Function
    ''' <summary>
    ''' Converts between a dotted form and a compact form, in either direction depending on whether
    ''' the text contains a dot. With placeholder letters, "ab.cd.efgh" gives "efghcdab" and
    ''' "cd.efgh" gives "efghcd". Without a dot, 8 characters become the
    ''' ms_GeneralFunctions.Rights(StrDate, 2) part, a dot, characters 5 to 6, a dot and the first
    ''' four. Six characters become the Rights part, a dot and the first four. Every other length
    ''' gives an empty string.
    ''' </summary>
    Private Function ConvertDateStr(ByVal StrDate As String) As String
        ConvertDateStr = ""
        On Error GoTo EXIT_FUNCTION
        If InStr(StrDate, ".") > 0 Then
            Select Case StrDate.Length
                Case 10
                    ConvertDateStr = Right(StrDate, 4) & Mid(StrDate, 4, 2) & Left(StrDate, 2)
                Case 7
                    ConvertDateStr = Right(StrDate, 4) & Left(StrDate, 2)
            End Select
            Exit Function
        End If
        Select Case StrDate.Length
            Case 8
                ConvertDateStr = ms_GeneralFunctions.Rights(StrDate, 2) & "." & Mid(StrDate, 5, 2) & "." & Left(StrDate, 4)
            Case 6
                ConvertDateStr = ms_GeneralFunctions.Rights(StrDate, 2) & "." & Left(StrDate, 4)
        End Select
EXIT_FUNCTION:
    End Function
    ''' <summary>
    ''' Sets the grid's height from a row count and its width from the column widths, unless
    ''' LSTS.Settings gives fixed values. Returns False at once when LSTS.Settings is Nothing, and
    ''' also on any error.
    ''' </summary>
    Public Function DGV_Sizes(ByRef DGV As DGVEx, ByVal RowsDT As Integer, Optional ByVal ColsWidth As Integer = 0) _
        As Boolean
        Dim NoRows As Boolean
        Dim NoCols As Boolean
        Dim CH As Int16
        Dim RowsHeight As Short
        Dim VSBWidth As Integer
        Dim column As DataGridViewColumn
        Dim Diff As Integer
        Dim Columc As DataGridViewColumn
        DGV_Sizes = False
        On Error GoTo EXIT_FUNCTION
        NoCols = False
        NoRows = False
        CH = 0
        RowsHeight = 0
        VSBWidth = 0
        If LSTS.Settings Is Nothing Then Exit Function
        With LSTS.Settings
            If .Item(cnSTT_DGV_Width) = 0 Then
                NoCols = True
            Else
                DGV.Width = CInt(.Item(cnSTT_DGV_Width))
            End If
            If .Item(cnSTT_DGV_Height) = 0 Then
                NoRows = True
            Else
                DGV.Height = CInt(.Item(cnSTT_DGV_Height))
            End If
            ' A negative setting uses RowsDT, 0 uses cnMaxRowsVertical, and any other value is
            ' used as it is. The result is then kept within 1 to 40, with values below 1 becoming
            ' 20: a setting of -1 gives 20 with RowsDT 0 and 40 with RowsDT 55. Values past 32767
            ' make the Short conversion raise, ending with False.
            Select Case .Item(cnSTT_MaxRowsVisibled)
                Case Is < 0
                    CH = CType(RowsDT, Short)
                Case 0
                    CH = cnMaxRowsVertical
                Case Else
                    CH = CType(.Item(cnSTT_MaxRowsVisibled), Short)
            End Select
            ' The local VSBWidth holds the DGV_MinimumWidth setting and is separate from
            ' m_Common.VSBWidth used below.
            VSBWidth = CInt(.Item(cnSTT_DGV_MinimumWidth))
        End With
        If CH < 1 Then CH = cnMaxRowsVertical
        If CH > cnMaxRowsVisibled Then CH = cnMaxRowsVisibled
        ' The height fits CH rows plus the header plus 2 pixels: with 22-pixel rows, CH 20 and a
        ' 23-pixel header, 22 * 20 + 23 + 2 = 465.
        If NoRows Then
            RowsHeight = CShort(DGV.RowTemplate.Height)
            DGV.Height = CInt((RowsHeight * CH) + DGV.ColumnHeadersHeight + 2)
        End If
        ' ColsWidth 0 means the width is recomputed from the visible columns; passing DGV_Fill's
        ' total skips this step.
        If ColsWidth = 0 Then
            For Each column In DGV.Columns
                If column.Visible Then ColsWidth += column.Width
            Next
        End If
        If NoCols Then
            ' When the grid has more rows than CH, m_Common.VSBWidth + 3 pixels are added to the
            ' width; otherwise only 3.
            If CH < DGV.Rows.Count Then
                ColsWidth += (m_Common.VSBWidth + 3)
            Else
                ColsWidth += 3
            End If
            ' A positive minimum width larger than the columns widens the column at the last index
            ' by the difference. Columns totalling 380 with a minimum of 500 add 120 to that
            ' column and make ColsWidth 500.
            If VSBWidth > 0 AndAlso ColsWidth < VSBWidth Then
                Diff = VSBWidth - ColsWidth
                Columc = DGV.Columns(DGV.Columns.Count - 1)
                Columc.Width += Diff
                ColsWidth = VSBWidth
            End If
            ' If the width plus twice cnSTT_FormShadow would pass the screen's working area, the
            ' grid is set to the working width less twice cnSTT_FormGap. Both keys are read from
            ' LSTS.Settings.
            If ColsWidth + (LSTS.Settings.Item(cnSTT_FormShadow) * 2) > My.Computer.Screen.WorkingArea.Width Then
                DGV.Width = CInt(My.Computer.Screen.WorkingArea.Width - LSTS.Settings.Item(cnSTT_FormGap) * 2)
            Else
                DGV.Width = ColsWidth
            End If
        End If
        DGV_Sizes = True
EXIT_FUNCTION:
    End Function
End Module
