' Helpers shared through the m_Common module: storing the user's settings, appending log rows to a
' DataSet saved as XML, normalizing author and book names, and checking names and books against
' the database before they are used. RepairName feeds AuthorExists, which normalizes an author
' name before querying. The database helpers go through OpenTable and CloseTable and reuse DT and
' sTmp, which are not declared in these methods, so each call overwrites the previous query text
' and table. Errors are mostly absorbed by On Error handlers and turned into default return values
' rather than raised.
Option Compare Binary
Option Explicit On

Partial Module m_Common


    ''' <summary>
    ''' Writes five values through SaveSetting: UserID as plain text; the name, password and mail
    ''' each passed through ms_Crypto.EnCryptor with CryptoKey; and a constant "1" under the
    ''' auto-login key. There is no error handler, so a failing write reaches the caller.
    ''' </summary>
    Friend Sub SaveRegData()
        SaveSetting(Cnst.RegAppId, Cnst.RegSectionId, Cnst.RegKeyId, UserID.ToString)
        SaveSetting(Cnst.RegAppUser, Cnst.RegSectionUser, Cnst.RegKeyUser, ms_Crypto.EnCryptor(UserName, CryptoKey))
        SaveSetting(Cnst.RegAppPass, Cnst.RegSectionPass, Cnst.RegKeyPass, ms_Crypto.EnCryptor(UserPass, CryptoKey))
        SaveSetting(Cnst.RegAppMail, Cnst.RegSectionMail, Cnst.RegKeyMail, ms_Crypto.EnCryptor(UserMail, CryptoKey))
        SaveSetting(Cnst.RegAppAutoLogin, Cnst.RegSectionAutoLogin, Cnst.RegKeyAutoLogin, "1")

    End Sub
    ''' <summary>
    ''' Pointer picks the log table by value 1, 2 or 3; any other value returns without writing
    ''' anything. The DateAndTime value goes into the LogColLogin column, and File defaults to an
    ''' empty string.
    ''' </summary>
    Friend Sub SaveLog(ByVal Pointer As Byte, ByRef DateAndTime As String, ByVal UsrName As String, ByVal BookName As String, ByVal Author As String, ByVal Part As String, ByVal Fmt As String, Optional ByVal File As String = "")
        ' Any failure, from a missing table to an unwritable LogFile, jumps to L0 and is dropped
        ' silently. The row can then be in DS without having been written to disk.
        On Error GoTo L0
        Dim sTbl As String = ""
        Dim R As DataRow
        Select Case Pointer
            Case 1 : sTbl = Cnst.LogTableOpening
            Case 2 : sTbl = Cnst.LogTableErrors
            Case 3 : sTbl = Cnst.LogTableUncoveredChars
            Case Else
                Exit Sub
        End Select
        R = DS.Tables(sTbl).NewRow
        R(Cnst.LogColLogin) = DateAndTime
        R(Cnst.LogColUser) = UsrName
        R(Cnst.LogColBook) = BookName
        R(Cnst.LogColPart) = Part
        R(Cnst.LogColFormat) = Fmt
        R(Cnst.LogColAuthor) = Author
        R(Cnst.LogColFile) = File
        DS.Tables(sTbl).Rows.Add(R)
        ' The whole DataSet, schema included, is rewritten to LogFile on every call, so the file
        ' mirrors DS in memory and each write costs more as the log grows.
        DS.WriteXml(LogFile, XmlWriteMode.WriteSchema)
L0:
    End Sub
    ''' <summary>
    ''' Returns a normalized copy of Name: variant characters are mapped through the replacement
    ''' table, then spacing around punctuation is adjusted. Nothing or empty input gives "".
    ''' CheckWhat selects the Author or Book replacement rules, and the special-name shortcut
    ''' applies to both.
    ''' </summary>
    Friend Function RepairName(ByVal Name As String, Optional ByVal CheckWhat As eChkNames = eChkNames.None) As String
        Dim sD As String    'Επιστρεφόμενο όνομα
        Dim ix, iMc, iL As Integer
        ' Resume Next means a failing Replace or loop step is skipped, and processing goes on with
        ' the string as it stood.
        On Error Resume Next

        If Name Is Nothing OrElse Name = "" Then Return ""
        If CheckWhat = eChkNames.Author OrElse CheckWhat = eChkNames.Book Then
            If Name = Cnst.RepNameSpecial Then Return Cnst.RepNameSpecialResult
        End If

        sD = Name
        Dim sL As String = ""
        ix = 0
        iMc = 0
        ' iL starts as the trimmed length of the input, taken before any replacement, and grows by
        ' one for each inserted space. The spacing loops below only act on marks found before position iL.
        iL = Name.Trim.Length

        ' Replacement order matters: variant marks are unified first, so the spacing loops below
        ' only have to search for a single form of each. Replace compares binary here, so each
        ' match is case-sensitive.
        sD = Replace(sD, Cnst.RepSpace1, " ")
        sD = Replace(sD, Cnst.RepSpace2, " ")
        If CheckWhat = eChkNames.Author Then
            sD = Replace(sD, Cnst.RepAutDash1, "-")
            sD = Replace(sD, Cnst.RepAutDash2, "-")
            sD = Replace(sD, Cnst.RepAutDash3, "-")
            sD = Replace(sD, ";", ",")
            sD = Replace(sD, Cnst.RepAutFrom, Cnst.RepAutTo)
        Else
            sD = Replace(sD, Cnst.RepBookFrom, Cnst.RepBookTo)
        End If
        sD = Replace(sD, Cnst.RepFrom01, Cnst.RepTo01)
        sD = Replace(sD, Cnst.RepFrom02, Cnst.RepTo02)
        sD = Replace(sD, Cnst.RepFrom03, Cnst.RepTo03)
        sD = Replace(sD, Cnst.RepDot1, ".")
        sD = Replace(sD, Cnst.RepFrom04, Cnst.RepTo04)
        sD = Replace(sD, Cnst.RepFrom05, Cnst.RepTo05)
        sD = Replace(sD, Cnst.RepDot2, ".")
        sD = Replace(sD, Cnst.RepDot3, ".")
        sD = Replace(sD, Cnst.RepComma1, ",")
        sD = Replace(sD, Cnst.RepComma2, ",")
        sD = Replace(sD, Cnst.RepExclam, "!")
        sD = Replace(sD, Cnst.RepFrom06, Cnst.RepTo06)
        sD = Replace(sD, "`", "'")
        sD = Replace(sD, Cnst.RepApostrophe, "'")
        sD = Replace(sD, Cnst.RepFrom07, Cnst.RepTo07)
        sD = Replace(sD, Cnst.RepFrom08, Cnst.RepTo08)
        ' Chr maps 131, 147 and 148 through the system's ANSI code page, and the binary comparison
        ' matches only that exact character.
        sD = Replace(sD, Chr(131), Cnst.RepTo131, , , CompareMethod.Binary)
        sD = Replace(sD, Chr(147), Cnst.RepTo147, , , CompareMethod.Binary)
        sD = Replace(sD, Chr(148), Cnst.RepTo148, , , CompareMethod.Binary)
        sD = Replace(sD, Cnst.RepFrom09, Cnst.RepTo09)
        sD = Replace(sD, Cnst.RepFrom10, Cnst.RepTo10)
        sD = Replace(sD, Cnst.RepCloseParen1, ")")
        sD = Replace(sD, Cnst.RepCloseParen2, ")")
        sD = Replace(sD, Cnst.RepOpenParen1, "(")
        sD = Replace(sD, Cnst.RepOpenParen2, "(")
        sD = Replace(sD, Cnst.RepCloseBracket1, "]")
        sD = Replace(sD, Cnst.RepCloseBracket2, "]")
        sD = Replace(sD, Cnst.RepOpenBracket1, "[")
        sD = Replace(sD, Cnst.RepOpenBracket2, "[")
        sD = Replace(sD, Cnst.RepFrom11, Cnst.RepTo11)
        sD = Replace(sD, Cnst.RepFrom12, Cnst.RepTo12)
        sD = Replace(sD, Cnst.RepFrom13, Cnst.RepTo13)
        sD = Replace(sD, Cnst.RepFrom14, Cnst.RepTo14)
        sD = Replace(sD, Cnst.RepFrom15, Cnst.RepTo15)

        sD = Replace(sD, Cnst.RepFrom16, Cnst.RepTo16)
        sD = Replace(sD, Cnst.RepFrom17, Cnst.RepTo17)
        sD = Replace(sD, Cnst.RepFrom18, Cnst.RepTo18)
        sD = Replace(sD, Cnst.RepFrom19, Cnst.RepTo19)
        sD = Replace(sD, Cnst.RepFrom20, Cnst.RepTo20)
        sD = Replace(sD, Cnst.RepFrom21, Cnst.RepTo21)
        sD = Replace(sD, Cnst.RepFrom22, Cnst.RepTo22)
        sD = Replace(sD, Cnst.RepFrom23, Cnst.RepTo23)
        sD = Replace(sD, Cnst.RepFrom24, Cnst.RepTo24)
        sD = Replace(sD, Cnst.RepFrom25, Cnst.RepTo25)
        sD = Replace(sD, Cnst.RepFrom26, Cnst.RepTo26)
        sD = Replace(sD, Cnst.RepFrom27, Cnst.RepTo27)

        ' Each "." before iL gets a space after it. The string is rejoined from Lefts(sD, ix), a
        ' space and Mid(sD, ix + 1). iL grows by one so the limit tracks the shifted text, and ix
        ' += 2 resumes the search past the mark and the inserted space. Example: "Smith J." has a
        ' trimmed length of 8. If the replacements kept that length, its final "." sits at 8, is
        ' not below iL, and gets no trailing space.
        ix = 1
        Do
            ix = InStr(ix, sD, ".")
            If ix = 0 Then Exit Do
            If ix < iL Then
                sD = Lefts(sD, ix) & " " & Mid(sD, ix + 1)
                iL += 1
            Else
                Exit Do
            End If
            ix += 2
        Loop

        ' The same pass runs for SpaceAfterMark and then for commas. Each works on the output of
        ' the previous pass and against the iL already increased there.
        ix = 1
        Do
            ix = InStr(ix, sD, Cnst.SpaceAfterMark)
            If ix = 0 Then Exit Do
            If ix < iL Then
                sD = Lefts(sD, ix) & " " & Mid(sD, ix + 1)
                iL += 1
            Else
                Exit Do
            End If
            ix += 2
        Loop
        ix = 1
        Do
            ix = InStr(ix, sD, ",")
            If ix = 0 Then Exit Do
            If ix < iL Then
                sD = Lefts(sD, ix) & " " & Mid(sD, ix + 1)
                iL += 1
            Else
                Exit Do
            End If
            ix += 2
        Loop

        ' For "-" the spaces around the mark are handled rather than added. A preceding space
        ' triggers a rebuild and moves ix back one, so the check for a following space and the ix
        ' += 2 step count from the new position. A following space is cut by joining Lefts(sD, ix)
        ' with Mid(sD, ix + 2). iL does not change in this pass.
        ix = 1
        Do
            ix = InStr(ix, sD, "-")
            If ix = 0 Then Exit Do
            If ix < iL Then
                If Mid(sD, ix - 1, 1) = " " Then
                    sD = Lefts(sD, ix - 1) & "-" & Mid(sD, ix + 1)
                    ix -= 1
                End If
                If Mid(sD, ix + 1, 1) = " " Then
                    sD = Lefts(sD, ix) & Mid(sD, ix + 2)
                End If
            Else
                Exit Do
            End If
            ix += 2
        Loop
        ' JoinMark follows the same steps as the dash, but writes Cnst.JoinMarkReplace in the
        ' rebuild.
        ix = 1
        Do
            ix = InStr(ix, sD, Cnst.JoinMark)
            If ix = 0 Then Exit Do
            If ix < iL Then
                If Mid(sD, ix - 1, 1) = " " Then
                    sD = Lefts(sD, ix - 1) & Cnst.JoinMarkReplace & Mid(sD, ix + 1)
                    ix -= 1
                End If
                If Mid(sD, ix + 1, 1) = " " Then
                    sD = Lefts(sD, ix) & Mid(sD, ix + 2)
                End If
            Else
                Exit Do
            End If
            ix += 2
        Loop

        ' Each "(" before iL is rebuilt around Cnst.OpenParenReplace, except one in the first
        ' position, which is left as it is. The ")" pass below has no such guard.
        ix = 1
        Do
            ix = InStr(ix, sD, "(")
            If ix = 0 Then Exit Do
            If ix < iL Then
                If ix > 1 Then
                    sD = Lefts(sD, ix - 1) & Cnst.OpenParenReplace & Mid(sD, ix + 1)
                End If
            Else
                Exit Do
            End If
            ix += 2
        Loop

        ix = 1
        Do
            ix = InStr(ix, sD, ")")
            If ix = 0 Then Exit Do
            If ix < iL Then
                sD = Lefts(sD, ix - 1) & Cnst.CloseParenReplace & Mid(sD, ix + 1)
            Else
                Exit Do
            End If
            ix += 2
        Loop

        On Error GoTo 0
        RepairName = sD
    End Function


    ''' <summary>
    ''' Looks up an author in four steps and stops at the first that returns rows: exact name,
    ''' character, individual, then a LIKE pattern search. On success it overwrites AuthorName and
    ''' AutID with the stored values and returns True. With no match, a declined prompt, a cancelled
    ''' selection or an error, it returns False.
    ''' </summary>
    Friend Function AuthorExists(ByRef AuthorName As String, ByRef AutID As String, ByVal CX As Integer, ByVal CY As Integer, Optional ByRef ParentForm As RForm = Nothing) As Boolean
        Dim D As String
        Dim A As String
        Dim bRet As Boolean = False

        On Error GoTo Fin
        D = RepairName(AuthorName, eChkNames.Author)
        ' The name is normalized and converted by CyrToLat, and its single quotes are doubled so
        ' it can sit inside the quoted SQL literals below.
        A = CyrToLat(D, True, 0, 0)
        A = Replace(A, "'", "''")
        AutID = CStr(0)
        sTmp = Cnst.SqlAuthorByName & A & "'"
        If OpenTable(DT, sTmp, e_ShowMsg.No, CX, CY, Nothing) AndAlso DT.Rows.Count > 0 Then
            AuthorName = CStr(DT.Rows(0)(Cnst.AutColName))
            AutID = CStr(DT.Rows(0)(Cnst.AutColId))
            bRet = True
            GoTo Fin
        End If
        sTmp = Cnst.SqlAuthorByCharacter & A & "'"
        If OpenTable(DT, sTmp, e_ShowMsg.No, CX, CY, Nothing) AndAlso DT.Rows.Count > 0 Then
            AuthorName = CStr(DT.Rows(0)(Cnst.AutColCharacter))
            AutID = CStr(DT.Rows(0)(Cnst.AutColCharacterId))
            bRet = True
            GoTo Fin
        End If
        sTmp = Cnst.SqlAuthorByIndividual & A & "'"
        If OpenTable(DT, sTmp, e_ShowMsg.No, CX, CY, Nothing) AndAlso DT.Rows.Count > 0 Then
            AuthorName = CStr(DT.Rows(0)(Cnst.AutColIndividual))
            AutID = CStr(DT.Rows(0)(Cnst.AutColIndividualId))
            bRet = True
            GoTo Fin
        End If
        ' The pattern query inserts A three times. A single match is offered in a yes/no prompt.
        ' Several matches go to SelectAuthor, whose result is read as item 1 for the name and item
        ' 2 for the id; the id passes through Val, so a non-numeric id becomes "0".
        sTmp = Cnst.SqlAuthorLike1 & A & Cnst.SqlAuthorLike2 & A & Cnst.SqlAuthorLike3 & A & Cnst.SqlAuthorLike4
        If OpenTable(DT, sTmp, e_ShowMsg.No, CX, CY, Nothing) AndAlso DT.Rows.Count > 0 Then
            With DT.Rows
                Select Case .Count
                    Case 1
                        sTmp = Cnst.MsgAuthorFound1 & .Item(0)(Cnst.AutColFoundName) &
                                               Cnst.MsgAuthorFound2 &
                                               Cnst.MsgAuthorFound3 & Cnst.MsgAuthorFound4
                        If MsgEx(sTmp, enmMsgTypes.mQuestion, CX, CY, "", enmColorTheme.Metalic) <> enmMsgResult.mYes Then GoTo Fin

                        AuthorName = CStr(.Item(0)(Cnst.AutColSelName))
                        AutID = CStr(.Item(0)(Cnst.AutColSelId))
                        bRet = True
                        GoTo Fin
                    Case Else
                        Dim IDA As Object
                        IDA = SelectAuthor(DT, CX, CY, Cnst.SelectAuthorTitle, ParentForm)
                        If IDA Is Nothing Then GoTo Fin
                        AuthorName = IDA(1)
                        AutID = CStr(Val(IDA(2)))
                        bRet = True
                        GoTo Fin
                End Select
            End With
        End If

' Every path, error ones included, ends at Fin, which closes DT before the result is set.
Fin:    CloseTable(DT)
        AuthorExists = bRet
    End Function


    ''' <summary>
    ''' Returns True when the user already has this book in this format, and also when the query
    ''' fails. The failure message is shown even with ShowMsg False, because that branch does not
    ''' check the flag. T lets the check run inside a caller's transaction.
    ''' </summary>
    Friend Function BookExistInDetailList(ByVal BookID As Integer, ByVal Fmt As String, Optional ByVal ShowMsg As Boolean = True, Optional ByVal CX As Integer = 0, Optional ByVal CY As Integer = 0, Optional ByRef T As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim B As Boolean = False
        On Error Resume Next
        ' Fmt has its quotes doubled; BookID and UserID are numbers converted to text.
        sTmp = Cnst.SqlDetailByUser & UserID.ToString & Cnst.SqlDetailBook & BookID.ToString & Cnst.SqlDetailFormat & Replace(Fmt, "'", "''") & "'"
        If Not OpenTable(DT, sTmp, CType(IIf(ShowMsg, e_ShowMsg.Yes, e_ShowMsg.No), e_ShowMsg), CX, CY, T) Then
            MsgEx(Cnst.MsgDetailError, enmMsgTypes.mStop, CX, CY, "", enmColorTheme.Metalic)
            B = True
        ElseIf DT.Rows.Count > 0 Then
            B = True
            If ShowMsg Then
                MsgEx(Cnst.MsgDetailExists, enmMsgTypes.mWarning, CX, CY, "", enmColorTheme.Metalic)
            End If
        End If
        CloseTable(DT)
        BookExistInDetailList = B
    End Function

    ''' <summary>
    ''' Returns Error when the query fails or raises an error. It returns None when no restriction
    ''' row exists or the current user is listed in it, and ExistsExact when the row has a positive
    ''' BooColDisID. ShowMsg only controls the message.
    ''' </summary>
    Friend Function BookIsNotAllowInMainList(ByVal BookID As Integer, ByRef Book As String, ByVal Title As String, Optional ByVal ShowMsg As Boolean = True, Optional ByVal CX As Integer = 0, Optional ByVal CY As Integer = 0, Optional ByRef T As SqlClient.SqlTransaction = Nothing) As eExists
        Dim R As eExists = eExists.Error
        Dim DTb As DataTable = Nothing
        Dim Bok As String
        Dim Usr As String
        On Error GoTo L0
        sTmp = Cnst.SqlBookDisallow & BookID.ToString
        If Not OpenTable(DTb, sTmp, e_ShowMsg.Yes, CX, CY, T) Then
        ElseIf DTb.Rows.Count = 0 Then
            R = eExists.None
        Else
            With DTb.Rows(0)
                ' Wrapping both sides in commas matches whole ids only. A list "3,12,45" becomes
                ' ",3,12,45,", which contains ",12," but not ",2,".
                Bok = CStr("," & .Item(Cnst.BooColDisUsers) & ",")
                Usr = CStr("," & UserID.ToString & ",")
                If InStr(Bok, Usr) > 0 Then
                    R = eExists.None
                Else
                    R = eExists.None
                    If CObj(.Item(Cnst.BooColDisID)) > 0 Then
                        If ShowMsg Then
                            sTmp = Cnst.MsgDisallow1 & Book & Cnst.MsgDisallow2
                            ' CallByName reads the member named by Cnst.BooDisTypeMember from the
                            ' type field at run time. When that value is 8, the message includes
                            ' the formatted date.
                            If CallByName(.Item(Cnst.BooColDisType), Cnst.BooDisTypeMember, CallType.Get) = 8 Then
                                sTmp &= Cnst.MsgDisallowDate1 & FormatDate(CStr(.Item(Cnst.BooColDisDate)), enmReturnTypes.ReverseType, enmDateFormat.NoFormat, False) & Cnst.MsgDisallowDate2
                            Else
                                sTmp &= "."
                            End If
                            sTmp &= Cnst.MsgDisallowEnd
                            MsgEx(sTmp, enmMsgTypes.mStop, CX, CY, Title, enmColorTheme.Metalic)
                        End If
                        R = eExists.ExistsExact
                    End If
                End If
            End With
        End If

' Reached on success or on error: DTb is closed, and R keeps whatever value it held at that point.
L0:
        CloseTable(DTb)
        BookIsNotAllowInMainList = R
    End Function

    ''' <summary>
    ''' Builds a file name from text of the form "book ~ format", keeping only the part before the
    ''' first "|" on each side; text without "~" gives "". Example: "Odes | x ~ PDF | y" becomes
    ''' "Odes" plus Cnst.FileNameSeparator plus "PDF", which then goes through the character mapping
    ''' below.
    ''' </summary>
    Friend Function FormatToFileName(ByVal Text As String) As String
        On Error Resume Next
        Text = Text.Trim
        Dim iPos As Integer
        iPos = InStr(Text, "~")
        If iPos = 0 Then Return ""
        Dim sBookName As String = Left(Text, iPos - 1).Trim
        Dim sFormat As String = Mid(Text, iPos + 1).Trim
        Dim T() As String
        T = Split(sBookName, "|")
        If T.Length = 0 Then Return ""
        sBookName = T(0).Trim
        T = Split(sFormat, "|")
        If T.Length = 0 Then Return ""
        sFormat = T(0).Trim

        Text = sBookName & Cnst.FileNameSeparator & sFormat
        Dim sT As String = ""
        Dim sL As String = ""
        Dim lLen As Integer
        lLen = Text.Length
        ' Each character is mapped on its own: the listed characters that Windows rejects in file
        ' names become spaces, "*" becomes "#", and FileSwapChar becomes FileSwapReplace. The
        ' first matching Case wins.
        For iPos = 1 To lLen
            sT = Mid(Text, iPos, 1)
            Select Case sT
                Case Cnst.FileBadChar1, "/", ":", Cnst.FileBadChar2, "<", ">", "|"
                    sT = " "
                Case "*" : sT = "#"
                Case Cnst.FileSwapChar : sT = Cnst.FileSwapReplace
            End Select
            sL &= sT
        Next
        ' Names longer than 200 characters are cut to 200 and get FileNameEllipsis appended, so
        ' the result can exceed 200 by the length of that suffix.
        If sL.Length > 200 Then sL = Left(sL, 200) & Cnst.FileNameEllipsis
        Return sL
    End Function


End Module
