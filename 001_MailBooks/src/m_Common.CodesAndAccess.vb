' Helpers for a mail-book program that score strings by character, store ID-to-path locations in
' an XML file, check user rights, map SQL type names, re-sort tables and prompt for a four-letter
' part. Most routines set a default result first and use On Error GoTo to jump to their Out_Pro
' label, so a failure returns that default instead of raising. SaveLocation reads and writes a
' file under StartPath. GetAccess reads UserType and DT_UserRights, which are kept outside these
' functions.
Partial Module m_Common

    ''' <summary>
    ''' Adds a weight to the result for each character, taken from the first Select branch that
    ''' matches, and counts it in one of the three ByRef counters. For example, "A1" scores 1 + 1 =
    ''' 2, with SymG = 1 and SymN = 1. Characters that match no branch add nothing.
    ''' </summary>
    Friend Function GetSCode(ByVal CString As String, ByRef SymG As Int16, ByRef SymS As Int16, ByRef SymN As Int16) As Integer
        'Definição do tipo de caracteres para produção 
        'do código de soma que o sistema atribui em caracteriticas sistema 
        '    características : Grafica, Símbolos ou Numeros.
        '----------------------------------------------------
        Dim I As Integer, K As String
        GetSCode = 0
        On Error GoTo Out_Pro
        I = CString.Length
        ' Empty input returns 0 before the counters are reset, so the caller's SymG, SymS and SymN
        ' keep their old values.
        If I = 0 Then Exit Function
        K = ""
        SymG = 0 : SymS = 0 : SymN = 0
        For N = 1 To I
            K = Mid(CString, N, 1)
            ' Only the first Case that matches a character is used. "A" appears in two branches
            ' and always adds 1.
            Select Case K
                Case "1", "A", "E", "I", "M"
                    GetSCode = GetSCode + 1
                Case "2", "N", "P", "R", UCase("Ú")
                    GetSCode = GetSCode + 3
                Case "3", "W", "Y", "Á", UCase("ó")
                    GetSCode = GetSCode + 5
                Case "4", "ã", "é", "í", "ñ", "ô"
                    GetSCode = GetSCode + 7
                Case "5", "ó", "ú", "ü", "ý"
                    GetSCode = GetSCode + 9
                Case "6", "Ą", "Ă", "ć", "ĕ"
                    GetSCode = GetSCode + 11
                Case "7", "ę", "Ė", "ī", "ĭ"
                    GetSCode = GetSCode + 13
                Case "8", "A", "E", "I"
                    GetSCode = GetSCode + 15
                Case "9", "B", "V", "G", "D"
                    GetSCode = GetSCode + 17
                Case "0", "J", "Z", "P", "R"
                    GetSCode = GetSCode + 19
                Case "K", "L", "M", "N"
                    GetSCode = GetSCode + 21
                Case "O", "U", "Y", "#"
                    GetSCode = GetSCode + 23
                Case "S", "T", "F", "H"
                    GetSCode = GetSCode + 25
                Case "C", "Q", "W", "X"
                    GetSCode = GetSCode + 27
            End Select
            ' The counting is separate from the weighting. "#" adds 23 to the score and is counted
            ' with the digits in SymN.
            Select Case K
                Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "#"
                    SymN = SymN + 1
                Case "ব", "ঁ", "u", "ऋ", "ृ", "ə", "ৈ", "ύ", "A", "E", "I", "O", "U", "Y", UCase("ĳ")
                    SymG = SymG + 1
                Case "ương", "ź", "ż", "ž", "ƀ", "ƃ", "ƅ", "ƈ", "ƌ", "ƍ", "Ɛ", "ƒ", "ƕ", "ƙ", "ƛ", UCase("ương")
                    SymS = SymS + 1
                Case "B", "V", "G", "D", "J", "Z", "P", "R", "K", "L", "M", "N", "S", "T", "F", "H", "C", "Q", "W", "X"
                    SymS = SymS + 1
            End Select
        Next
Out_Pro:
    End Function

    ''' <summary>
    ''' Sums the Asc code of every character, so "AB" gives 65 + 66 = 131. An empty string gives 0,
    ''' and a Nothing string falls into the handler and also returns 0.
    ''' </summary>
    Friend Function GetStringCode(ByRef StrLat As String) As Integer
        Dim I As Integer
        GetStringCode = 0
        On Error GoTo Out_Pro
        I = StrLat.Length
        For N = 1 To I
            GetStringCode = GetStringCode + Asc(Mid(StrLat, N, 1))
        Next
Out_Pro:
    End Function

    ''' <summary>
    ''' Loads Data.XML with its schema, or builds an empty tblLocations table if the file does not
    ''' exist, then syncs the row for DescID. With no row and a path, it adds one. With a row and an
    ''' empty path, it deletes it. With a row and a path, it updates it. Returns True if no error
    ''' occurred, including the case of no row and an empty path, where nothing is written.
    ''' </summary>
    Friend Function SaveLocation(ByRef DescID As Integer, ByRef FilePath As String) As Boolean
        Dim DS As DataSet = Nothing
        Dim PathRow As DataRow = Nothing
        Dim AllDataRows() As DataRow = Nothing
        Dim XMLFile As String
        SaveLocation = False
        On Error GoTo Out_Pro
        XMLFile = StartPath & "Data.XML"
        If FileExists(XMLFile) Then
            DS = New DataSet
            DS.ReadXml(XMLFile, XmlReadMode.ReadSchema)
        Else
            DS = New DataSet("dsLocations")
            DT = New DataTable("tblLocations")
            TBL_AddColumnRepo(DT, "Identificador de Localização", "LocationID", e_ColTypes.Integer_, 20, 100, "", ms_GeneralFunctions.e_Align.Center, True, True, 0, 0, Nothing, False, False, False)
            TBL_AddColumnRepo(DT, "Descrição da Localização ", "Location", e_ColTypes.String_, 500, 500, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
            SetPrimaryKeyAndSort(DT, "Location", "")
            DS.Tables.Add(DT)
            Application.DoEvents()
        End If
        With DS.Tables("tblLocations")
            ' Only the first matching row is used if several share the ID.
            AllDataRows = .Select("LocationID = " & DescID.ToString)
            If AllDataRows.Length = 0 Then
                If FilePath.Length > 0 Then
                    PathRow = .NewRow
                    PathRow.Item("LocationID") = DescID
                    PathRow.Item("Location") = FilePath
                    .Rows.Add(PathRow)
                    DS.WriteXml(XMLFile, XmlWriteMode.WriteSchema)
                End If
            Else
                If FilePath.Length = 0 Then
                    ' The row is only marked as deleted. The WriteXml below leaves deleted rows
                    ' out of the file.
                    AllDataRows(0).Delete()
                Else
                    With AllDataRows(0)
                        .BeginEdit()
                        .Item("Location") = FilePath
                        .EndEdit()
                    End With
                End If
                DS.WriteXml(XMLFile, XmlWriteMode.WriteSchema)
            End If
        End With
        SaveLocation = True
Out_Pro:
    End Function

    ''' <summary>
    ''' Developers get every right. Other users need at least one row in DT_UserRights whose TaskID
    ''' equals RightID. Any error, such as a missing table, returns False.
    ''' </summary>
    Friend Function GetAccess(ByVal RightID As Integer) As Boolean
        GetAccess = False
        On Error GoTo Out_Pro
        If UserType = eUserType.Developer Then
            GetAccess = True
        Else
            Dim AccessRows() As DataRow
            AccessRows = DT_UserRights.Select("TaskID = " & RightID.ToString)
            If AccessRows.Length > 0 Then
                GetAccess = True
            End If
        End If
Out_Pro:
    End Function

    Public Function SystemTypeToSqlType(ByVal SysType As String) As SqlDbType
        Dim M As Integer
        SystemTypeToSqlType = SqlDbType.Variant
        On Error GoTo Out_Pro
        ' Drops everything up to the first dot, so "dbo.int" becomes "int". Names that are not in
        ' the list, including "a.b.int", fall through and return Variant.
        M = InStr(SysType, ".")
        If M > 0 Then
            SysType = Mid(SysType, M + 1)
        End If
        Select Case SysType.ToLower()
            Case "nvarchar"
                Return SqlDbType.NVarChar
            Case "money"
                Return SqlDbType.Money
            Case "tinyint"
                Return SqlDbType.TinyInt ' System.Byte
            Case "smallint"
                Return SqlDbType.SmallInt ' System.Int16
            Case "int"
                Return SqlDbType.Int
            Case "bigint"
                Return SqlDbType.BigInt ''' System.Int64
            Case "real"
                Return SqlDbType.Real ': System.Single
            Case "float"
                Return SqlDbType.Float '''' System.Double
            Case "datetime"
                Return SqlDbType.DateTime '' System.DateTime
            Case "uniqueidentifier"
                Return SqlDbType.UniqueIdentifier ''' System.Guid 
            Case "bit"
                Return SqlDbType.Bit
            Case "binary"
                Return SqlDbType.Binary
        End Select
Out_Pro:
    End Function

    ''' <summary>
    ''' ToTable builds a new, physically sorted copy, and the ByRef parameter is repointed at it.
    ''' Other references still hold the old table. If the sort string is invalid, the function
    ''' returns False and DT is left unchanged.
    ''' </summary>
    Public Function SortDataTable(ByRef DT As DataTable, ByVal SortString As String) As Boolean
        SortDataTable = False
        On Error GoTo Out_Pro
        DT.DefaultView.Sort = SortString
        DT = DT.DefaultView.ToTable
        SortDataTable = True
Out_Pro:
    End Function

    Friend Function SetNewPart(Optional ByVal CX As Integer = 0, Optional ByVal CY As Integer = 0) As String
        Dim Msg As String
        Dim St As String = ""
        On Error GoTo Out_Pro
        Msg = "Deverá introduzir uma Parte válida: " & vbNewLine & " Apenas valores de 4 Letras." & vbNewLine & "cada letra deve ser única "
        ' Repeats the prompt until the input is empty (returned as "") or Replicante accepts it.
        ' Each rejected entry is shown again as the default text.
        Do
            St = ms_InputBox.InputBoxEx(Msg, St, "Estabelecimento", CX, CY, 400, enmColorTheme.Metalic, "Tahoma", 16, 16,
                                        , "", 5, ContentAlignment.MiddleLeft, "", "", 0, 0, True, False, True, False, False)
            If St.Length = 0 Then
                St = ""
                Exit Do
            Else
                If Replicante(St, CX, CY) Then Exit Do
            End If
        Loop
Out_Pro:
        Return St
    End Function

    ''' <summary>
    ''' SetNewPart's check of a part: 4 letters, each of them once.
    ''' </summary>
    Private Function Replicante(ByVal St As String, ByVal CX As Integer, ByVal CY As Integer) As Boolean
        If St.Length <> 4 Then Return False
        For i As Integer = 0 To 3
            If Not Char.IsLetter(St(i)) Then Return False
            ' IndexOf finds the first occurrence, so it differs from i only when the same
            ' character appears earlier. For example, "ABCA" fails at i = 3, because IndexOf("A")
            ' is 0. The comparison is case-sensitive.
            If St.IndexOf(St(i)) <> i Then Return False
        Next
        Return True
    End Function

End Module
