''' <summary>
''' Opens the lister dialog modally and returns its Result, or Nothing when settings are missing or
''' an error occurs. Missing LSTS sections are first filled from their LSTS_ builder functions. The
''' grid, table, position and owner are then passed to the form; DT is assigned only when given, so
''' the form keeps its own otherwise. After ShowDialog returns, Result is read. Every path,
''' including errors through L0, ends by closing the form.
''' </summary>
Public Module ms_ListerExCaller
    Public Function ListerEx(ByRef ListerDGV As DGVEx, ByRef DT As DataTable, Optional CX As Integer = 0, _
                                                                                    Optional CY As Integer = 0, _
                                                                                    Optional ByRef ParentForm As RForm = Nothing) As Object
        Dim fsI As fs_ListerEx = New fs_ListerEx
        Dim rOut As Object = Nothing
        On Error GoTo L0
        If IsNothing(LSTS.Settings) Then
            MsgEx(LngSys(5120, ""), enmMsgTypes.mWarning, CX, CY, "", enmColorTheme.Metalic)
            GoTo L0
        End If
        If LSTS.Buttons Is Nothing Then LSTS.Buttons = LSTS_Buttons()
        If LSTS.Checks Is Nothing Then LSTS.Checks = LSTS_Checks()
        If LSTS.Counter Is Nothing Then LSTS.Counter = LSTS_Counter()
        If LSTS.FastFind Is Nothing Then LSTS.FastFind = LSTS_FastFind()
        If LSTS.Prompt Is Nothing Then LSTS.Prompt = LSTS_Prompt()
        If LSTS.XML Is Nothing Then LSTS.XML = LSTS_XML()

        With fsI
            .DGV = ListerDGV
            If Not DT Is Nothing Then .DT = DT
            .FCX = CX
            .FCY = CY
            .Owner = ParentForm
            .ShowInTaskbar = CBool(LSTS.Settings(eLST_SettingsProperty.ShowInTaskbar))
            .ShowDialog(ParentForm)
            Application.DoEvents()
            rOut = .Result
        End With
L0:     CloseForm(fsI)
        Return rOut
    End Function
End Module
