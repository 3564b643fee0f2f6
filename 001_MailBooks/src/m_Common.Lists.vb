' Opens lists in the shared lister: three procedures fill a table from the database or from an XML
' file beside the program, and two functions turn comma-separated setting strings into numbered
' pick lists and return the lister's result. Each one builds a DGVEx grid, resets the shared LSTS
' settings with ClearLSTS, fills Settings, Counter and, where needed, FastFind, Buttons, Prompt or
' XML, and then calls ListerEx. LSTS must therefore be filled after ClearLSTS and before ListerEx.
' Every path, including runtime errors caught by On Error, ends at a label that closes the tables,
' database or DataSet the routine uses.
Partial Module m_Common

#Region "InternalFunctions"

    Friend Sub ShowBannedBooks()
        ' Any runtime error jumps to L1, so the table and database are closed even when opening or
        ' listing fails.
        On Error GoTo L1
        Dim FCX As Integer = f_000_Main.FCX
        Dim FCY As Integer = f_000_Main.FCY

        PlsEnable(FCX, FCY)

        ' A failed open skips the list and goes straight to the same cleanup as a normal exit.
        If Not OpenDataBase(FCX, FCY) Then GoTo L1
        sTmp = ᜁ.cvf
        If Not OpenTable(DT, sTmp, , FCX, FCY) Then GoTo L1
        'Fillings
        Dim DGV As New DGVEx
        With DGV
            .SortGlyphVisible = False

            ms_ListerEx.DGV_AddColumn(DGV, ᜁ.ᝂᜐ, ᜁ.ᝄᜐ, , 200)
            ms_ListerEx.DGV_AddColumn(DGV, ᜁ.ᝆᜐ, ᜁ.ᝈᜐ, , 350)
            ms_ListerEx.DGV_AddColumn(DGV, ᜁ.ᝊᜐ, ᜁ.ᝌᜐ, , 200)
            ' Only the fourth column is numeric and centred; the other three are text with fixed
            ' widths.
            ms_ListerEx.DGV_AddColumn(DGV, ᜁ.ᝎᜐ, ᜁ.ᝐᜐ, , 60, eDGV_ColType.Numeric, eDGV_Align.Center)

            ClearLSTS()
            LSTS.Settings = LSTS_Settings(eLST_WorkModes.View, 20, ᜁ.cvh)
            LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, ᜁ.cvj, ᜁ.cvl)
            ' The busy state is turned off before ListerEx and turned off again at L1, which also
            ' covers the error path.
            PlsDisable()
            ms_ListerExCaller.ListerEx(DGV, DT, FCX, FCY, f_000_Main)
        End With
L1:
        CloseTable(DT)
        CloseDataBase(DB)
        PlsDisable()
    End Sub
    Friend Sub ShowOnlineUser()
        On Error GoTo L1
        Dim FCX As Integer = f_000_Main.FCX
        Dim FCY As Integer = f_000_Main.FCY

        PlsEnable(FCX, FCY)

        If Not OpenDataBase(FCX, FCY) Then GoTo L1
        sTmp = ᜁ.ᝀᜐ
        If Not OpenTable(DT, sTmp, , FCX, FCY) Then GoTo L1
        ' An empty table gives a warning and no list, and then passes through the usual cleanup.
        If DT.Rows.Count = 0 Then
            MsgEx(ᜁ.cvo, enmMsgTypes.mWarning, FCX, FCY)
            GoTo L1
        End If
        'Fillings
        Dim DGV As New DGVEx
        DT.TableName = ᜁ.cvq
        With DGV
            ms_ListerEx.DGV_AddColumn(DGV, ᜁ.cvs, ᜁ.ᝠᜐ, True, 250, eDGV_ColType.String, , , 5)
            ClearLSTS()
            LSTS.Settings = LSTS_Settings(eLST_WorkModes.View, 20, ᜁ.ᝢᜐ)
            LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, ᜁ.ᝤᜐ, ᜁ.ᝦᜐ)
            ' Unlike the banned list, this list also turns on FastFind, aligned right.
            LSTS.FastFind = LSTS_FastFind(True, eLST_FastFindAlign.Right, , , , , , ᜁ.ᝨᜐ)
            PlsDisable()
            ' No parent form is passed here, while the other two procedures pass f_000_Main.
            ms_ListerExCaller.ListerEx(DGV, DT, FCX, FCY, Nothing)
        End With
L1:
        CloseTable(DT)
        CloseDataBase(DB)
        PlsDisable()
    End Sub
    Friend Sub ShowLocations()
        Dim FCX, FCY As Integer
        Dim DGV As DGVEx
        Dim DS As DataSet = Nothing
        Dim DT_XML As DataTable = Nothing
        ' Error handling starts after the declarations, so DS and DT_XML are still Nothing if an
        ' early error reaches L0.
        On Error GoTo L0
        FCX = f_000_Main.FCX : FCY = f_000_Main.FCY
        PlsEnable(FCX, FCY)

        Dim drDT As DataRow = Nothing
        Dim drDRs As DataRow() = Nothing
        Dim XMLFile As String = StartPath & ᜁ.ᝪᜐ
        ' Without the XML file nothing is shown, and the routine only runs the cleanup.
        If Not FileExists(XMLFile) Then
            GoTo L0
        End If
        DS = New DataSet
        ' ReadSchema makes the table take its columns and types from the schema inside the file.
        DS.ReadXml(XMLFile, XmlReadMode.ReadSchema)
        DT_XML = DS.Tables(ᜁ.ᝬᜐ)
        DT = New DataTable(ᜁ.ᝮᜐ)
        DGV = New DGVEx
        DGV.ShowCellToolTips = True
        DGV_AddColumnEx(DT, DGV, ᜁ.ᝰᜐ, ᜁ.cvv, SqlDbType.NVarChar, 100, , True, True, 150, , eDGV_Align.Left)
        DGV_AddColumnEx(DT, DGV, ᜁ.គᜐ, ᜁ.ងᜐ, SqlDbType.NVarChar, 150, , True, True, 300, , eDGV_Align.Left)
        DGV_AddColumnEx(DT, DGV, ᜁ.ឆᜐ, ᜁ.ឈᜐ, SqlDbType.NVarChar, 100, , True, True, 200, , eDGV_Align.Left)
        DGV_AddColumnEx(DT, DGV, ᜁ.ដᜐ, ᜁ.ឌᜐ, SqlDbType.NVarChar, 10, , True, True, 60, , eDGV_Align.Center)
        DGV_AddColumnEx(DT, DGV, ᜁ.ណᜐ, ᜁ.ថᜐ, SqlDbType.NVarChar, 5, , True, True, 60, , eDGV_Align.Center)
        DGV_AddColumnEx(DT, DGV, ᜁ.ធᜐ, ᜁ.បᜐ, SqlDbType.NVarChar, 200, , True, , 300, , eDGV_Align.Left)
        DGV_AddColumnEx(DT, DGV, ᜁ.ពᜐ, ᜁ.កᜐ, SqlDbType.Int, , , True, False)

        Dim drXML As DataRow
        Dim drDT_Full As DataRow
        For Each drXML In DT_XML.Rows
            ' The filter is a fixed prefix plus the key value of the XML row, so each XML row is
            ' looked up in DT_Full, which must already be filled. XML rows with no match are
            ' dropped, and only the first match is used.
            drDRs = DT_Full.Select(ᜁ.រᜐ & drXML(ᜁ.វᜐ).ToString)
            If drDRs.Length > 0 Then
                drDT = DT.NewRow
                drDT_Full = drDRs(0)
                drDT(ᜁ.ឞᜐ) = drDT_Full(ᜁ.ហᜐ)
                drDT(ᜁ.អᜐ) = drDT_Full(ᜁ.ឤᜐ)
                drDT(ᜁ.ឦᜐ) = drDT_Full(ᜁ.ឨᜐ)
                drDT(ᜁ.ឪᜐ) = drDT_Full(ᜁ.ឬᜐ)
                drDT(ᜁ.ឮᜐ) = drDT_Full(ᜁ.ឰᜐ)
                ' The last two fields come from the XML row itself, and the first five come from
                ' the matched DT_Full row.
                drDT(ᜁ.ឲᜐ) = drXML(ᜁ.cvy)
                drDT(ᜁ.cwa) = drXML(ᜁ.cwc)
                DT.Rows.Add(drDT)
            End If
        Next
        ' If no XML row found a match, no list is opened.
        If DT.Rows.Count <> 0 Then
            ClearLSTS()
            LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, ᜁ.cwe, 0, , , eLST_BtnAlign.Justify, , ᜁ.cwg)
            LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, ᜁ.cwi, ᜁ.cwk)
            LSTS.FastFind = LSTS_FastFind(True, eLST_FastFindAlign.Right, eLST_HorSeparators.None, 1, 1, 1, 1, ᜁ.cwm)
            LSTS.Buttons = LSTS_Buttons(-1, -1, False, , -1, , -1, , True, ᜁ.cwo, -1, -1, , , False, "", -1, -1, , , True, ᜁ.cwq, -1, -1, , ᜁ.cwr, False, , , , -1, , False, , , -1, , False, , , -1, , False, , , -1, , 6, 6)
            LSTS.Prompt = LSTS_Prompt(55, ᜁ.cwt, 9, 9, ᜁ.cwv, 25, 30, , , ContentAlignment.MiddleRight)
            ' The file path, the DataSet and its table go to the list (a delete rewrites the file from the
            ' table). The DataSet is closed at L0 only after ListerEx returns.
            LSTS.XML = LSTS_XML(XMLFile, ᜁ.ៜᜐ, DS, DT_XML)
            PlsDisable()
            ms_ListerExCaller.ListerEx(DGV, DT, FCX, FCY, f_000_Main)
        End If
L0:
        ' This runs on success, on a missing file and on any error.
        CloseTable(DT)
        CloseTable(DT_XML)
        CloseDataSet(DS)
        PlsDisable()
    End Sub

#End Region

#Region "Complex functions"

    ''' <summary>
    ''' Returns whatever ListerEx returns. The result is untyped, so on an error the function keeps
    ''' its default Nothing.
    ''' </summary>
    Friend Function SelectFormat(Optional CX As Integer = Nothing, Optional CY As Integer = Nothing, Optional ByRef ParentForm As RForm = Nothing)
        Dim DT As New DataTable(ᜁ.cwy)
        On Error GoTo L0
        Dim DGV As DGVEx
        ' For example, a value of "x,y" gives the rows (0, "x") and (1, "y"); column N holds the
        ' zero-based position in the string.
        Dim Selection() As String = Split(Formats, ",")
        If Selection.Length = 0 Then GoTo L0
        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False
        DGV_AddColumnEx(DT, DGV, "N", "N", SqlDbType.Int, , 0, True, False)
        DGV_AddColumnEx(DT, DGV, ᜁ.cxa, ᜁ.cxc, SqlDbType.NVarChar, 150, "", True, , 250, , eDGV_Align.Left, , 110)
        For i As Integer = 0 To Selection.Length - 1
            DT.Rows.Add(New Object() {i, Selection(i)})
        Next
        ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectOnly, 20, ᜁ.cxe)
        LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, ᜁ.cxg, ᜁ.cxi)
        ' The list works in SelectOnly mode, so the caller gets the lister's selection result
        ' back.
        SelectFormat = ms_ListerExCaller.ListerEx(DGV, DT, CX, CY, ParentForm)
L0:
        CloseTable(DT)
    End Function
    Friend Function SelectLang(Optional CX As Integer = Nothing, Optional CY As Integer = Nothing, Optional ByRef ParentForm As RForm = Nothing)
        Dim DT As New DataTable(ᜁ.cxk)
        On Error GoTo L0
        Dim DGV As DGVEx
        Dim Selected As String = ""
        ' Each comma-separated code becomes one row, numbered from 0 in the order given.
        Dim Selection() As String = Split(Langs, ",")
        If Selection.Length = 0 Then GoTo L0
        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False
        DGV_AddColumnEx(DT, DGV, "N", "N", SqlDbType.Int, , 0, True, False)
        DGV_AddColumnEx(DT, DGV, ᜁ.cxm, ᜁ.cxo, SqlDbType.NVarChar, 10, "", True, , 100, , eDGV_Align.Left, , 40)
        DGV_AddColumnEx(DT, DGV, ᜁ.cxq, ᜁ.cxs, SqlDbType.NVarChar, 20, "", True, , 150, , eDGV_Align.Left, , 5)
        For i As Integer = 0 To Selection.Length - 1
            Selected = ""
            ' Known codes get a label in the third column. Any other code keeps the empty string
            ' set just above, so it is still listed but without a label.
            Select Case Selection(i)
                Case ᜁ.cxu : Selected = ᜁ.cxw
                Case ᜁ.cxy : Selected = ᜁ.cya
                Case ᜁ.cyc : Selected = ᜁ.cye
                Case ᜁ.cyg : Selected = ᜁ.cyi
                Case ᜁ.cyk : Selected = ᜁ.cym
                Case ᜁ.cyo : Selected = ᜁ.cyp
                Case ᜁ.cyr : Selected = ᜁ.cyt
            End Select
            DT.Rows.Add(New Object() {i, Selection(i), Selected})
        Next
        ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectOnly, 20, ᜁ.cyv)
        LSTS.Counter = LSTS_Counter(True, HorizontalAlignment.Right, ContentAlignment.MiddleRight, ᜁ.ᠠᜐ, ᜁ.ᠢᜐ)
        ' The caller's CX, CY and ParentForm are passed through unchanged; an omitted CX or CY
        ' arrives as 0.
        SelectLang = ms_ListerExCaller.ListerEx(DGV, DT, CX, CY, ParentForm)
L0:
        CloseTable(DT)
    End Function

#End Region

End Module
