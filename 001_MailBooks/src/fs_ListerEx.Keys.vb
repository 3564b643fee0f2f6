''' <summary>
''' The short key names fs_ListerEx reads the LSTS setting bags with. Each is the ms_Const key of
''' the same entry, so the builders (LSTS_*), the distributor and this form mean one key. The
''' texts it only shows hold their own names.
''' </summary>
Partial Public Class fs_ListerEx

#Region "LSTS.Settings"
    ''' <summary>
    ''' Each short name is a compile-time constant taken from an ms_Const key. Changing that key's
    ''' value changes every name that reads it, and names that read the same key always find the
    ''' same entry.
    ''' </summary>
    Private Const Wmd As String = cnSTT_WorkMode
    Private Const Bmd As String = cnSTT_ButtonsModel
    Private Const Be4 As String = cnSTT_ButtonsModel
    Private Const Be5 As String = cnSTT_ButtonsModel
    ''' <summary>
    ''' All seven names from Be4x to Bpl read cnSTT_ButtonsAlign, so a value stored under any one of
    ''' them is read back under all of them.
    ''' </summary>
    Private Const Be4x As String = cnSTT_ButtonsAlign
    Private Const Bas As String = cnSTT_ButtonsAlign
    Private Const Bal As String = cnSTT_ButtonsAlign
    Private Const Bos As String = cnSTT_ButtonsAlign
    Private Const Bol As String = cnSTT_ButtonsAlign
    Private Const Bps As String = cnSTT_ButtonsAlign
    Private Const Bpl As String = cnSTT_ButtonsAlign
    Private Const Ofs As String = cnSTT_HorGap
    Private Const Hsp As String = cnSTT_VerGap
    Private Const Fnm As String = cnSTT_ProcedureID
    Private Const Noc As String = cnSTT_SelColumn
    Private Const Hid As String = cnSTT_SelValue
    ''' <summary>
    ''' Inside this class, Str names this constant, so the Visual Basic Str function has to be
    ''' called with its module name here.
    ''' </summary>
    Private Const Str As String = cnSTT_SelRow
    Private Const Vln As String = cnSTT_MaxRowsVisibled
    Private Const Lsn As String = cnSTT_ShowLastSelRow
    Private Const Fct As String = cnSTT_ColorTheme
    Private Const Hed As String = cnSTT_FormTitle
    Private Const Alw As String = cnSTT_TopMost
    Private Const Boh As String = cnSTT_ShowCloseButton
    ''' <summary>
    ''' The button that ended the dialog; LSTS_Settings stores None under it.
    ''' </summary>
    Private Const Ntv As String = cnSTT_DefaultButtons
    ''' <summary>
    ''' Sfx and Sxl both read cnSTT_FormLeft, and Sfy and Sxt both read cnSTT_FormTop.
    ''' </summary>
    Private Const Sfx As String = cnSTT_FormLeft
    Private Const Sxl As String = cnSTT_FormLeft
    Private Const Sfy As String = cnSTT_FormTop
    Private Const Sxt As String = cnSTT_FormTop
#End Region

#Region "LSTS.Buttons"
    ''' <summary>
    ''' All eight height names read cnBS_AllBtnHeight, so every button gets one height.
    ''' </summary>
    Private Const Bsh As String = cnBS_AllBtnHeight
    Private Const Bh As String = cnBS_AllBtnHeight
    Private Const Ehx As String = cnBS_AllBtnHeight
    Private Const Nh As String = cnBS_AllBtnHeight
    Private Const Dh As String = cnBS_AllBtnHeight
    Private Const Eh As String = cnBS_AllBtnHeight
    Private Const Ah As String = cnBS_AllBtnHeight
    Private Const Ch As String = cnBS_AllBtnHeight
    ''' <summary>
    ''' All five width names read cnBS_BigBtnWidth, which gives one width for all of them.
    ''' </summary>
    Private Const Bsw As String = cnBS_BigBtnWidth
    Private Const Bw As String = cnBS_BigBtnWidth
    Private Const Ew As String = cnBS_BigBtnWidth
    Private Const Nw As String = cnBS_BigBtnWidth
    Private Const Dw As String = cnBS_BigBtnWidth
    ' The small buttons A, B and C have no width entry.
    Private Const Aw As String = "A_Width"
    Private Const Cw As String = "C_Width"
    Private Const Hs As String = cnBS_HorGap
    ''' <summary>
    ''' The first letter of this name is the Cyrillic В, so the name must be typed with that letter;
    ''' with a Latin B it spells a different identifier.
    ''' </summary>
    Private Const Вia As String = cnBS_VerGap
    ''' <summary>
    ''' OK, NEW and DEL are read with Visible, Text and TTT keys, while EXIT and EDIT have only
    ''' Visible and Text. The extra names of one key, five for OK_Text and four for EXIT_Text, all
    ''' find the same entry.
    ''' </summary>
    Private Const Bok As String = cnBS_OK_Visible
    Private Const Boc As String = cnBS_OK_Text
    Private Const Box As String = cnBS_OK_Text
    Private Const Bod As String = cnBS_OK_Text
    Private Const Bpc As String = cnBS_OK_Text
    Private Const Bpx As String = cnBS_OK_Text
    Private Const Bop As String = cnBS_OK_TTT
    Private Const Bot As String = cnBS_OK_TTT
    Private Const Bex As String = cnBS_EXIT_Visible
    Private Const Bet As String = cnBS_EXIT_Text
    Private Const Bep As String = cnBS_EXIT_Text
    Private Const Bea As String = cnBS_EXIT_Text
    Private Const Bel As String = cnBS_EXIT_Text
    Private Const Ben As String = cnBS_NEW_Visible
    Private Const Bec As String = cnBS_NEW_Text
    Private Const Beh As String = cnBS_NEW_Text
    Private Const Bn As String = cnBS_NEW_TTT
    Private Const Bf As String = cnBS_NEW_TTT
    Private Const Bdl As String = cnBS_DEL_Visible
    Private Const Bed As String = cnBS_DEL_Visible
    Private Const Bdt As String = cnBS_DEL_Text
    Private Const Bdx As String = cnBS_DEL_Text
    Private Const Bdet As String = cnBS_DEL_TTT
    Private Const Bee As String = cnBS_EDIT_Visible
    Private Const Bef As String = cnBS_EDIT_Text
    Private Const Bej As String = cnBS_EDIT_Text
#End Region

#Region "LSTS.Checks"
    Private Const Msh As String = cnCK_MARK_Height
    Private Const Mh As String = cnCK_MARK_Height
    Private Const Msw As String = cnCK_MARK_Width
    Private Const Mw As String = cnCK_MARK_Width
    ''' <summary>
    ''' Also the btnMark.Tag of "all ticked"; Urk is the Tag of "none ticked".
    ''' </summary>
    Private Const Mrk As String = cnCK_Enabled
    Private Const Unm As String = cnCK_MARK_Visible
    ''' <summary>
    ''' The two btnMark states are told apart by these Tag strings, which works only while
    ''' cnCK_Enabled and cnCK_MARK_UnMarkTTT hold different text.
    ''' </summary>
    Private Const Urk As String = cnCK_MARK_UnMarkTTT
    Private Const Ra As String = cnCK_Checkings
    Private Const C3 As String = cnCK_MARK_MarkTTT
    Private Const C4 As String = cnCK_ExitMessage
    Private Const C5 As String = cnCK_ExitMessage
    Private Const C1T As String = cnCK_ChecksNeed
    Private Const C2T As String = cnCK_ChecksNeedMessage
    ''' <summary>
    ''' MnT and MxT both read cnCK_MaxChecks, so they always give the same value.
    ''' </summary>
    Private Const MnT As String = cnCK_MaxChecks
    Private Const MxT As String = cnCK_MaxChecks
    Private Const C7T As String = cnCK_MaxChecksMessage
    Private Const TIC As String = cnCK_ReturnColIndex
    Private Const TCT As String = cnCK_ValuesSeparator
    Private Const TTF As String = cnCK_ValuesFormat
    Private Const TTo As String = cnCK_ReturnObjectType
    Private Const SWN As String = cnCK_CheckAllReturnType
    ' Values of a tick cell as text: C0 ticked, C1 unticked, C2 and BT ticked.
    Private Const C0 As String = "True"
    Private Const C1 As String = "False"
    Private Const C2 As String = "True"
    Private Const BT As String = "True"
    ' The marker column (grid) and the check column (table) DGV_Fill adds.
    Private Const CK As String = cnCheckBoxColName
    Private Const NE As String = cnCheckBoxColName
#End Region

#Region "LSTS.Counter"
    Private Const Cnt As String = cnCT_Enabled
    Private Const Caa As String = cnCT_TextAlign
    ''' <summary>
    ''' Lead text has two names (Cba, Cbs), singular text has three (Cfa, Cfs, Caas) and plural text
    ''' has two (Caf, Cabp).
    ''' </summary>
    Private Const Cba As String = cnCT_LeadText
    Private Const Cbs As String = cnCT_LeadText
    Private Const Cfa As String = cnCT_TextSingular
    Private Const Cfs As String = cnCT_TextSingular
    Private Const Caf As String = cnCT_TextPlural
    Private Const Caas As String = cnCT_TextSingular
    Private Const Cabp As String = cnCT_TextPlural
#End Region

#Region "LSTS.FastFind"
    ''' <summary>
    ''' FFD, FFA and FFV all read cnFF_Enabled, so they read one flag.
    ''' </summary>
    Private Const FFD As String = cnFF_Enabled
    Private Const FFA As String = cnFF_Enabled
    Private Const FFV As String = cnFF_Enabled
    Private Const SF As String = cnFF_HorSeparators
    Private Const Fal As String = cnFF_Alignment
    Private Const Ftxt As String = cnFF_LblText
    Private Const Tas As String = cnFF_AllowedSymbols
    Private Const Tbs As String = cnFF_BannedSymbols
    ''' <summary>
    ''' With LeftSymbolsCompare the search jumps to the first row that starts with the text;
    ''' otherwise it hides the rows that do not contain it.
    ''' </summary>
    Private Const S_E As String = cnFF_LeftSymbolsCompare
    ' No builder sets it: clearing the search box shows all rows again.
    Private Const FFR1E As String = "FFR1E"
    ' Search columns: Col1 for numbers of up to Col1_MaxLen characters, Col2 for longer numbers
    ' (or all numbers when Col1 is unset), Col3 for text.
    Private Const NSN As String = cnFF_Col1_Index
    Private Const NNNNS As String = cnFF_Col1_Index
    Private Const NNS As String = cnFF_Col1_MaxLen
    Private Const NNNS As String = cnFF_Col2_Index
    Private Const NSNA As String = cnFF_Col2_Index
    Private Const TNS As String = cnFF_Col3_Index
    Private Const TNSA As String = cnFF_Col3_Index
    ''' <summary>
    ''' Four names read Col1_Index, two read Col1_MaxLen, six read Col2_Index and five read
    ''' Col3_Index, and within each group the names can be swapped. Example with Col1_MaxLen 5: a
    ''' typed 12345 is looked for in Col1, 123456 in Col2 and abc in Col3.
    ''' </summary>
    Private Const FFC As String = cnFF_Col1_Index
    Private Const FFNNCOC As String = cnFF_Col1_Index
    Private Const FFLNCO As String = cnFF_Col1_MaxLen
    Private Const FFNOC As String = cnFF_Col2_Index
    Private Const FFNO As String = cnFF_Col2_Index
    Private Const FFNONAC As String = cnFF_Col2_Index
    Private Const FFNNNCOC As String = cnFF_Col2_Index
    Private Const FFNAC As String = cnFF_Col3_Index
    Private Const FFTAC As String = cnFF_Col3_Index
    Private Const FFNTCOC As String = cnFF_Col3_Index
#End Region

#Region "LSTS.Prompt"
    Private Const SB As String = cnPR_Height
    Private Const SBh As String = cnPR_Height
    Private Const SH As String = cnPR_Height
    ''' <summary>
    ''' The head text and the sub text each have their own text, left and top keys, so placing one
    ''' does not move the other.
    ''' </summary>
    Private Const HX As String = cnPR_HeadTextLeft
    Private Const HY As String = cnPR_HeadTextTop
    Private Const Ht As String = cnPR_HeadText
    Private Const Su As String = cnPR_SubText
    Private Const SJ As String = cnPR_SubTextLeft
    Private Const SV As String = cnPR_SubTextTop
    Private Const Ln As String = cnPR_BottomLine3D
#End Region

#Region "Grid columns"
    Private Const FC As String = cnCP_ForeColor
    Private Const BC As String = cnCP_BackColor
    Private Const FCC As String = cnCP_SelForeColor
    Private Const BCC As String = cnCP_SelBackColor
    Private Const LT As String = cnCP_ColDataType
    ' A NumericToolTip column takes its tooltip from the column of this name.
    Private Const ET As String = "ToolTip"
    ''' <summary>
    ''' ET, NwT and EwT hold the same text, so the source column of the tooltip must be named
    ''' exactly ToolTip, whichever of these names is read.
    ''' </summary>
    Private Const NwT As String = "ToolTip"
    Private Const EwT As String = "ToolTip"
#End Region

#Region "Keys sent to the grid"
    ''' <summary>
    ''' In SendKeys notation a name in braces is a key, so SKU to SKPD move the grid one row or one
    ''' page up or down.
    ''' </summary>
    Private Const SKU As String = "{UP}"
    Private Const SKD As String = "{DOWN}"
    Private Const SKPU As String = "{PGUP}"
    Private Const SKPD As String = "{PGDN}"
    ''' <summary>
    ''' The caret stands for Ctrl, so SKH and SKE send Ctrl+Home and Ctrl+End, which in a
    ''' DataGridView go to the first and the last row.
    ''' </summary>
    Private Const SKH As String = "^{HOME}"
    Private Const SKE As String = "^{END}"
#End Region

#Region "Texts"
    Private Const PC1 As String = "PC1"
    Private Const PC2 As String = "PC2"
    Private Const PC3 As String = "PC3"
    Private Const PC4 As String = "PC4"
    Private Const PC5 As String = "PC5"
    Private Const PC6 As String = "PC6"
    Private Const PC7 As String = "PC7"
    Private Const PC8 As String = "PC8"
    Private Const PC9 As String = "PC9"
    Private Const PC10 As String = "PC10"
    Private Const PC11 As String = "PC11"
    Private Const PC12 As String = "PC12"
    Private Const PC13 As String = "PC13"
    Private Const PC14 As String = "PC14"
    Private Const PCA As String = "PCA"
    Private Const PCC As String = "PCC"
    ''' <summary>
    ''' C5T and C6T are texts, not keys: C5 above reads cnCK_ExitMessage, while C5T holds its own
    ''' name.
    ''' </summary>
    Private Const C5T As String = "C5T"
    Private Const C6T As String = "C6T"
#End Region

End Class
