' Builds four grid pickers for choosing or viewing books and authors. Each one creates a DGVEx,
' adds its columns with DGV_AddColumn, calls ClearLSTS and then fills the shared LSTS settings,
' and finally passes the grid and the caller's DataTable to ms_ListerExCaller.ListerEx. That call
' must come last, because its value becomes the function's result. Each picker first sets its
' result to Nothing and sends errors to E_H, so an error before ListerEx returns leaves Nothing.
' The book pickers open at f_000_Main's FCX and FCY, while the author picker takes its position
' and owner from the caller.
Partial Module m_Common

    '................................................................................. БАЗА ДАННИ: База и Книги към нея
#Region "DataBase:Book: База и Книги към нея"
    Friend Function SelectBookForSend(ByRef DT As DataTable, _
                                      ByVal RC As Integer) As Object
        Dim DGV As DGVEx
        SelectBookForSend = Nothing
        On Error GoTo E_H

        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False
        DGV.ShowCellToolTips = True
        ' The "V" column has an empty header and is a check-box column (eDGV_ColType.Check). It
        ' works together with LSTS.Checks set to eLST_ROType.ChecksArray further down.
        DGV_AddColumn(DGV, "V", "", True, 50, eDGV_ColType.Check, eDGV_Align.Automatic, , , , eDGV_SortMode.Sortable, , eDGV_Align.Center, , , False, False, False, 0)
        ' The grid reads its cells from DT by column name and needs no more columns than DT has: DT holds
        ' the six columns the send list selects from AllBooks.
        DGV_AddColumn(DGV, qq.ID, "BookID", True, 100, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Name, "BookInternID", True, 150, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Publisher, "BookSendData", True, 300, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.NP, "BookSendType", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.ISBN, "BookOwner", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.Format, "BookFileType", False, 100, , eDGV_Align.Automatic)
        ClearLSTS()
        ' The mode, the value 20 and the title markup are the same as in SelectBookForGet, so the
        ' two pickers differ only in their columns.
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, "<.75>Izberete knigi<./>")
        LSTS.Checks = LSTS_Checks(True, eLST_ROType.ChecksArray)
        LSTS.Buttons = LSTS_Buttons(, , True, , , , , , True)
        LSTS.Counter = LSTS_Counter()
        LSTS.Prompt = LSTS_Prompt()

        ' PlsDisable is called before ListerEx opens the list.
        Call PlsDisable()
        SelectBookForSend = ms_ListerExCaller.ListerEx(DGV, DT, f_000_Main.FCX, f_000_Main.FCY, f_000_Main)
' No Exit Function comes before this label. So after a normal return PlsDisable runs a second time
' and the value from ListerEx is kept, and after an error it runs with the result still Nothing.
E_H:
        Call PlsDisable()
    End Function

    ''' <summary>
    ''' Uses the same LSTS setup as SelectBookForSend, but with more columns, including ones aligned
    ''' right and centred.
    ''' </summary>
    Friend Function SelectBookForGet(ByRef DT As DataTable, ByVal RC As Integer) As Object
        Dim DGV As DGVEx
        SelectBookForGet = Nothing
        On Error GoTo E_H

        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False
        DGV.ShowCellToolTips = True
        ' The books waiting for this user come with these column names (c_BooksOfUSER).
        DGV_AddColumn(DGV, "V", "", True, 50, eDGV_ColType.Check, eDGV_Align.Automatic, , , , eDGV_SortMode.Sortable, , eDGV_Align.Center, , , False, False, False, 0)
        DGV_AddColumn(DGV, qq.ID, "Nomer", True, 100, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Name, "Ime", True, 150, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Publisher, "Izdatelstvo", True, 300, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.PDate, "Dosie", True, 200, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.BCnt, "Eks.", True, 60, , eDGV_Align.Right)
        DGV_AddColumn(DGV, qq.bN, "Br.", True, 60, , eDGV_Align.Center)
        DGV_AddColumn(DGV, qq.AC, "Kod", True, 90, , eDGV_Align.Center)
        DGV_AddColumn(DGV, qq.NP, "Korica", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.ISBN, "ISBN", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.Format, "Format", False, 100, , eDGV_Align.Automatic)
        ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, "<.75>Izberete knigi<./>")
        LSTS.Checks = LSTS_Checks(True, eLST_ROType.ChecksArray)
        LSTS.Buttons = LSTS_Buttons(, , True, , , , , , True)
        LSTS.Counter = LSTS_Counter()
        LSTS.Prompt = LSTS_Prompt()

        Call PlsDisable()
        SelectBookForGet = ms_ListerExCaller.ListerEx(DGV, DT, f_000_Main.FCX, f_000_Main.FCY, f_000_Main)
        ' Exit Function keeps a normal return out of the empty handler. After an error the result
        ' stays the Nothing set at the start.
        Exit Function
E_H:
    End Function

    ''' <summary>
    ''' Shows requested books only for viewing. It has no check column and sets no LSTS.Checks,
    ''' passes False and an empty string to LSTS_Buttons, and never calls PlsDisable.
    ''' </summary>
    Friend Function ViewRequests(ByRef DT As DataTable, ByVal RC As Integer) As Object
        Dim DGV As DGVEx
        ViewRequests = Nothing
        On Error GoTo E_H

        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False

        DGV_AddColumn(DGV, qq.ID, "Nomer", True, 100, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Name, "Ime", True, 150, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.Publisher, "Izdatelstvo", True, 300, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.PDate, "Dosie", True, 200, , eDGV_Align.Left)
        DGV_AddColumn(DGV, qq.BCnt, "Eks.", True, 60, , eDGV_Align.Right)
        DGV_AddColumn(DGV, qq.bN, "Br.", True, 60, , eDGV_Align.Center)
        DGV_AddColumn(DGV, qq.AC, "Kod", True, 90, , eDGV_Align.Center)
        DGV_AddColumn(DGV, qq.NP, "Korica", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.ISBN, "ISBN", False, 100, , eDGV_Align.Automatic)
        DGV_AddColumn(DGV, qq.Format, "Format", False, 100, , eDGV_Align.Automatic)
        ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectPlus, 20, "<.75>Iskani knigi<./>")

        LSTS.Buttons = LSTS_Buttons(, , False, "")
        LSTS.Counter = LSTS_Counter()

        ' Return passes ListerEx's value straight back. If an error happens first, control goes to
        ' E_H and the function returns the Nothing set at its start.
        Return ms_ListerExCaller.ListerEx(DGV, DT, f_000_Main.FCX, f_000_Main.FCY, f_000_Main)
E_H:
    End Function

    ''' <summary>
    ''' Picks one author in SelectOnly mode with LSTS.FastFind set. It opens at the caller's Cx and
    ''' Cy, under ParentForm, which defaults to Nothing, and the title defaults to the Bulgarian
    ''' text given here.
    ''' </summary>
    Friend Function SelectAuthor(ByRef DT As DataTable, Cx%, Cy%, _
                                  Optional ByVal Title As String = "Избор на автор", _
                                  Optional ByRef ParentForm As RForm = Nothing) As Object
        Dim DGV As DGVEx
        SelectAuthor = Nothing
        On Error GoTo E_H

        DGV = New DGVEx
        DGV.AllowUserToResizeColumns = False
        DGV_AddColumn(DGV, qq.value, "Име на автора", True, 500, , eDGV_Align.Left)
        ' The "ID" column gets an empty header and False as its third argument, the same value the
        ' book pickers give their NP, ISBN and Format columns.
        DGV_AddColumn(DGV, "ID", "", False, 100, , eDGV_Align.Automatic)
        ClearLSTS()
        LSTS.Settings = LSTS_Settings(eLST_WorkModes.SelectOnly, 20, Title, , , , , , "")
        LSTS.Counter = LSTS_Counter()
        LSTS.FastFind = LSTS_FastFind()
        Return ms_ListerExCaller.ListerEx(DGV, DT, Cx, Cy, ParentForm)
E_H:
    End Function

#End Region

End Module
