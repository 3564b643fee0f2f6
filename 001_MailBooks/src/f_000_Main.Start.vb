Imports System.IO
Imports System.Threading
Imports Limilabs.FTP.Client

Partial Public Class f_000_Main
    Inherits RForm

    ''' <summary>
    ''' Declared here but not used by either method shown.
    ''' </summary>
    Private Line3D1 As Line3D
    ''' <summary>
    ''' Built in Load with thirteen columns keyed on the book code; Load fills no rows.
    ''' </summary>
    Private DTBooks As DataTable
    ''' <summary>
    ''' Built in Load with a code and a description column.
    ''' </summary>
    Private DT_BooksListStageName As DataTable
    ''' <summary>
    ''' Built in Load like the stage table, with a longer description column.
    ''' </summary>
    Private DT_BooksListSubTypeName As DataTable
    ''' <summary>
    ''' Set in Load from the product version and the user name, and used as the window caption.
    ''' </summary>
    Private FormTitle As String
    ''' <summary>
    ''' Decrypted from a registry setting with CryptoKey; when it is not empty, it is the argument
    ''' passed to the second program Load starts.
    ''' </summary>
    Private ExePassword As String
    ''' <summary>
    ''' Set from StartPath and AppFileMP, and left empty when that file is missing.
    ''' </summary>
    Private AppPathMP As String
    ''' <summary>
    ''' Built from StartPath and the file name read from the FTP settings; it must resolve inside
    ''' StartPath before it is started.
    ''' </summary>
    Private AppPathDor As String
    ''' <summary>
    ''' The four right flags all become True when UserID is below 4; otherwise each is set by its
    ''' own GetAccess code, and any one of them makes the user a Moderator.
    ''' </summary>
    Private EditBooksRight1 As Boolean
    Private EditBooksRight2 As Boolean
    Private DelBooksRight1 As Boolean
    Private DelBooksRight2 As Boolean
    ''' <summary>
    ''' Set True in Shown only after the timers have started.
    ''' </summary>
    Private FirstOpening As Boolean

    ''' <summary>
    ''' Prepares the main form before it appears. It sets the culture and start path, then checks
    ''' screen DPI, server ping and Windows version, and logs the user in and sets their rights. It
    ''' then reads the FTP settings file and applies the user and version checks, starts the
    ''' companion programs and prepares the local log. Last it restores the window, records the
    ''' start in ActionsLogMB and builds the empty list tables. Any failed check or runtime error
    ''' ends at Out, which closes the form.
    ''' </summary>
    Private Sub f_000_Main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Early exits and runtime errors both end at Out; only a real error shows a message there,
        ' and both close the form.
        On Error GoTo Out
        UncPath = My.Application.Info.DirectoryPath
        ' Set before the FTP client below is created.
        Limilabs.FTP.Licensing.LicenseHelper.UseMachineKeyStore(True)
        VSBWidth = SystemInformation.VerticalScrollBarWidth
        ' The current pattern and culture are saved before the thread switches to el-GR with a
        ' day-first short date, so later date text in this thread reads as dd/MM/yyyy.
        ShortDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("el-GR")
        System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        If Debugger.IsAttached Then StartPath = "C:\SolteDor\_Apps_Net_Old\Mail Books\"
        ' StartPath always ends with a backslash, so BooksDir, LogFile, ResPath and the program
        ' paths are formed by plain appending.
        If Not Debugger.IsAttached Then StartPath = Application.StartupPath & "\"
        BooksDir = StartPath & "Books"
        LogFile = StartPath & "Diary.xml"
        Dim VersionDB As String
        Dim VersionEXE As String
        Dim LastVersionEXE As String
        Dim LastVerDate As String
        Dim AppFile As String
        Dim LastVerNotes As String
        Dim LastVerLinkEXE As String
        Dim FTPServerMSG As String
        Dim AllowedUsersID As String
        Dim ForbiddenUsersID As String
        Dim AdminsIDs As String
        Dim MinVerEXE As Byte
        Dim dpi As Integer
        Dim LastVerNo As String
        Dim UF As String
        Dim IDs As String
        Dim ResPath As String

        Dim grfx As Graphics = Me.CreateGraphics()
        ' DpiX is a Single; assigning it to the Integer rounds it. A screen at 125% scaling
        ' reports 120 and gets the question.
        dpi = grfx.DpiX
        If dpi > 96 Then
            If MsgEx("Η Οθόνη σου είναι ρυθμισμένη στα " + dpi.ToString + " Dpis. " + _
                     IIf(dpi = 120, "Στις ρυθμίσεις της Οθόνης",
                                    "Στις ρυθμίσεις της Οθόνης") _
                + " ο Υπολογισμός του Μεγέθους των Γραμμάτων-ΨΦΙ-ουλ" _
                + "......................................................" _
                + " σε θέση ΜΕΓΙΣΤΗ (125 Dpis)......................" _
                + "  αναγκαστικά και προτείνεται το ΨΦΙ της Οθόνης," _
                + "....................................................." _
                + "Πριν αρχίσει να εφαρμόζεται το Πρόγραμμα,........" _
                + "ο Πολυετής και Οικογενειακός Ημερολόγιος " _
                + "......θα πρέπει πρώτα να αλλάξεις το ΨΦΙ της Οθόνης," _
                + "Συνεχίζεις ......;",
                       enmMsgTypes.mQuestion, 0, 0, "", enmColorTheme.Metalic) = _
                                               enmMsgResult.mNo Then grfx.Dispose() : GoTo Out
        End If
        ' Disposed on both paths: before the jump when the answer is No, and here otherwise.
        grfx.Dispose()

        ' Waits up to 1000 ms for a reply; no reply closes the form before the database is
        ' touched.
        If Not My.Computer.Network.Ping(ServerIP, 1000) Then
            MsgEx("Ο Server Δεν Απαντάει στο Ping   ", _
                   enmMsgTypes.mStop, FCX, FCY, "--2--  ", enmColorTheme.Metalic)
            GoTo Out
        End If
        ' Version 5.1 is Windows XP, so anything older closes the form.
        If Environment.OSVersion.Version < New Version(5, 1) Then
            MsgEx("Αυτό το Πρόγραμμα λειτουργεί" & _
                  " μόνο από Windows XP και μετά............   ", _
                  enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo Out
        End If

        ' Out calls PlsDisable, so this indicator is removed on every early exit.
        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)
        If Not OpenDataBase(FCX, FCY) Then GoTo Out
        '=====================================================================
        If Not LogUser() Then GoTo Out
        ' The user's ID is appended to the command text, and the rows fill DT_UserRights.
        sTmp = "DT_UserRought " & UserID.ToString
        If Not OpenTable(DT_UserRights, sTmp, 1, FCX, FCY, Nothing) Then GoTo Out
        '----------------------------------------------------------------------
        SetPrimaryKeyAndSort _
            (DT_UserRights, "pk999999999999", "")
        '------------------------------
        If UserID < 4 Then
            ' The first three IDs skip the GetAccess checks and get both edit and delete rights
            ' and menus.
            Sep3.Visible = True
            mnuEditBook.Visible = True
            mnuDelBook.Visible = True
            EditBooksRight1 = True
            DelBooksRight1 = True
            EditBooksRight2 = True
            DelBooksRight2 = True
            ' IDs 1 and 3 are Developers and also see the two report menus; any other ID below 4
            ' is an Administrator.
            If UserID = 1 OrElse UserID = 3 Then
                UserType = eUserType.Developer
                mnuRepAuthors.Visible = True
                mnuRepBooks.Visible = True
            Else
                UserType = eUserType.Administrator
            End If
        Else
            ' Everyone else starts as User; each granted access code turns on one right and shows
            ' its menu.
            UserType = eUserType.User
            If GetAccess(203030000) Then
                EditBooksRight1 = True
                mnuEditBook.Visible = True
            End If
            If GetAccess(205030000) Then
                EditBooksRight2 = True
                mnuEditBook.Visible = True
            End If
            If GetAccess(203050000) Then
                DelBooksRight1 = True
                mnuDelBook.Visible = True
            End If
            If GetAccess(205050000) Then
                DelBooksRight2 = True
                mnuDelBook.Visible = True
            End If
            ' With none of the four rights, the jump leaves UserType as User.
            If Not EditBooksRight1 AndAlso
               Not DelBooksRight1 AndAlso
               Not EditBooksRight2 AndAlso
               Not DelBooksRight2 Then GoTo NoModerator
            UserType = eUserType.Moderator
        End If
NoModerator:

        ' Shown reads this same value and shows its one-time message only when it is "1".
        SaveSetting(gsAppName, gsDesktopRegSec, "01", "0")
        ' Default until the user data row replaces it; the button text chosen below depends on it.
        btnHideBooks.Tag = CByte(0)
        CM.Renderer = New ToolStripProfessionalRenderer(New ms_XP_Silver_ColorTable.XP_Silver_ColorTable())
        '--------------------------------------------------------------------------------
        If UserType < 111 Then
            ' Only for UserType below 111. It compares StartPath from its second character on,
            ' upper-cased, with a fixed folder, and closes the form on any difference.
            If Mid(StartPath, 2).ToUpper.Trim <> "\SOLTEDOR\MAILBOOKS\" Then
                sTmp = "Το Πρόγραμμα δεν είναι ρυθμισμένο να τρέχει στο Φάκελο "
                MsgEx(sTmp, enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
                GoTo Out
            End If
        End If
        '--------------------------------------------------------------------------------
        PartCompName = ms_GeneralFunctions.Lefts(My.Computer.Name & " ", 4) & "_"

        ' Holds the downloaded settings file as text. PartCompName, set just above, is the first
        ' four characters of the computer name, space-padded, plus an underscore; sending books
        ' uses it as the prefix of each upload checksum.
        Dim FileInfo As String

        ' Cleared before the FTP read, which is the only place that fills them.
        LastVersionEXE = ""
        VersionEXE = ""
        LastVerDate = ""
        LastVerLinkEXE = ""
        FTPServerMSG = ""
        AppFile = ""
        MinVerEXE = 0
        LastVerNotes = ""
        AllowedUsersID = ""
        ForbiddenUsersID = ""
        AdminsIDs = ""
        '1####################################################################################################
        Using Client As New Limilabs.FTP.Client.Ftp()
            With Client
                .Mode = FtpMode.Passive
                .Connect(ServerIP, 21)
                .Login(MB_Settings, FreePassFTP)
                ' A missing settings file closes the form.
                If .FileExists(FileLastEXE) Then
                    Dim bytes As Byte() = .Download(FileLastEXE)
                    FileInfo = System.Text.Encoding.UTF8.GetString(bytes)
                    Dim stringReader As New StringReader(FileInfo)
                    ' Only the first row is read; a file with no rows closes the form.
                    DT = New DataTable
                    DT.ReadXml(stringReader)
                    If DT.Rows.Count = 0 Then GoTo Out
                    With DT.Rows(0)
                        LastVersionEXE = .Item("LastVer")
                        LastVerDate = .Item("Date")
                        LastVerNotes = .Item("Notes")
                        LastVerLinkEXE = .Item("FreeLinkExe")
                        FTPServerMSG = .Item("FTPServerMSG")
                        AppFile = .Item("LastExeFile")
                        ' Sending books reads this limit in decimal megabytes, where zero turns
                        ' the size check off.
                        MaxBookSize = .Item("MaxBookSize")
                        LinkMB = .Item("LinkMB")
                        MinVerEXE = .Item("MinVer")
                        ' These three values are stored encrypted and are decrypted with
                        ' CryptoKey.
                        AllowedUsersID = ms_Crypto.DeCryptor(.Item("AllowedUsersID"), CryptoKey)
                        ForbiddenUsersID = ms_Crypto.DeCryptor(.Item("ForbiddenUsersID"), CryptoKey)
                        ServerMSG = ms_Crypto.DeCryptor(.Item("ServerMSG"), CryptoKey)
                        ' True only when the stored value is 0.
                        UpBooks = IIf(.Item("UpBooks") = 0, True, False)
                        '-----------------------------------
                    End With
                Else
                    GoTo Out
                End If
            End With
        End Using
        ' An empty server message falls back to ServerFTP.
        If ServerMSG = "" Then ServerMSG = ServerFTP
        '##################################################################################################

        If ForbiddenUsersID <> "" Then
            ' Commas on both sides make the search match whole IDs. For ID 12 and the list
            ' "3,12,40", ",3,12,40," contains ",12,"; ID 1 finds no ",1," there.
            IDs = "," & UserID.ToString & ","
            ForbiddenUsersID = "," & ForbiddenUsersID & ","
            If InStr(ForbiddenUsersID, IDs) > 0 Then
                MsgEx("Οι Χρήστες με κωδικό ΨΦΙ", _
                    enmMsgTypes.mStop, FCX, FCY,
                    "απαγορεύεται να χρησιμοποιήσουν αυτό το πρόγραμμα", enmColorTheme.Metalic)
                GoTo Out
            End If
        End If
        If AllowedUsersID <> "" Then
            ' The check runs only when the registry holds a computer name. A match in this list
            ' stops the program, with the same comma wrapping as above.
            UF = GetSetting(gsRegParent, gsRegKey, "UserFile", "")
            If UF <> "" Then
                AllowedUsersID = "," & AllowedUsersID & ","
                If InStr(AllowedUsersID, "," & UF & ",") > 0 Then
                    MsgEx("Στον Υπολογιστή με το όνομα " & UF & _
                          " απαγορεύεται να χρησιμοποιήσετε αυτό το Πρόγραμμα",
                        enmMsgTypes.mStop, FCX, FCY, "Ελέγξτε το Αρχείο με όνομα 'UserID.txt'", enmColorTheme.Metalic)
                    GoTo Out
                End If
            End If
        End If
        ' Only users with UserType below 101 are stopped. MinVerEXE 1 gives the plain text, and
        ' any other value puts the number in front. The form then closes.
        If MinVerEXE > 0 Then
            If UserType < 101 Then
                Select Case MinVerEXE
                    Case Is < 10
                        If MinVerEXE = 1 Then
                            sTmp = "Ενημέρωση του Προγράμματος"
                        Else
                            sTmp = MinVerEXE.ToString & "η Ενημέρωση του Προγράμματος"
                        End If
                    Case Else
                        sTmp = MinVerEXE.ToString & "η Ενημέρωση του Προγράμματος"
                End Select
                MsgEx("Οφείλετε να κάνεις:   " & sTmp,
                        enmMsgTypes.mStop, FCX, FCY, _
                      "Από το Μενού - Προϋπολογισμός/Ολα/Ενημερώσεις", enmColorTheme.Metalic)
                GoTo Out
            End If
        End If
        ' Creates Resources and its Images and Sounds subfolders when missing.
        ResPath = StartPath & "Resources"
        With My.Computer.FileSystem
            If Not .DirectoryExists(ResPath) Then
                .CreateDirectory(ResPath)
            End If
            If Not .DirectoryExists(ResPath & "\Images") Then
                .CreateDirectory(ResPath & "\Images")
            End If
            If Not .DirectoryExists(ResPath & "\Sounds") Then
                .CreateDirectory(ResPath & "\Sounds")
            End If
        End With
        ' Values of nine characters or fewer are not passed to ReadInfo.
        If FTPServerMSG.Length > 9 Then
            ReadInfo(FTPServerMSG)
        End If
        LastVerNo = FormatVersion(LastVersionEXE, False)
        VersionDB = FormatVersion(LastVerDate, False)
        VersionEXE = FormatVersion(Me.ProductVersion, False)
        ' Both sides come from FormatVersion and are compared as strings. The running version
        ' sorting lower closes the form.
        If VersionEXE < VersionDB Then
            '--
            sTmp = "Το Πρόγραμμα δεν είναι ενημερωμένο.." & vbNewLine & _
                   "θα εγκατασταθεί άμεσα η τελευταία έκδοση."
            MsgEx(sTmp, enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo Out
        End If
        sTmp = ""
        If AppFile.Length > 9 Then
            ReadInfo(AppFile)
        End If
        Dim AppVerDoor As String = ""
        AppPathDor = StartPath & AppFile
        ' The path must resolve inside StartPath and exist. Its file version is read for the log
        ' row written below, then it is started with the user ID as argument.
        If IsInStartPath(AppPathDor) AndAlso FileExists(AppPathDor) Then
            AppVerDoor = FileVersionInfo.GetVersionInfo(AppPathDor).FileVersion
            Process.Start(AppPathDor, UserID.ToString)
        Else
            MsgEx("Το Πρόγραμμα Δεν ανακαλύφτηκε - Δεν θα δουλέψει ο Δορυφόρος",
                  enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo Out
        End If

        ' With no stored value, the second program is not started.
        ExePassword = ms_Crypto.DeCryptor(GetSetting(gsLastVerInfo, gsLastVerFolder, gsLastVerPas, ""), CryptoKey)
        If ExePassword.Length > 0 Then
            AppPathMP = StartPath & AppFileMP
            If FileExists(AppPathMP) Then
                Process.Start(AppPathMP, ExePassword)
            Else
                AppPathMP = ""
            End If
        End If
        ' The user data row decides the rest: no row closes the form; a positive column 17 closes
        ' it with a message; a positive column 11 requires GetNewPas to succeed; column 18 becomes
        ' the button tag.
        sTmp = "DT_UserData " & UserID.ToString
        If Not OpenTable(dtUsers, sTmp, 1, FCX, FCY, Nothing) Then GoTo Out
        If dtUsers.Rows.Count = 0 Then
            GoTo Out
        End If
        With dtUsers.Rows(0)
            If .Item(17) > 0 Then
                MsgEx("Ο Λογαριασμός της Επιχείρησης έχει διαγραφεί", enmMsgTypes.mStop, FCX, FCY,
                      "Επικοινονίστε με τους Υπεύθυνους...", enmColorTheme.Metalic)
                GoTo Out
            End If
            If .Item(11) > 0 Then
                If Not GetNewPas() Then GoTo Out
            End If
            btnHideBooks.Tag = .Item(18)
        End With
        With My.Computer.FileSystem
            ' Creates the books folder when missing.
            If Not .DirectoryExists(BooksDir) Then
                .CreateDirectory(BooksDir)
            End If
            DS = New DataSet("LogMB")
            ' A new log gets three tables. CreateColumnLog is called after each assignment to DT,
            ' so it must act on the table just created; only the schema is written.
            If Not .FileExists(LogFile) Then
                DT = New DataTable("Login")
                CreateColumnLog()
                DS.Tables.Add(DT)
                DT = New DataTable("Logoff")
                CreateColumnLog()
                DS.Tables.Add(DT)
                DT = New DataTable("ActionsMB")
                CreateColumnLog()
                DS.Tables.Add(DT)
                DS.WriteXmlSchema(LogFile)
            Else
                DS.ReadXml(LogFile, XmlReadMode.ReadSchema)
                ' A log whose UserID columns are 3 long is widened to 5 in all three tables and
                ' written back with its schema. Errors are ignored meanwhile so an old file cannot
                ' close the form, then Out handling is restored.
                If DS.Tables("Login").Columns("UserID").MaxLength = 3 Then
                    On Error Resume Next
                    DS.Tables("Login").Columns("UserID").MaxLength = 5
                    DS.Tables("Logoff").Columns("UserID").MaxLength = 5
                    DS.Tables("ActionsMB").Columns("UserID").MaxLength = 5
                    DS.Tables("Login").Columns("UserID").ExtendedProperties("Length") = 5
                    DS.Tables("Logoff").Columns("UserID").ExtendedProperties("Length") = 5
                    DS.Tables("ActionsMB").Columns("UserID").ExtendedProperties("Length") = 5
                    DS.WriteXml(LogFile, XmlWriteMode.WriteSchema)
                    On Error GoTo Out
                End If
            End If
        End With
        '--------------------------------------------------------
        GetDateAndTime()
        pnlButtons.Visible = False

        Dim iX As Integer
        Dim iY As Integer
        Dim iW As Integer
        Dim iH As Integer

        ' Val of a missing setting gives 0, so the saved geometry is applied only when both width
        ' and height are positive.
        iX = Val(GetSetting(gsAppName, gsDesktopRegSec, gsX, ""))
        iY = Val(GetSetting(gsAppName, gsDesktopRegSec, gsY, ""))
        iW = Val(GetSetting(gsAppName, gsDesktopRegSec, gsW, ""))
        iH = Val(GetSetting(gsAppName, gsDesktopRegSec, gsH, ""))
        If iW > 0 AndAlso iH > 0 Then
            Me.Left = iX
            Me.Top = iY
            Me.Width = iW
            Me.Height = iH
        End If
        ' Widened by 325 each time the form loads.
        pnlButtons.Width += 325
        With btnHideBooks
            ' Tag 0 gives green text; any other value gives red text and adds a suffix to sTmp.
            If .Tag = 0 Then
                .ForeColor = Color.DarkGreen
                .Text = "Δείξε τα Λογιστικά"
            Else
                .ForeColor = Color.Red
                .Text = "Λογιστικά"
                sTmp = sTmp & " - " & Chr(150) & " Σελ. Pro Bono"
            End If
        End With
        FormTitle = "Ο Αρχειοθέτης - Ημερολόγιος " & Chr(150) & _
                  " Έκδοση: " & Me.ProductVersion & " [ Χρήστης:" & _
                  UserName & "]"
        Me.Text = FormTitle
        btnMsg.ForeColor = Color.Black

        ' "0" only for user 1 and "1" for everyone else; it is stored in the RCTS column below.
        Dim RCTS As String = "1"
        If UserID = 1 Then RCTS = "0"
        Dim OS_Name As String
        ' Trims the vendor and edition words and adds 64 or 32 bit from Environment.
        OS_Name = My.Computer.Info.OSFullName & " Version ---"
        OS_Name = Replace(OS_Name, "Microsoft Windows", "")
        OS_Name = Replace(OS_Name, "Ultimate", "Pro")
        If Environment.Is64BitOperatingSystem Then
            OS_Name = OS_Name & " --64 bit"
        Else
            OS_Name = OS_Name & " --32 bit"
        End If
        ' Single quotes in the text values are doubled so each stays inside its SQL literal, e.g.
        ' a'b becomes a''b. The companion file version goes in the DbVer column.
        sTmp = "Insert into ActionsLogMB (RCTS,Send,TryDate,Access,SavedMin, " & _
                                "TimeIn,TimeOut,NewItem,Created,Updated,AppVer,DbVer,OS,UserID) " & _
              "values ('" & RCTS & "',0,'" & Replace(WorkDate, "'", "''") & _
                      "','Δείξε','0',0," & _
                      "'',0,0,0," & _
                      "'" & Me.ProductVersion & _
                      "','" & Replace(AppVerDoor, "'", "''") & _
                      "','" & Replace(OS_Name, "'", "''") & "'," & _
                      UserID.ToString & ")"
        ' A negative result closes the form.
        If ExecuteNonQueryCommand(sTmp, Nothing, 0) < 0 Then
            MsgEx("Απέτυχε η Εντολή Καταγραφής της Δραστηρίοτητας --SQLA03A.....  ", _
                   enmMsgTypes.mStop, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo Out
        End If
        ' Only the schema is set here; the primary key is on the book code column.
        DTBooks = New DataTable("BooksList")
        '--
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.BooKCode, "Κωδικός", e_ColTypes.Long_, 20, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Stage, "Στάδιο", e_ColTypes.Byte_, 1, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Type, "Είδος", e_ColTypes.Byte_, 1, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.SubType, "Τύπος", e_ColTypes.Byte_, 1, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Visibility, "Κρύψε", e_ColTypes.Byte_, 1, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Organisator, "Διοργ", e_ColTypes.String_, 5, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Country, "Χώρα", e_ColTypes.String_, 2, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.Language, "Γλώσσα", e_ColTypes.String_, 50, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.LastPageDate, "Ημ/Νια Ελέγχου", e_ColTypes.String_, 10, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.LastPageDateSearch, "Αναζήτηση", e_ColTypes.String_, 2, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.LastPage, "Σελίδα Ελέγχου", e_ColTypes.Integer_, 12, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.NextPage, "Σελίδα Αναφοράς", e_ColTypes.Integer_, 12, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DTBooks, Tbl_BooksList.LastPageTry, "Σελίδα Προσπάθειας", e_ColTypes.Integer_, 12, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        SetPrimaryKeyAndSort(DTBooks, "PK_" & Tbl_BooksList.BooKCode, "")
        '-------------------------------------------------------
        DT_BooksListStageName = New DataTable("StagesNames")
        '--
        TBL_AddColumnRepo(DT_BooksListStageName,
                          Tbl_BooksListStageName.Code,
                          "Κωδικός", e_ColTypes.Integer_, 2, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        '--
        TBL_AddColumnRepo(DT_BooksListStageName,
                          Tbl_BooksListStageName.Description,
                          "Στάδιο", e_ColTypes.String_, 2, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        '-------------------------------------------------------
        DT_BooksListSubTypeName = New DataTable("TypesNames")
        '--
        TBL_AddColumnRepo(DT_BooksListSubTypeName,
                          Tbl_BooksListSubTypeName.Code,
                          "Κωδικός", e_ColTypes.Integer_, 2, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        '--
        TBL_AddColumnRepo(DT_BooksListSubTypeName,
                          Tbl_BooksListSubTypeName.Description,
                          "Κατάσταση", e_ColTypes.String_, 10, 0, "", ms_GeneralFunctions.e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        ' Both labels start empty.
        LN.Text = ""
        LU.Text = ""
        '-------------------------------------------------------
        TTT.SetToolTip(btnBack, "Καθαρίζει τα πλαίσια")
        '================================================
        Exit Sub
' Early exits reach here with Err.Number 0 and close silently; a real error shows its description
' first.
Out:
        If Err.Number <> 0 Then MsgEx(Err.Description, enmMsgTypes.mStop, FCX, FCY, "", enmColorTheme.Metalic)
        PlsDisable()
        Me.Close()
    End Sub
    ''' <summary>
    ''' GetFullPath resolves ".." and relative parts first, so a setting such as "..\x.exe" lands
    ''' outside StartPath and fails. The prefix test ignores case. Because StartPath ends with a
    ''' backslash, a sibling folder whose name only starts the same way does not match.
    ''' </summary>
    Private Function IsInStartPath(ByVal FullName As String) As Boolean
        Dim BasePath As String = Path.GetFullPath(StartPath)
        Return Path.GetFullPath(FullName).StartsWith(BasePath, StringComparison.OrdinalIgnoreCase)
    End Function
    Private Sub f_000_Main_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        ' Mono raises Shown even for a form that its Load has closed: nothing is shown then.
        If Me.IsDisposed Then Exit Sub
        ' Errors in Shown are ignored until the last line restores normal handling.
        On Error Resume Next
        Application.DoEvents()
        ' Shown clears the flag before showing the message, so it appears only once.
        If GetSetting(gsAppName, gsDesktopRegSec, "01", "") = "1" Then
            SaveSetting(gsAppName, gsDesktopRegSec, "01", "0")
            PlsDisable()
            MsgEx("Η Οθόνη σου είναι αναγνωρισμένη 'μικρής ανάλυσης',.............. " & vbNewLine & _
                  "οπότε αυτό το Πρόγραμμα δεν μπορεί να λειτουργήσει στην παρούσα " & vbNewLine & _
                  "Ανάλυση Οθόνης    ------------------------------------------   ", _
                   enmMsgTypes.mInfo, FCX, FCY, _
                                       "Αυτό το Μήνυμα δεν ξανά εμφανίζεται", enmColorTheme.Metalic)
        End If
        ' Sending books stops tmrChecker while its dialogs are open, and reloading the list starts
        ' it again.
        tmrChecker.Start()
        tmrAgent.Start()
        tmrIP.Start()
        FirstOpening = True
        SetButtons(enmShowHide.Both)
        ' The saved list type is read with "1" as default, converted by Val and cast to the list
        ' enum, and shown with no filter.
        SetDataGrid(CType(Val(GetSetting(f_500_Settings.SetApp, f_500_Settings.SetSection, f_500_Settings.SetList, "1")), enmDG_Lists), enmListFilters.None, False)
        dgvBooks.ShowCellToolTips = True
        txtFind.Focus()
        On Error GoTo 0
    End Sub
End Class
