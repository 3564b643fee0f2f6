' Partial module of shared helpers, mostly text work: Cyrillic text is turned into an upper-case
' Latin search key and a numeric letter sum, and a bulk routine rewrites those derived columns
' across a people or notes table through the database helpers. The bulk routine depends on
' module-level values (sTmp, DB, pl) and on a fixed order: open the database, load the table,
' rewrite the rows, save, then always close and hide the progress indicator. Other helpers check
' book titles for a marker pattern, show help or information dialogs, poll for a downloaded file,
' reshape four-part version strings and accept FTP server certificates only when the SSL check
' reports no errors.
Partial Module m_Common

#Region "****  ТЕКСТОВЫЕ ФУНКЦИИ  *************************  v:18.3.2  ********"
    '***************************************************************************
    '*  Переводим кириллицу в латиницу для поиска по транслитерированным полям
    '*
    '*  CyrStr      -   Cтрока на кириллице для транслитерации
    '*  UpperCase   -   Приведение латинского текста к верхнему регистру
    '*
    '***    19.12.25    *  18.03.02    *  17.09.21    *  17.06.28   ***  МОДУЛЬ  ***
    Friend Function CyrToLat(CyrStr As String,
                    Optional UpperCase As Boolean = True, Optional ByRef StrCode As Integer = 0,
                    Optional TruncateLen As Integer = 0) As String
        ' Builds a lossy Latin search key: lower-case the input, keep only certain characters, map
        ' each Cyrillic letter through the table below, then optionally upper-case. Any runtime
        ' error, including Nothing as input, returns the empty string set before CyrStr.Length is
        ' read. Example: "Иванов И.И." becomes "ivanovii" because the space and dots are dropped,
        ' then "IVANOVII".
        On Error GoTo m_Err
        Const vbApo As String = "'"
        Dim CurSymb As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer, iPa As Integer, iLen As Integer, iAsc As Integer
        '
        CyrToLat = ""
        i = 0
        iLen = CyrStr.Length
        '
        iPa = 0
        '
        CyrStr = CyrStr.ToLower
        ' Round trip through UTF-8; for well-formed text the string comes back unchanged, and
        ' GetBytes writes no BOM despite the True flag.
        Dim cs = New Text.UTF8Encoding(True)
        Dim z1252 = cs.GetBytes(CyrStr)
        CyrStr = cs.GetString(z1252)
        '
        For i = 1 To iLen
            ' Mid is 1-based, so i runs from 1 to the length taken before lower-casing.
            CurSymb = Mid(CyrStr, i, 1)
            ' The filter tests the character's first code page 1251 byte and drops it when it is
            ' below 35, in 36–46, 58–63, 91–96 or 123–191. What survives is '#', '/', digits, '@',
            ' Latin letters and bytes 192–255, the Cyrillic letters of that code page; spaces and
            ' punctuation are therefore removed from the key.
            iAsc = Text.Encoding.GetEncoding(1251).GetBytes(CurSymb)(0)
            '
            If Not (iAsc < 35 Or iAsc > 35 And iAsc < 47 Or iAsc > 57 And iAsc < 64 Or iAsc > 90 And iAsc < 97 Or iAsc > 122 And iAsc < 192) Then
                ' Several letters share one output, so the key cannot be turned back into the
                ' original text. A letter missing from this list reaches Case Else and is kept as
                ' the Cyrillic character itself.
                Select Case CurSymb
                    Case "а" : sb.Append("a")
                    Case "б" : sb.Append("b")
                    Case "в" : sb.Append("v")
                    Case "г" : sb.Append("g")
                    Case "д" : sb.Append("d")
                    Case "е" : sb.Append("e")
                    Case "ж" : sb.Append("j")
                    Case "з" : sb.Append("z")
                    Case "и" : sb.Append("i")
                    Case "ы" : sb.Append("y")
                    Case "к" : sb.Append("k")
                    Case "л" : sb.Append("l")
                    Case "м" : sb.Append("m")
                    Case "н" : sb.Append("n")
                    Case "о" : sb.Append("o")
                    Case "п" : sb.Append("p")
                    Case "р" : sb.Append("r")
                    Case "с" : sb.Append("s")
                    Case "т" : sb.Append("t")
                    Case "у" : sb.Append("u")
                    Case "ф" : sb.Append("f")
                    Case "х" : sb.Append("h")
                    Case "ц" : sb.Append("c")
                    ' ч, э, ю and я all become one apostrophe, and ш and щ both become two, so
                    ' words differing only in these letters produce the same key.
                    Case "ч" : sb.Append(vbApo)
                    Case "ш" : sb.Append(vbApo & vbApo)
                    Case "щ" : sb.Append(vbApo & vbApo)
                    Case "ь" : sb.Append("q")
                    Case "ъ" : sb.Append("w")
                    Case "э" : sb.Append(vbApo)
                    Case "ю" : sb.Append(vbApo)
                    Case "я" : sb.Append(vbApo)
                    ' Digits, Latin letters, '#', '/', '@' and unlisted Cyrillic letters are
                    ' copied through unchanged.
                    Case Else : sb.Append(CurSymb)
                End Select
            End If
        Next
        ' Upper-casing affects only letters; apostrophes, digits and symbols stay as they are.
        If UpperCase Then
            CyrToLat = sb.ToString.ToUpper
        Else
            CyrToLat = sb.ToString
        End If
m_Exit:
        Exit Function
m_Err:
        GoTo m_Exit
    End Function
    '
    ' 2. Получаем числовой код кирилической строки
    '
    Friend Function GetCCode(CString As String) As Integer
        ' Sums a code over the string: upper-case A–Z count 1–26, '#' counts 27, and digits 0–9
        ' count 28–37 (S − 20). Lower-case and Cyrillic letters add nothing. Example: "AB1" gives
        ' 1 + 2 + 29 = 32. An empty string returns 0, and any error returns the sum reached so
        ' far.
        On Error GoTo m_Err
        Dim i As Integer, CL As Integer, S As Integer
        Dim Sym As String
        '
        GetCCode = 0
        CL = CString.Length
        If CL = 0 Then Exit Function
        S = 0 : Sym = ""
        For i = 1 To CL
            Sym = Mid(CString, i, 1)
            S = Asc(Mid(CString, i, 1))
            ' The filter passes '/' and '@' too, but no Case handles them, so only letters A–Z,
            ' '#' and digits change the sum.
            If Not (S < 35 Or S > 35 And S < 47 Or S > 57 And S < 64 Or S > 90 And S < 256) Then
                Select Case S
                    Case 65 To 90 : GetCCode = GetCCode + (S - 64)
                    Case 35 : GetCCode = GetCCode + 27
                    Case 48 To 57 : GetCCode = GetCCode + (S - 20)
                End Select
            End If
        Next
m_Exit:
        Exit Function
m_Err:
        GoTo m_Exit
    End Function

    '   Приведение заголовков в соответствии с шаблоном
    '
    '***    22.10.20    *  21.09.16    *  17.02.19   *  МОДУЛЬ  ***
    Friend Sub RepairLatNames(Pointer As Byte)
        ' Recomputes derived transliteration columns for every row of one table. Pointer = 1
        ' selects the people query and Pointer = 2 selects the notes table. Any error jumps
        ' straight to cleanup, skipping the save and the success message, so in-memory row changes
        ' are lost.
        On Error GoTo m_Exit
        Dim dt1 As DataTable = Nothing
        Dim dr1 As DataRow, dtwLatName As String
        Dim SCode As Integer
        Dim ComaPos As Short = 0, dsCount As Short = 0, DotCount As Short = 0
        PlsEnable(Nothing, ms_GeneralFunctions.enmCenterTo.CenterToForm, True, ms_GeneralFunctions.enmColorThemes.Blue)
        If Not OpenDataBase(Nothing, 0) Then GoTo m_Exit
        dtwLatName = "" : SCode = 0
        ' For people, the name key and GetSCode results are written to every row unconditionally.
        ' Each note column is cleared when its source is empty and otherwise rewritten only when
        ' its transliteration differs.
        If Pointer = 1 Then
            sTmp = pl.sqlPeople
            If Not OpenTable(dt1, sTmp, m_Messages.e_ShowMsg.Yes, 0, 0, Nothing) Then GoTo m_Exit
            dt1.TableName = pl.dbPeople
            For Each dr1 In dt1.Rows
                dtwLatName = CyrToLat(dr1.Item(pl.FullName))
                ' These counters are reset for each row before being passed to GetSCode, whose
                ' values are then stored in the row.
                ComaPos = 0 : dsCount = 0 : DotCount = 0
                SCode = GetSCode(dr1.Item(pl.PeopleSCode), ComaPos, dsCount, DotCount)
                dr1.Item(pl.dtwLatName) = dtwLatName
                dr1.Item(pl.SCode) = SCode
                dr1.Item(pl.ComaPos) = ComaPos
                dr1.Item(pl.dsCount) = dsCount
                dr1.Item(pl.DotCount) = DotCount
                If dr1.Item(pl.SortNote) = "" Then
                    dr1.Item(pl.dbSortNote) = ""
                Else
                    dtwLatName = CyrToLat(dr1.Item(pl.SortNote))
                    If dr1.Item(pl.dbSortNote) <> dtwLatName Then
                        dr1.Item(pl.dbSortNote) = dtwLatName
                    End If
                End If
                If dr1.Item(pl.FullNote) = "" Then
                    dr1.Item(pl.dbFullNote) = ""
                Else
                    dtwLatName = CyrToLat(dr1.Item(pl.FullNote))
                    If dr1.Item(pl.dbFullNote) <> dtwLatName Then
                        dr1.Item(pl.dbFullNote) = dtwLatName
                    End If
                End If
                If dr1.Item(pl.fldName) = "" Then
                    dr1.Item(pl.fldLatinName) = ""
                Else
                    dtwLatName = CyrToLat(dr1.Item(pl.fldName))
                    If dr1.Item(pl.fldLatinName) <> dtwLatName Then
                        dr1.Item(pl.fldLatinName) = dtwLatName
                    End If
                End If
            Next
            ' All rows are saved in one UpdateTable call after the loop has finished.
            If Not UpdateTable(dt1, "", m_Messages.e_ShowMsg.Yes, Nothing, 0, Nothing) Then GoTo m_Exit
        ElseIf Pointer = 2 Then
            sTmp = pl.dbNotes
            If Not OpenTable(dt1, sTmp, m_Messages.e_ShowMsg.Yes, 0, 0, Nothing) Then GoTo m_Exit
            dt1.TableName = pl.dbBooks
            For Each dr1 In dt1.Rows
                dtwLatName = CyrToLat(dr1.Item(pl.Note))
                ComaPos = 0 : dsCount = 0 : DotCount = 0
                SCode = GetSCode(dr1.Item(pl.NoteSCode), ComaPos, dsCount, DotCount)
                ' For notes, both LatNote and SCode are written only when the transliteration has
                ' changed, so SCode is left as it was on rows whose key already matches.
                If dr1.Item(pl.LatNote) <> dtwLatName Then
                    dr1.Item(pl.LatNote) = dtwLatName
                    dr1.Item(pl.SCode) = SCode
                End If
            Next
            If Not UpdateTable(dt1, "", m_Messages.e_ShowMsg.Yes, Nothing, 0, Nothing) Then GoTo m_Exit
        End If
        ' Reached for any Pointer value, including values other than 1 or 2, where nothing is
        ' changed.
        MsgEx("", m_Messages.enmMsgTypes.mSuccess, 0, 0, "", enmColorTheme.Metalic)
        '
m_Exit:
        ' Runs on success, on a failed open and on error, so the table, the database and the
        ' progress indicator are always released.
        CloseTable(dt1)
        CloseDataBase(DB)
        PlsDisable()
    End Sub
    '
    '***    18.03.02    *  17.02.02   *  вовлечение в обработку точки в конце строки
    Friend Function BookTitleIsCorrect(Title As String) As Boolean
        ' Starts as True; an error or a title lacking both markers keeps it True.
        BookTitleIsCorrect = True
        On Error GoTo m_Exit
        Dim pTitle As Integer = 0, Scence As String = ""
        Dim i As Integer, SName As String = ""
        For i = 1 To 2
            If i = 1 Then
                Scence = " (" & StringSC.scSerial
            Else
                Scence = " " & StringSC.scCopyright
            End If
            pTitle = InStr(Title, Scence)
            If pTitle > 0 Then
                If pTitle > 1 Then
                    ' The marker itself begins with a space, so this requires a second space just
                    ' before it.
                    If Mid(Title, pTitle - 1, 1) = " " Then
                        ' Takes the second character after the marker, skipping the one
                        ' immediately after it.
                        SName = Mid(Title, pTitle + Scence.Length + 1, 1)
                        ' This guard is needed because InStr with an empty search string returns
                        ' 1, which would wrongly mark a title that ends right after the marker.
                        If SName.Length > 0 Then
                            If InStr(StringSC.scSerialAllNums, SName) > 0 Then
                                BookTitleIsCorrect = False
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
m_Exit:
    End Function
    '
    '***    22.05.04    *  22.02.05  *  18.09.24   *  МОДУЛЬ  ***
    Friend Sub ShowHelp(CX As Integer, CY As Integer)
        ' Opens help.odt from StartPath with the associated program. Errors from Process.Start are
        ' swallowed, so a failed launch shows nothing.
        On Error Resume Next
        Dim path = StartPath & "help.odt"
        If My.Computer.FileSystem.FileExists(path) Then
            Process.Start(path)
        Else
            Please(True,
                   "Для использования встроенной системы помощи необходимо наличие офисного пакета OpenOffice или LibreOffice." & vbCrLf &
                   "Программа автоматически распознает путь к офисному пакету !" & vbCrLf &
                   "Просьба запустить программу ещё раз.",
                   CX, CY, 1.7, ms_GeneralFunctions.enmColorThemes.Purple, True, True, 5, False, 35, False, False, "", 9.75, FontStyle.Bold)
        End If
        On Error GoTo 0
    End Sub
    ' Показываем сообщение с текстом из файла или строки-источника
    '***    22.05.04    *  18.02.08  *  18.03.02  *  МОДУЛЬ  ***
    Friend Sub ShowInfo(TextType As e_TxtType,
                        ByVal TextOrFileName As String,
                        Optional ByVal Title As String = "",
                        Optional ByVal Prompt As String = "",
                        Optional ByVal CX As Integer = 0,
                        Optional ByVal CY As Integer = 0,
                        Optional ByRef ParentForm As RForm = Nothing,
                        Optional HoldTimeSec As Decimal = 0,
                        Optional Width As Integer = 0,
                        Optional Height As Integer = 0,
                        Optional PromptAlign As HorizontalAlignment = HorizontalAlignment.Center,
                        Optional FontRTB As System.Drawing.Font = Nothing,
                        Optional PromptFont As System.Drawing.Font = Nothing,
                        Optional ColorTheme As enmColorTheme = enmColorTheme.Metalic,
                        Optional OnTop As Boolean = False
                        )
        ' Passes every setting to the shared f_810_Information instance before showing it. With
        ' Resume Next, a failing assignment is skipped and the rest still apply.
        On Error Resume Next
        With f_810_Information
            .CX = CX
            .CY = CY
            .TextType = TextType
            .Title = Title
            .Prompt = Prompt
            .TextOrFileName = TextOrFileName
            .TextFont = FontRTB
            .WidthForm = Width
            .HeightForm = Height
            .PromptFont = PromptFont
            .PromptAlign = PromptAlign
            .InfoColorTheme = ColorTheme
            .OnTop = OnTop
            .HoldTime = HoldTimeSec
            ' ShowDialog blocks until the dialog closes, so CloseForm runs only afterward.
            .ShowDialog(ParentForm)
        End With
        ms_GeneralFunctions.CloseForm(f_810_Information)
        On Error GoTo 0
    End Sub
    '
    ' Проверяем наличие файла на диске
    ' Кроме наличия проверяется длина файла, если она не равна нулю
    ' Применяется для определения факта закачки файла с бэкапом
    '***   17.03.15   ***    МОДУЛЬ    ***
    Friend Function FileExistsEx(
                        sFile As String, 'Полное имя проверяемого файла
                        Optional CheckTimeMS As Integer = 5000, 'Предельное время проверки в мс
                        Optional CheckIntervalMS As Integer = 500, 'Интервал проверки в мс
                        Optional FLenght As Long = 0 'Если не ноль проверяется также длина файла
                        ) As Boolean
        ' Polls for a file and returns True once it exists, or once it exists with exactly FLenght
        ' bytes when FLenght is non-zero.
        Dim pCount As Integer, ts As Integer
        '
        FileExistsEx = False
        ' With the defaults, 5000 \ 500 gives 10 checks over about 5 s. A CheckTimeMS below
        ' CheckIntervalMS gives 0 checks and returns False. A zero interval throws
        ' DivideByZeroException, since no error handler is active yet.
        pCount = CheckTimeMS \ CheckIntervalMS
        With My.Computer.FileSystem
            For ts = 1 To pCount
                ' The sleep comes before each check, so even an existing file costs one interval.
                System.Threading.Thread.Sleep(CheckIntervalMS)
                If .FileExists(sFile) Then
                    If FLenght = 0 Then
                        FileExistsEx = True : Exit Function
                    Else
                        If FLenght = .GetFileInfo(sFile).Length Then
                            FileExistsEx = True : Exit Function
                        Else
                            ' A file present with a different size is deleted and False is
                            ' returned at once, without waiting longer. Deletion errors are
                            ' ignored.
                            On Error Resume Next
                            .DeleteFile(sFile)
                            Exit Function
                        End If
                    End If
                End If
            Next
        End With
    End Function
    '
    '   Форматируем текст версии в новом способе записи - 3 байта четыре разделителя "."
    '
    '***    17.02.19    *  13.05.08 *  вовлечение в обработку полей Major, Minor и Rev
    '***    12.08.01    *  Форматируем текст версии в новом способе записи     ***
    Friend Function FormatVersion(ByRef OldVer As String,
                         Optional ByVal AddRelease As Boolean = False) As String
        Dim vS() As String, VerLen As Integer
        '
        FormatVersion = ""
        ' Empty input or any error returns "". OldVer is only read, never changed, despite being
        ' ByRef.
        On Error GoTo m_Err
        If OldVer.Length = 0 Then Exit Function
        vS = Split(OldVer, ".")
        VerLen = vS.Length
        If VerLen = 4 Then
            ' Only a four-part version is reshaped. A two-character first part is taken as a short
            ' year and gets "20" prefixed, and Val turns non-numeric parts into 0.
            If vS(0).Length = 2 Then
                vS(0) = "20" & vS(0)
            End If
            FormatVersion = vS(0) &
                            Format(Val(vS(1)), ".00") &
                            Format(Val(vS(2)), ".000") &
                            Format(Val(vS(3)), ".0000")
        Else
            ' Versions with any other number of parts are returned unchanged.
            FormatVersion = OldVer
        End If
m_Exit:
        Exit Function
m_Err:
        GoTo m_Exit
    End Function
#End Region

#Region "****  РАБОТА С ПОЧТОЙ (FTP)  **********************  v:18.3.2  ********"
    Friend Sub ValidateCerificate(sender As Object, e As Limilabs.FTP.Client.ServerCertificateValidateEventArgs)
        ' Handler for the FTP client's certificate check. Any SSL policy error, such as a name
        ' mismatch or an untrusted chain, rejects the certificate.
        If e.SslPolicyErrors = System.Net.Security.SslPolicyErrors.None Then
            e.IsValid = True
            Return
        End If

        e.IsValid = False
    End Sub
#End Region '****  РАБОТА С ПОЧТОЙ (FTP)  ******************************************************

#Region "****  ОБЩИЕ  *************************************  v:18.3.2  ********"
    '***    22.09.05   ***  16.09.22   ***   18.03.02   ***   МОДУЛЬ    ***
    Friend Function FileExists(FilePath As String) As Boolean
        ' Thin wrapper over the framework check with no extra conditions.
        FileExists = My.Computer.FileSystem.FileExists(FilePath)
    End Function
    ' Тестовая перекодировка win1251 в Utf-8
    '***    22.04.26   ***  16.09.20  ***  МОДУЛЬ  ***
    Friend Function CodingToUTF8(Str As String) As String
        On Error Resume Next
        ' Encodes to UTF-8 and decodes back, so a well-formed string returns with the same text.
        ' The True flag only affects the preamble, which GetBytes does not write.
        Dim encoding As New System.Text.UTF8Encoding(True)
        Dim bytes1251 = encoding.GetBytes(Str)
        Return encoding.GetString(bytes1251)
        On Error GoTo 0
    End Function
#End Region

End Module
