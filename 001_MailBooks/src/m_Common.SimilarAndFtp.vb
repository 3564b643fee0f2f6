Imports Limilabs.FTP.Client

Partial Module m_Common

    ''' <summary>
    ''' Scans the text one character at a time and returns True only when the loop ends. On any
    ''' rejection it shows a warning at PosX, PosY and returns False. A "+" is accepted only as the
    ''' whole text, at most one of ".", ",", "-" may appear and never first or last, and a leading
    ''' "0" is refused. "12.5" passes, "1.2.3" stops at the second sign, "05" fails. Empty text
    ''' skips the loop and passes.
    ''' </summary>
    Private Function CheckNumber(Text As String, PosX As Integer, PosY As Integer) As Boolean
        Dim Signs As Integer
        ' A runtime error jumps past the True assignment, so the result stays False.
        On Error GoTo L3
        Signs = 0
        Dim Ch As String = ""
        For I As Integer = 1 To Text.Length
            Ch = Mid(Text, I, 1)
            Select Case Ch
                Case "+"
                    If Text.Length > 1 Then
                        m_Messages.MsgEx("CheckNumber", m_Messages.enmMsgTypes.mWarning, PosX, PosY, "", enmColorTheme.Metalic)
                        Exit Function
                    End If
                Case ".", ",", "-"
                    If I = 1 OrElse I = Text.Length Then
                        m_Messages.MsgEx("CheckNumber", m_Messages.enmMsgTypes.mWarning, PosX, PosY, "", enmColorTheme.Metalic)
                        Exit Function
                    End If
                    Signs += 1
                    If Signs > 1 Then
                        m_Messages.MsgEx("CheckNumber", m_Messages.enmMsgTypes.mWarning, PosX, PosY, "", enmColorTheme.Metalic)
                        Exit Function
                    End If
                Case Else
                    If Ch = "0" AndAlso I = 1 Then
                        m_Messages.MsgEx("CheckNumber", m_Messages.enmMsgTypes.mWarning, PosX, PosY, "", enmColorTheme.Metalic)
                        Exit Function
                    End If
            End Select
        Next
        CheckNumber = True
L3:
    End Function

    Friend Function GetSimilarAuthors(ByRef DTA As DataTable, NewName As String, Optional FldName As String = "Name", Optional MaxDiffs As Short = 4) As DataTable
        Dim Diffs As Integer
        GetSimilarAuthors = DTA.Clone()
        On Error GoTo L0
        m_Messages.PlsEnable(Nothing, ms_GeneralFunctions.enmCenterTo.CenterToForm, True, ms_GeneralFunctions.enmColorThemes.Blue)
        Dim Rows() As DataRow
        Dim FirstChar As String
        Dim NameLength As Integer
        Dim NewRow As DataRow = Nothing
        NameLength = NewName.Length
        FirstChar = Left(NewName, 1).ToUpper()
        Diffs = 0
        Dim Row As DataRow
        ' The first letter is placed in a quoted filter literal, so any apostrophe in it is
        ' doubled. FldName is inserted as it stands.
        Rows = DTA.Select("SUBSTRING(" & FldName & ", 1, 1) = '" & FirstChar.Replace("'", "''") & "'", "")
        If Rows.Length <> 0 Then
            For Each Row In Rows
                ' A row is kept when its distance is at most MaxDiffs. It is copied whole and its
                ' distance is stored in the "Diffs" cell.
                Diffs = GetStringsDiff(NewName, CStr(Row(FldName)), MaxDiffs)
                If Diffs <= MaxDiffs Then
                    NewRow = GetSimilarAuthors.NewRow()
                    NewRow.ItemArray = Row.ItemArray
                    NewRow("Diffs") = CByte(Diffs)
                    GetSimilarAuthors.Rows.Add(NewRow)
                End If
            Next
        End If
L0:
        m_Messages.PlsDisable()
    End Function

    ''' <summary>
    ''' Works like GetSimilarAuthors, but the rows are narrowed to those whose Authors value equals
    ''' AuthorID. Each row's "Name" is then compared with NewBook.
    ''' </summary>
    Friend Function GetSimilarBooks(ByRef DTB As DataTable, NewBook As String, AuthorID As Integer, Optional Author As String = "", Optional MaxDiffs As Short = 5) As DataTable
        Dim Diffs As Integer
        GetSimilarBooks = DTB.Clone()
        On Error GoTo L0
        m_Messages.PlsEnable(Nothing, ms_GeneralFunctions.enmCenterTo.CenterToForm, True, ms_GeneralFunctions.enmColorThemes.Blue)
        Dim Rows() As DataRow
        Dim BookLength As Integer
        Dim NewRow As DataRow = Nothing
        BookLength = NewBook.Length
        Diffs = 0
        Rows = DTB.Select("Authors = " & AuthorID.ToString(), "")
        If Rows.Length <> 0 Then
            Dim Row As DataRow
            For Each Row In Rows
                Diffs = GetStringsDiff(NewBook, CStr(Row("Name")), MaxDiffs)
                If Diffs <= MaxDiffs Then
                    NewRow = GetSimilarBooks.NewRow()
                    NewRow.ItemArray = Row.ItemArray
                    NewRow("Diffs") = CByte(Diffs)
                    GetSimilarBooks.Rows.Add(NewRow)
                End If
            Next
        End If
L0:
        m_Messages.PlsDisable()
    End Function

    ''' <summary>
    ''' Gives a rough count of differing characters. A single extra or missing character is absorbed
    ''' by shifting Offset instead of being counted. The error value 999999999 stays only if
    ''' something throws, and it is above any MaxDiffs, so the callers drop that row.
    ''' </summary>
    Friend Function GetStringsDiff(Str1 As String, Str2 As String, Optional MaxDiffs As Short = 5) As Integer
        Dim Diffs, Offset, MaxLen, MinLen, Len1, Len2 As Integer
        GetStringsDiff = 999999999
        On Error GoTo L0
        Len1 = Str1.Length
        Len2 = Str2.Length
        MaxLen = Len1
        MinLen = Len2
        Diffs = 0
        Offset = 0
        Dim Ch1 As String = ""
        Dim Ch2 As String = ""
        ' The longer string is always walked as Str1. Positions past the end of Str2 give an empty
        ' Mid, so they count as differences.
        If Len2 > Len1 Then
            MaxLen = Len2
            MinLen = Len1
            Dim Tmp As String = Str1
            Str1 = Str2
            Str2 = Tmp
        End If
        For I As Integer = 1 To MaxLen
            Ch1 = Mid(Str1, I, 1)
            Ch2 = Mid(Str2, I + Offset, 1)
            ' For example, with "Anna" against "Ana", I=3 compares "n" with "a". The next
            ' character of Str2 is empty, but the previous one is "n", so Offset becomes -1 and
            ' nothing is counted. I=4 then compares "a" with "a", giving 0 differences.
            If Ch1 <> Ch2 Then
                If Mid(Str2, I + Offset + 1, 1) = Ch1 Then
                    Offset += 1
                ElseIf I + Offset > 1 AndAlso Mid(Str2, I + Offset - 1, 1) = Ch1 Then
                    Offset -= 1
                Else
                    Diffs += 1
                End If
            End If
            ' Stopping early returns a partial count that is already above MaxDiffs, which is
            ' enough for the callers.
            If Diffs > MaxDiffs Then Exit For
        Next
        GetStringsDiff = Diffs
L0:
    End Function

    ''' <summary>
    ''' Uses passive FTP on port 21 and returns the uploaded file's size in bytes as the server
    ''' reports it. It returns 0 when the file is not found afterwards or when any step fails,
    ''' including a size too large for CInt.
    ''' </summary>
    Friend Function UploadBook(LocalFile As String, RemoteFile As String) As Integer
        UploadBook = 0
        On Error GoTo L0
        Using FTP As New Ftp()
            With FTP
                .Mode = FtpMode.Passive
                .Connect(ServerIP, 21)
                .Login(MB_Books, FreePassFTP)
                .Upload(RemoteFile, LocalFile)
                Application.DoEvents()
                If .FileExists(RemoteFile) Then
                    UploadBook = CInt(.GetFileSize(RemoteFile))
                End If
            End With
        End Using
L0:
    End Function

    ''' <summary>
    ''' Returns the remote size in bytes even if the download itself fails later. Only FileExist,
    ''' which is set after Download returns, shows that a file was written. The size is shown in
    ''' millions of bytes to one decimal, so 2,345,678 becomes "2.3".
    ''' </summary>
    Friend Function DownloadBook(LocalFile As String, RemoteFile As String, BookName As String, ByRef FileExist As Boolean) As Integer
        DownloadBook = 0
        On Error GoTo L0
        FileExist = False
        Using FTP As New Ftp()
            Dim SizeText As String
            With FTP
                .Mode = FtpMode.Passive
                .Connect(ServerIP, 21)
                .Login(MB_Books, FreePassFTP)
                If .FileExists(RemoteFile) Then
                    DownloadBook = CInt(.GetFileSize(RemoteFile))
                    SizeText = Format(Math.Round(DownloadBook / 1000000.0, 1), "0.0")
                    m_Messages.Please(False, "", Nothing, ms_GeneralFunctions.enmCenterTo.CenterToForm, 0.0F, ms_GeneralFunctions.enmColorThemes.Blue, True, True, 5, False, 35, False, False, "", 9.75F, FontStyle.Bold)
                    m_Messages.Please(True, "" & BookName & " (" & SizeText & " MB)", My.Forms.f_000_Main.FCX, My.Forms.f_000_Main.FCY, 0.0F, ms_GeneralFunctions.enmColorThemes.Blue, True, True, 5, False, 35, False, False, "", 9.75F, FontStyle.Bold)
                    .Download(RemoteFile, LocalFile)
                    Application.DoEvents()
                    FileExist = True
                End If
            End With
        End Using
L0:
    End Function

    ''' <summary>
    ''' Connects over SSL with its own login and a certificate callback. It returns True when the
    ''' file was absent to begin with or is gone after deletion, and False on any error or when the
    ''' file remains.
    ''' </summary>
    Friend Function DeleteBook(RemoteFile As String) As Boolean
        DeleteBook = False
        On Error GoTo L0
        Using FTP As New Ftp()
            AddHandler FTP.ServerCertificateValidate, AddressOf ValidateCerificate
            With FTP
                .Mode = FtpMode.Passive
                .ConnectSSL(ServerIP)
                .Login(MB_Delete, DelPass)
                If .FileExists(RemoteFile) Then
                    .DeleteFile(RemoteFile)
                    Application.DoEvents()
                    If Not .FileExists(RemoteFile) Then
                        DeleteBook = True
                    End If
                Else
                    DeleteBook = True
                End If
            End With
        End Using
L0:
    End Function

    Friend Enum eChkNames As Byte
        None = 0
        Author = 1
        Book = 2
        Seria = 3
    End Enum

    ''' <summary>
    ''' Error is 0, so a variable of this type that was never assigned reads as Error.
    ''' </summary>
    Friend Enum eExists As Byte
        [Error] = 0
        None = 1
        ExistsParity = 2
        ExistsExact = 3
    End Enum

    ''' <summary>
    ''' The values 1, 2 and 4 are separate bits, so a combination can be tested with And.
    ''' </summary>
    Friend Enum eModes As Byte
        Add = 1
        Edit = 2
        Copy = 4
    End Enum

    Friend Enum eUserType As Byte
        User = 0
        Moderator = 5
        Administrator = 101
        Developer = 111
    End Enum

    ''' <summary>
    ''' The numbering starts at 1, so a zero value matches no column type.
    ''' </summary>
    Friend Enum e_ColTypes As Byte
        Byte_ = 1
        Short_ = 2
        Integer_ = 3
        Long_ = 4
        String_ = 5
        Decimal_ = 6
        Single_ = 7
        Double_ = 8
        Boolean_ = 9
        DateTime_ = 10
        GUID_ = 11
        Object_ = 12
    End Enum

    Friend Enum e_TxtType As Byte
        RTF = 0
        TXT = 1
        FILE = 2
    End Enum

End Module
