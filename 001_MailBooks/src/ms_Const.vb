''' <summary>
''' Keys and fixed values of the list library (ms_ListerEx, fs_ListerEx, m_lst_ListerDistributor).
''' Every key is a plain string; one key means one entry of its PropertyCollection, whichever of
''' the names cn*, the short names of fs_ListerEx or eLST_SettingsProperty reads it.
''' </summary>
Public Module ms_Const

#Region "LSTS.Buttons keys (LSTS_Buttons)"
    ''' <summary>
    ''' Each of the five text buttons (OK, EXIT, NEW, DEL, EDIT) has six keys: Visible, Text,
    ''' IconIndex, Top, Left and TTT. Every key's string is its button prefix joined to the field
    ''' name, for example "OK_Top".
    ''' </summary>
    Public Const cnBS_AllBtnHeight As String = "AllBtnHeight"
    Public Const cnBS_BigBtnWidth As String = "BigBtnWidth"
    Public Const cnBS_OK_Visible As String = "OK_Visible"
    Public Const cnBS_OK_Text As String = "OK_Text"
    Public Const cnBS_OK_IconIndex As String = "OK_IconIndex"
    Public Const cnBS_OK_Top As String = "OK_Top"
    Public Const cnBS_OK_Left As String = "OK_Left"
    Public Const cnBS_OK_TTT As String = "OK_TTT"
    Public Const cnBS_EXIT_Visible As String = "EXIT_Visible"
    Public Const cnBS_EXIT_Text As String = "EXIT_Text"
    Public Const cnBS_EXIT_IconIndex As String = "EXIT_IconIndex"
    Public Const cnBS_EXIT_Top As String = "EXIT_Top"
    Public Const cnBS_EXIT_Left As String = "EXIT_Left"
    Public Const cnBS_EXIT_TTT As String = "EXIT_TTT"
    Public Const cnBS_NEW_Visible As String = "NEW_Visible"
    Public Const cnBS_NEW_Text As String = "NEW_Text"
    Public Const cnBS_NEW_IconIndex As String = "NEW_IconIndex"
    Public Const cnBS_NEW_Top As String = "NEW_Top"
    Public Const cnBS_NEW_Left As String = "NEW_Left"
    Public Const cnBS_NEW_TTT As String = "NEW_TTT"
    Public Const cnBS_DEL_Visible As String = "DEL_Visible"
    Public Const cnBS_DEL_Text As String = "DEL_Text"
    Public Const cnBS_DEL_IconIndex As String = "DEL_IconIndex"
    Public Const cnBS_DEL_Top As String = "DEL_Top"
    Public Const cnBS_DEL_Left As String = "DEL_Left"
    Public Const cnBS_DEL_TTT As String = "DEL_TTT"
    Public Const cnBS_EDIT_Visible As String = "EDIT_Visible"
    Public Const cnBS_EDIT_Text As String = "EDIT_Text"
    Public Const cnBS_EDIT_IconIndex As String = "EDIT_IconIndex"
    Public Const cnBS_EDIT_Top As String = "EDIT_Top"
    Public Const cnBS_EDIT_Left As String = "EDIT_Left"
    Public Const cnBS_EDIT_TTT As String = "EDIT_TTT"
    ''' <summary>
    ''' The A, B and C buttons have no Text key, only Visible, IconIndex, Top, Left and TTT.
    ''' </summary>
    Public Const cnBS_A_Visible As String = "A_Visible"
    Public Const cnBS_A_IconIndex As String = "A_IconIndex"
    Public Const cnBS_A_Top As String = "A_Top"
    Public Const cnBS_A_Left As String = "A_Left"
    Public Const cnBS_A_TTT As String = "A_TTT"
    Public Const cnBS_B_Visible As String = "B_Visible"
    Public Const cnBS_B_IconIndex As String = "B_IconIndex"
    Public Const cnBS_B_Top As String = "B_Top"
    Public Const cnBS_B_Left As String = "B_Left"
    Public Const cnBS_B_TTT As String = "B_TTT"
    Public Const cnBS_C_Visible As String = "C_Visible"
    Public Const cnBS_C_IconIndex As String = "C_IconIndex"
    Public Const cnBS_C_Top As String = "C_Top"
    Public Const cnBS_C_Left As String = "C_Left"
    Public Const cnBS_C_TTT As String = "C_TTT"
    ''' <summary>
    ''' These are the same strings as cnSTT_HorGap and cnSTT_VerGap. The button gaps and the
    ''' settings gaps stay separate entries only while the two groups live in different
    ''' PropertyCollections.
    ''' </summary>
    Public Const cnBS_HorGap As String = "HorGap"
    Public Const cnBS_VerGap As String = "VerGap"
#End Region

#Region "LSTS.Checks keys (LSTS_Checks)"
    ''' <summary>
    ''' "Enabled" is also the string of cnCT_Enabled and cnFF_Enabled. Keeping these groups in
    ''' separate collections is what keeps the three flags apart.
    ''' </summary>
    Public Const cnCK_Enabled As String = "Enabled"
    Public Const cnCK_ReturnObjectType As String = "ReturnObjectType"
    Public Const cnCK_ReturnColIndex As String = "ReturnColIndex"
    Public Const cnCK_ValuesSeparator As String = "ValuesSeparator"
    Public Const cnCK_ValuesFormat As String = "ValuesFormat"
    Public Const cnCK_ChecksInCol As String = "ChecksInCol"
    Public Const cnCK_ChecksInVal As String = "ChecksInVal"
    Public Const cnCK_ChecksInFormat As String = "ChecksInFormat"
    Public Const cnCK_MaxChecks As String = "MaxChecks"
    Public Const cnCK_MaxChecksMessage As String = "MaxChecksMessage"
    Public Const cnCK_ChecksNeed As String = "ChecksNeed"
    Public Const cnCK_ChecksNeedMessage As String = "ChecksNeedMessage"
    Public Const cnCK_ExitMessage As String = "ExitMessage"
    ''' <summary>
    ''' This holds the same string as cnCP_Checkings. That one is a column key, kept in a column's
    ''' Tag or ExtendedProperties rather than in this group's collection.
    ''' </summary>
    Public Const cnCK_Checkings As String = "Checkings"
    Public Const cnCK_CheckAllReturnType As String = "CheckAllReturnType"
    ''' <summary>
    ''' The MARK button has two icons and two tooltips, MarkIconIndex/UnMarkIconIndex and
    ''' MarkTTT/UnMarkTTT. Unlike the buttons above, it also has its own Height and Width keys.
    ''' </summary>
    Public Const cnCK_MARK_Visible As String = "MARK_Visible"
    Public Const cnCK_MARK_MarkIconIndex As String = "MARK_MarkIconIndex"
    Public Const cnCK_MARK_UnMarkIconIndex As String = "MARK_UnMarkIconIndex"
    Public Const cnCK_MARK_Top As String = "MARK_Top"
    Public Const cnCK_MARK_Left As String = "MARK_Left"
    Public Const cnCK_MARK_Height As String = "MARK_Height"
    Public Const cnCK_MARK_Width As String = "MARK_Width"
    Public Const cnCK_MARK_MarkTTT As String = "MARK_MarkTTT"
    Public Const cnCK_MARK_UnMarkTTT As String = "MARK_UnMarkTTT"
    Public Const cnCK_SortColFormatStr As String = "SortColFormatStr"
#End Region

#Region "LSTS.Counter keys (LSTS_Counter)"
    ''' <summary>
    ''' The counter's position and size keys are the bare words Left, Top, Height and Width.
    ''' "Height" is also the string of cnPR_Height, so the two depend on being stored in different
    ''' collections.
    ''' </summary>
    Public Const cnCT_Enabled As String = "Enabled"
    Public Const cnCT_CounterAlign As String = "CounterAlign"
    Public Const cnCT_TextAlign As String = "TextAlign"
    Public Const cnCT_TextSingular As String = "TextSingular"
    Public Const cnCT_TextPlural As String = "TextPlural"
    Public Const cnCT_LeadText As String = "LeadText"
    Public Const cnCT_AutoSize As String = "AutoSize"
    Public Const cnCT_Left As String = "Left"
    Public Const cnCT_Top As String = "Top"
    Public Const cnCT_Height As String = "Height"
    Public Const cnCT_Width As String = "Width"
#End Region

#Region "LSTS.FastFind keys (LSTS_FastFind)"
    Public Const cnFF_Enabled As String = "Enabled"
    Public Const cnFF_Alignment As String = "Alignment"
    Public Const cnFF_HorSeparators As String = "HorSeparators"
    ''' <summary>
    ''' Only the first fast-find column has a MaxLen key; the second and third have an Index key
    ''' alone.
    ''' </summary>
    Public Const cnFF_Col1_Index As String = "Col1_Index"
    Public Const cnFF_Col1_MaxLen As String = "Col1_MaxLen"
    Public Const cnFF_Col2_Index As String = "Col2_Index"
    Public Const cnFF_Col3_Index As String = "Col3_Index"
    Public Const cnFF_LblTop As String = "LblTop"
    Public Const cnFF_LblLeft As String = "LblLeft"
    Public Const cnFF_LblText As String = "LblText"
    Public Const cnFF_AllowedSymbols As String = "AllowedSymbols"
    Public Const cnFF_BannedSymbols As String = "BannedSymbols"
    Public Const cnFF_TxtTop As String = "TxtTop"
    Public Const cnFF_TxtLeft As String = "TxtLeft"
    Public Const cnFF_TxtWidth As String = "TxtWidth"
    Public Const cnFF_TxtMaxLen As String = "TxtMaxLen"
    Public Const cnFF_LeftSymbolsCompare As String = "LeftSymbolsCompare"
#End Region

#Region "LSTS.Prompt keys (LSTS_Prompt)"
    ''' <summary>
    ''' "Height" here is the same string as cnCT_Height.
    ''' </summary>
    Public Const cnPR_Height As String = "Height"
    Public Const cnPR_HeadText As String = "HeadText"
    Public Const cnPR_HeadTextLeft As String = "HeadTextLeft"
    Public Const cnPR_HeadTextTop As String = "HeadTextTop"
    Public Const cnPR_SubText As String = "SubText"
    Public Const cnPR_SubTextLeft As String = "SubTextLeft"
    Public Const cnPR_SubTextTop As String = "SubTextTop"
    ''' <summary>
    ''' The picture has two separate keys, Image and ImageID, alongside ImageAlign.
    ''' </summary>
    Public Const cnPR_Image As String = "Image"
    Public Const cnPR_ImageID As String = "ImageID"
    Public Const cnPR_ImageAlign As String = "ImageAlign"
    Public Const cnPR_BottomLine3D As String = "BottomLine3D"
#End Region

#Region "LSTS.Settings keys (LSTS_Settings); FormShadow and FormGap are read, never stored"
    ''' <summary>
    ''' Settings keys are also reached through eLST_SettingsProperty. A string changed here changes
    ''' every name that points at it, such as ShowInTaskbar.
    ''' </summary>
    Public Const cnSTT_WorkMode As String = "WorkMode"
    Public Const cnSTT_MaxRowsVisibled As String = "MaxRowsVisibled"
    Public Const cnSTT_FormTitle As String = "FormTitle"
    Public Const cnSTT_DGV_Width As String = "DGV_Width"
    Public Const cnSTT_DGV_Height As String = "DGV_Height"
    Public Const cnSTT_DGV_MinimumWidth As String = "DGV_MinimumWidth"
    Public Const cnSTT_ButtonsAlign As String = "ButtonsAlign"
    Public Const cnSTT_ButtonsModel As String = "ButtonsModel"
    Public Const cnSTT_ProcedureID As String = "ProcedureID"
    Public Const cnSTT_TopMost As String = "TopMost"
    Public Const cnSTT_ShowInTaskBar As String = "ShowInTaskBar"
    Public Const cnSTT_ShowCloseButton As String = "ShowCloseButton"
    Public Const cnSTT_ColorTheme As String = "ColorTheme"
    Public Const cnSTT_FormLeft As String = "FormLeft"
    Public Const cnSTT_FormTop As String = "FormTop"
    Public Const cnSTT_FormWidth As String = "FormWidth"
    Public Const cnSTT_FormHeight As String = "FormHeight"
    Public Const cnSTT_HorGap As String = "HorGap"
    Public Const cnSTT_VerGap As String = "VerGap"
    Public Const cnSTT_SelRow As String = "SelRow"
    Public Const cnSTT_SelColumn As String = "SelColumn"
    Public Const cnSTT_SelValue As String = "SelValue"
    Public Const cnSTT_ShowLastSelRow As String = "ShowLastSelRow"
    Public Const cnSTT_DefaultButtons As String = "DefaultButtons"
    Public Const cnSTT_FormShadow As String = "FormShadow"
    Public Const cnSTT_FormGap As String = "FormGap"
#End Region

#Region "LSTS.XML keys (LSTS_XML)"
    ''' <summary>
    ''' cnXL_XmlFile and cnXL_XmlDT are reused by eLST_SettingsProperty (XML_File, XMLPath, XML_DT).
    ''' </summary>
    Public Const cnXL_XmlFile As String = "XmlFile"
    Public Const cnXL_XmlTableName As String = "XmlTableName"
    Public Const cnXL_XmlDS As String = "XmlDS"
    Public Const cnXL_XmlDT As String = "XmlDT"
#End Region

#Region "Column keys: grid column Tag and DataColumn.ExtendedProperties"
    ''' <summary>
    ''' Column keys are stored per column rather than per list. A key has to read the same in both
    ''' the grid column's Tag and the DataColumn's ExtendedProperties for one lookup to find it in
    ''' either.
    ''' </summary>
    Public Const cnCP_ColDataType As String = "ColDataType"
    Public Const cnCP_ColFormat As String = "ColFormat"
    Public Const cnCP_ColSortMode As String = "ColSortMode"
    Public Const cnCP_ColSortLevel As String = "ColSortLevel"
    Public Const cnCP_CheckBoxBindColIndex As String = "CheckBoxBindColIndex"
    Public Const cnCP_UnCheckValue As String = "UnCheckValue"
    Public Const cnCP_Checkings As String = "Checkings"
    Public Const cnCP_ForeColor As String = "ForeColor"
    Public Const cnCP_BackColor As String = "BackColor"
    Public Const cnCP_SelForeColor As String = "SelForeColor"
    Public Const cnCP_SelBackColor As String = "SelBackColor"
    Public Const cnCP_Selectable As String = "Selectable"
    Public Const cnCP_ColLenght As String = "ColLenght"
    Public Const cnCP_ColPixels As String = "ColPixels"
    Public Const cnCP_ColVisible As String = "ColVisible"
    Public Const cnCP_ColReadOnly As String = "ColReadOnly"
    Public Const cnCP_ColInGrid As String = "ColInGrid"
    Public Const cnCP_ColExport As String = "ColExport"
    Public Const cnCP_ColWrapMode As String = "ColWrapMode"
    Public Const cnCP_ColOffsetLeft As String = "ColOffsetLeft"
    Public Const cnCP_ColOffsetRight As String = "ColOffsetRight"
    Public Const cnCP_ColFrozen As String = "ColFrozen"
    Public Const cnCP_HeadAlign As String = "HeadAlign"
    Public Const cnCP_HeadOffsetLeft As String = "HeadOffsetLeft"
    Public Const cnCP_HeadOffsetRight As String = "HeadOffsetRight"
    Public Const cnCP_ColAlign As String = "ColAlign"
    Public Const cnCP_ColAddingPropsDone As String = "ColAddingPropsDone"
    Public Const cnCP_HiddenColIndex As String = "HiddenColIndex"
    Public Const cnCP_DGVFilter As String = "DGVFilter"
#End Region

#Region "Table keys and columns"
    ''' <summary>
    ''' The table-level key. It is listed beside the column names below, not among the per-column
    ''' keys.
    ''' </summary>
    Public Const cnGRD_AllColumns As String = "AllColumns"
    ''' <summary>
    ''' Name of the check column DGV_Fill adds to the table and of the hidden marker column it adds
    ''' to the grid.
    ''' </summary>
    Public Const cnCheckBoxColName As String = "CheckBox"
    ''' <summary>
    ''' Pad of the marker cell: Right(cnFilter + row, 10) gives the zero-padded row number, so
    ''' sorting by the marker column restores the table's order.
    ''' </summary>
    Public Const cnFilter As String = "0000000000"
#End Region

#Region "Type names"
    ' Lower-case .NET type names after "System.", as DotNetToSQLServerDataTypes compares them.
    Public Const cnDNT_String As String = "string"
    ''' <summary>
    ''' Worked case: GetType(Byte()).ToString is "System.Byte[]". Lower-cased and with "System."
    ''' cut, that is "byte[]", which equals cnDNT_Bytes, while "byte" stays a different string.
    ''' </summary>
    Public Const cnDNT_Decimal As String = "decimal"
    Public Const cnDNT_Byte As String = "byte"
    Public Const cnDNT_Int16 As String = "int16"
    Public Const cnDNT_Int32 As String = "int32"
    Public Const cnDNT_Int64 As String = "int64"
    Public Const cnDNT_Single As String = "single"
    Public Const cnDNT_Double As String = "double"
    Public Const cnDNT_DateTime As String = "datetime"
    Public Const cnDNT_Guid As String = "guid"
    Public Const cnDNT_Boolean As String = "boolean"
    Public Const cnDNT_Bytes As String = "byte[]"

    ' DataColumn.DataType.ToString.ToLower, whole for the first three, after "System." for the rest.
    Public Const CNSTR_S As String = "system.string"
    ''' <summary>
    ''' Worked case: GetType(String).ToString.ToLower is "system.string", which equals CNSTR_S
    ''' whole. For Int32 the lower-cased name is "system.int32", so it only equals CNSTR_I ("int32")
    ''' once "system." has been removed.
    ''' </summary>
    Public Const CNSTR_B As String = "system.boolean"
    Public Const CNSTR_D As String = "system.datetime"
    ''' <summary>
    ''' Byte, Int16, Int32, Int64, Decimal, Double and Single have the same strings here as in the
    ''' cnDNT_ set, so a name matched against either set gives the same result for these seven.
    ''' </summary>
    Public Const CNSTR_CMI As String = "byte"
    Public Const CNSTR_SMI As String = "int16"
    Public Const CNSTR_I As String = "int32"
    Public Const CNSTR_BI As String = "int64"
    ''' <summary>
    ''' The unsigned types (uint32, uint16) and sbyte are listed here, but they have no cnDNT_
    ''' counterpart.
    ''' </summary>
    Public Const CNSTR_M As String = "uint32"
    Public Const CNSTR_DE As String = "decimal"
    Public Const CNSTR_F As String = "double"
    Public Const CNSTR_R As String = "single"
    Public Const CNSTR_SM As String = "uint16"
    Public Const CNSTR_SN As String = "sbyte"

    ' cnColTypeSTDFormat & cnAdd*Format is a type name for Type.GetType.
    Public Const cnColTypeSTDFormat As String = "System."
    ''' <summary>
    ''' Worked case: cnColTypeSTDFormat &amp; cnAddIntegerFormat is "System.Int32". Type.GetType
    ''' matches names case-sensitively by default, so these keep their capitals, unlike the
    ''' lower-case sets above. cnAddBinaryFormat gives "System.Byte[]", and cnAddVariantFormat gives
    ''' "System.Object".
    ''' </summary>
    Public Const cnAddStringFormat As String = "String"
    Public Const cnAddCurrencyFormat As String = "Decimal"
    Public Const cnAddBooleanFormat As String = "Boolean"
    Public Const cnAddTinyIntegerFormat As String = "Byte"
    Public Const cnAddSmallIntegerFormat As String = "Int16"
    Public Const cnAddIntegerFormat As String = "Int32"
    Public Const cnAddBigIntegerFormat As String = "Int64"
    Public Const cnAddRealFormat As String = "Single"
    Public Const cnAddFloatFormat As String = "Double"
    Public Const cnAddDateFormat As String = "DateTime"
    Public Const cnAddUniqueIDFormat As String = "Guid"
    Public Const cnAddBinaryFormat As String = "Byte[]"
    Public Const cnAddVariantFormat As String = "Object"
#End Region

#Region "Cell formats"
    ' Format codes of a column (ColFormat) and the masks they stand for.
    Public Const cnNx As String = "Nx"
    ''' <summary>
    ''' Worked case for 1234.56 under a culture with "," grouping and "." decimals: Nx gives 1,235;
    ''' Ny gives 1,234.6; Nz gives 1,234.56; Nk gives 1,234.560. The group and decimal marks come
    ''' from the current culture, not from the mask.
    ''' </summary>
    Public Const cnNxMask As String = "#,##0"
    Public Const cnNy As String = "Ny"
    Public Const cnNyMask As String = "#,##0.0"
    Public Const cnNz As String = "Nz"
    Public Const cnNzMask As String = "#,##0.00"
    Public Const cnNk As String = "Nk"
    Public Const cnNkMask As String = "#,##0.000"
    ''' <summary>
    ''' The hour and minute separators are both ":", and the seconds separator is empty.
    ''' </summary>
    Public Const cnHourSeparator As String = ":"
    Public Const cnMinSeparator As String = ":"
    Public Const cnSecSeparator As String = ""
    ''' <summary>
    ''' Each of these texts holds its own name, so whatever shows them shows that name.
    ''' </summary>
    Public Const cnTrue As String = "cnTrue"
    Public Const cnFalse As String = "cnFalse"
    Public Const cnYes As String = "cnYes"
    Public Const cnNo As String = "cnNo"
    Public Const cnErrDGV_Fill As String = "cnErrDGV_Fill"
#End Region

#Region "Column script of DGV_AddExtendedProps"
    ' One DGV_AddColumnEx call per column, written to StartPath & REP_AlterTabFile.
    Public Const REP_AlterTabFile As String = "AlterTable.txt"
    ''' <summary>
    ''' These pieces are joined into the script text. "On Error GoTo " needs a label after it.
    ''' </summary>
    Public Const CP_ErrMessageText As String = "On Error GoTo "
    ''' <summary>
    ''' This starts a new script line with a VB comment mark, so whatever follows it on that line is
    ''' a comment in the script.
    ''' </summary>
    Public Const CP_ErrGoTo As String = vbCrLf & "' "
    Public Const cnDGV As String = ", DGView:="
    Public Const cnSql_Type As String = "SqlDbType."
    Public Const ClAdd As String = "DGV_AddColumnEx("
    ''' <summary>
    ''' ClColName ends with an opening quote and ClType starts with the closing one. A column name
    ''' written between them therefore comes out as a quoted string argument, after an empty ""
    ''' argument.
    ''' </summary>
    Public Const ClColName As String = ", """", """
    Public Const ClType As String = """, "
    Public Const ClLength As String = ", "
    ''' <summary>
    ''' The run of commas leaves the optional arguments in between empty, so the data type lands on
    ''' its own parameter as an eDGV_ColType member.
    ''' </summary>
    Public Const ClDataType As String = ", , , , , eDGV_ColType."
    Public Const ClDefault As String = ", , "
    Public Const ClEnd As String = vbCrLf
    ''' <summary>
    ''' In VB source, """""" is the two-character text "". Written into the script, it reads as an
    ''' empty string literal, the default for string and date columns.
    ''' </summary>
    Public Const CD_S As String = """"""
    Public Const CD_B As String = "False"
    Public Const CD_D As String = """"""
    ''' <summary>
    ''' Numeric columns default to 0 and Boolean columns to False. CD_R is empty, so nothing is
    ''' written for that default.
    ''' </summary>
    Public Const CD_N As String = "0"
    Public Const CD_R As String = ""
    Public Const CF_R As String = "N2"
    ''' <summary>
    ''' These lengths are written as text into the script, not used as numbers here.
    ''' </summary>
    Public Const CL_D As String = "19"
    Public Const CL_ID As String = "11"
    Public Const CL_DE As String = "21"
    Public Const CL_R As String = "11"
#End Region

    ''' <summary>
    ''' A text of the program by its number; it holds its own name and number.
    ''' </summary>
    Public Function LngSys(ByVal ID As Integer, Optional ByVal DefaultText As String = "") As String
        ' Worked case: LngSys(12) and LngSys(12, "Save") both return "LngSys12". The text comes
        ' from the ID alone.
        Return "LngSys" & ID.ToString
    End Function

End Module

''' <summary>
''' The setting keys m_lst_ListerDistributor and ms_ListerExCaller read; the same strings as the
''' cnSTT_/cnXL_ keys. DefaultType, Query_Type and ActBookChk are set by no builder.
''' </summary>
Public NotInheritable Class eLST_SettingsProperty
    ''' <summary>
    ''' These three strings match none of the cnSTT_ or cnXL_ keys.
    ''' </summary>
    Public Const DefaultType As String = "DefaultType"
    Public Const Query_Type As String = "Query_Type"
    Public Const ActBookChk As String = "ActBookChk"
    ''' <summary>
    ''' The member is spelled "Taskbar", but its value is cnSTT_ShowInTaskBar's "ShowInTaskBar", so
    ''' both names address one entry.
    ''' </summary>
    Public Const ShowInTaskbar As String = cnSTT_ShowInTaskBar
    Public Const XML_File As String = cnXL_XmlFile
    ''' <summary>
    ''' XML_File and XMLPath are both cnXL_XmlFile, so a value written through one is read through
    ''' the other.
    ''' </summary>
    Public Const XMLPath As String = cnXL_XmlFile
    ''' <summary>
    ''' Of the XML keys, only XmlFile and XmlDT have names here; XmlDS and XmlTableName do not.
    ''' </summary>
    Public Const XML_DT As String = cnXL_XmlDT
End Class

''' <summary>
''' Kinds of list the distributor serves; an unset DefaultType reads as MailBooks (0).
''' </summary>
Public Enum eLST_DefaultTypes As Byte
    ''' <summary>
    ''' The enum is stored as Byte. A stored number other than 0 or 1 still converts, but matches
    ''' neither member.
    ''' </summary>
    MailBooks = 0
    Query = 1
End Enum

''' <summary>
''' ExtendedSelect is 0, so a Query_Type left at the Byte default reads as ExtendedSelect.
''' </summary>
Public Enum eLST_Query_Types As Byte
    ExtendedSelect = 0
    QuerySelect = 1
    NewLetter = 2
End Enum

''' <summary>
''' enOff is 0, so a new enmStatus value starts as enOff.
''' </summary>
Public Enum enmStatus As Byte
    enOff = 0
    enOn = 1
End Enum

''' <summary>
''' Column names of the lists the distributor deletes from (Captions.X.ToString): the XML-backed list
''' (ShowLocations) and its file's table share the key LocationID.
''' </summary>
Public NotInheritable Class eMB_Lister
    ''' <summary>
    ''' Here Captions is a class, so Captions.Pos is already the string "LocationID".
    ''' </summary>
    Public NotInheritable Class Captions
        ''' <summary>
        ''' Renaming this value changes the column the distributor deletes by, and it must stay
        ''' equal to the key column of the XML file's table.
        ''' </summary>
        Public Const Pos As String = "LocationID"
    End Class
End Class

''' <summary>
''' Here Captions is an Enum, so Captions.Pos.ToString gives "Pos", not "LocationID". The same
''' member path yields a different column name in the two classes.
''' </summary>
Public NotInheritable Class eMB_Lister_Query
    Public Enum Captions
        ''' <summary>
        ''' The values are 0 to 3 in declared order. Since ToString gives the member name, renaming
        ''' a member renames the column it points at.
        ''' </summary>
        Pos
        AdrID
        TimeStamp
        BookName
    End Enum
End Class
