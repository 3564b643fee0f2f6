Imports System.IO
Imports Limilabs.FTP.Client

''' <summary>
''' Message form for sending short texts between system users through an FTP server. Each outgoing
''' text is written to a local file, uploaded under a name that carries the sender ID, the recipient
''' ID and a timestamp, and appended to the rich-text history. A timer polls the server for files
''' addressed to the current user; each one is pulled, deleted on the server and appended to the
''' same history. The history is kept per day as an RTF file in the Messages folder.
''' </summary>
Public Class f_200_Messages

#Region "MODULE VARIABLES"

    Private WithEvents NDD As New NativeDropDown
    Private WithEvents DDR As DropDown

    '======
    'STRING
    '======

    Private FromUserID As String = "" 'Χρήστης από:
    ''' <summary>
    ''' Recipient ID padded to ten digits, set again at each send from txtUser.Tag. FromUserID is
    ''' the current user's ID in the same form, set once in Load. Together they are the first two
    ''' segments of every server file name.
    ''' </summary>
    Private ToUserID As String = "" 'Χρήστης προς:

    '======
    'STRING
    '======

    Private FilesPath As String = "" ' Φάκελος \Messages
    Private OUT_Path As String

    ''' <summary>
    ''' Font for the date/time line and the message body of each history entry.
    ''' </summary>
    Private fntLightBold As Font = _
        GetNewFont(FontFamilies.LightBold, 9.75F, False, False, False, False)

    ''' <summary>
    ''' Underlined variant, used only for the heading line (sender or recipient) of each history
    ''' entry.
    ''' </summary>
    Private fntLightBoldUnder As Font = _
        GetNewFont(FontFamilies.LightBoldUnder, 9.75F, True, False, False, False)

#End Region

#Region "LOAD/CLOSE"

    ''' <summary>
    ''' The order matters. DT must hold the user table before IN_Messages runs, because incoming
    ''' files are matched to their senders through DT. The database is closed as soon as the table
    ''' is loaded. Any failing step jumps to Exception, which closes the form.
    ''' </summary>
    Private Sub f_200_Messages_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Me.Load

        On Error GoTo Exception

        'Αρχίζει η λειτουργία:
        UseWaitCursor = True

        'Κλείνει ο πίνακας που ίσως ήταν
        'ανοιχτός από την προηγούμενη επιλογή:
        CloseTable(DT)
        '--------------------------------------------
        FromUserID = Format(UserID, "0000000000")
        ' This folder holds the temporary message files and the RTF history, and is created on
        ' first use.
        FilesPath = StartPath & "Messages"
        If My.Computer.FileSystem.DirectoryExists(FilesPath) = False Then _
            My.Computer.FileSystem.CreateDirectory(FilesPath)
        ' The trailing backslash is added only after the existence check, so every later path is
        ' built by plain concatenation. SelFILE strips it again with RemoveBackSlash before
        ' building a DirectoryInfo.
        FilesPath = FilesPath & "\"

        If OpenDataBase(FCX, FCY) = False Then GoTo Exception

        sTmp = TablesNames.UserControl
        ' DT must stay filled for the form's lifetime. SelUserName, the auto-find drop-down and
        ' the sender lookup in IN_Messages all read it.
        If OpenTable(DT, sTmp, m_Messages.e_ShowMsg.Show, FCX, FCY) = False Then GoTo Exception
        If SetPrimaryKeyAndSort(DT, DataFields.OrderNumber, DataFields.UserName) = False Then GoTo Exception
        'Κλείνει η Βάση Δεδομένων:
        CloseDataBase(DB)

        'Αναζητούνται Μηνύματα:
        Call IN_Messages()
        '--------------------------------------------

        Call PlsDisable()
        '-------------------------------------------------
        'Εμφανίστηκε η φόρμα: Παύει η λειτουργία:
        UseWaitCursor = False

        ' The normal path leaves here, so the Exception block runs only on failure.
        Exit Sub

Exception:
        'Παύει η λειτουργία:
        UseWaitCursor = False
        'Κλείνει η φόρμα:
        Me.Close()

    End Sub

    Private Sub f_200_Messages_FormClosed(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Stopping the timer first keeps a pending tick from polling the server after DT is
        ' closed.
        tmrMsg.Stop()

        'Κλείνουν οι πίνακες που άνοιξαν για την πρώτη επιλογή της Φόρμας:
        CloseTable(DT)
        '-------------------------------------------------------------
        'Κλείνει η Βάση Δεδομένων που άνοιξε για την πρώτη επιλογή της Φόρμας:
        CloseDataBase(DB)
        '-------------------------------------------------------------

    End Sub

#End Region

#Region "CONTROLS"

    ''' <summary>
    ''' Each tick runs one full poll. IN_Messages stops the timer at its start and restarts it at
    ''' its end, so slow FTP work never overlaps the next tick.
    ''' </summary>
    Private Sub tmrMsg_Tick(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles tmrMsg.Tick

        'Καλεί τα IN_Msgs:
        Call IN_Messages()
    End Sub

    Private Sub txtUser_AutoFindStart(ByVal sender As Object, ByVal sFind As String) _
        Handles txtUser.AutoFindStart

        Dim DD As New DropDown
        Dim DDS As m_DropDownSettings.s_DropDownSettings

        ' Binds the drop-down to DT and to txtUser, passes the typed text sFind, and places the
        ' list at txtUser.Left, one pixel below txtUser.Bottom. The list is shown only if DD
        ' accepts these settings.
        DDS = m_DropDownSettings.DropDownSettings(Me, DD, DT, True, txtUser, TXT, 1, sFind, 7, _
            txtUser.Left, txtUser.Bottom + 1, 0, 0, 0, 1, 0, Nothing, Nothing, Nothing, True, 20, False, _
            1, 20, 1, True, Nothing, Nothing, Nothing, Nothing, 5, 1, Nothing, Nothing, Nothing, Nothing, _
            Nothing, Nothing, True, Nothing, Nothing, False, "")

        If DD.SetDropDownSettings(DDS) Then NDD.ShowDropDown(DDS)

    End Sub

    Private Sub txtUser_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtUser.GotFocus
        L5.Visible = True
    End Sub

    Private Sub txtUser_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtUser.LostFocus
        L5.Visible = False
    End Sub

    ''' <summary>
    ''' Both text boxes feed the same check, so Send is re-evaluated on every edit of either one.
    ''' </summary>
    Private Sub txtUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtUser.TextChanged
        Call ControlButtonEnabled()
    End Sub

    Private Sub TXT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TXT.GotFocus
        L6.Visible = True
    End Sub

    Private Sub TXT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TXT.KeyPress

        ' Enter sends instead of inserting a line break. Handled is set even when Send is
        ' disabled, so Enter never adds a new line to TXT.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            'Στέλνει το Μήνυμα:
            If btnSend.Enabled = True Then SendMSG()
        End If

    End Sub

    Private Sub TXT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TXT.LostFocus
        L6.Visible = False
    End Sub

    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles TXT.TextChanged
        Call ControlButtonEnabled()
    End Sub

    Private Sub RTB_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) _
        Handles RTB.LinkClicked

        On Error Resume Next
        Dim LinkUri As Uri = Nothing
        If Not Uri.TryCreate(e.LinkText, UriKind.Absolute, LinkUri) Then
            Uri.TryCreate(Uri.UriSchemeHttp & Uri.SchemeDelimiter & e.LinkText, UriKind.Absolute, LinkUri)
        End If
        If LinkUri IsNot Nothing AndAlso IsWebLink(LinkUri) Then
            Process.Start(LinkUri.AbsoluteUri)
        End If
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Uri.Scheme is returned in lower case, so comparing it with the lower-case UriScheme
    ''' constants matches any spelling of the scheme. Every other scheme, such as file, gives False.
    ''' </summary>
    Private Shared Function IsWebLink(ByVal LinkUri As Uri) As Boolean
        Dim sScheme As String = LinkUri.Scheme
        Return sScheme = Uri.UriSchemeHttp OrElse sScheme = Uri.UriSchemeHttps OrElse _
            sScheme = Uri.UriSchemeFtp OrElse sScheme = Uri.UriSchemeMailto
    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()
    End Sub

    Private Sub btnHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHistory.Click

        On Error GoTo Exception

        Dim sf As Object = Nothing

        sf = SelFILE()
        If sf Is Nothing Then Exit Sub

        ' sf(2) is the path column, because FilePath is the second column added in SelFILE. A file
        ' removed between listing and selection is skipped by FileExists; errors fall through to
        ' the empty Exception label.
        If My.Computer.FileSystem.FileExists(sf(2)) = True Then
            Call Process.Start(sf(2))
        End If

Exception:

    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        'Αποστολή:
        '=========
        SendMSG()
    End Sub

    Private Sub btnUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnUser.Click

        On Error GoTo Exception

        ' The timer is paused while the modal user list is open. The Exception label is also
        ' reached on the normal path, so the timer restarts in every case.
        tmrMsg.Stop()

        Dim su As Object = Nothing

        su = SelUserName()

        ' su(1) and su(2) follow the column order in SelUserName (UserName, then UserId). Tag
        ' keeps the numeric ID that SendMSG later formats into ToUserID.
        If su IsNot Nothing Then
            'txtUser:
            'Τοποθετείται το Όνομα που επιλέχθηκε:
            txtUser.Text = su(1)
            'UserID:
            'To μοναδικό Νούμερο του Συστήματος με το οποίο
            'αναγνωρίζεται (ξεχωρίζεται) ο Χρήστης:
            txtUser.Tag = Val(su(2))

            'Πηγαίνει στο Κείμενο των Μηνυμάτων:
            TXT.Focus()
        End If

Exception:
        tmrMsg.Start()

    End Sub

#End Region

#Region "METHODS"

    Private Sub ControlButtonEnabled()

        ' Send is enabled only when both the recipient and the message contain non-blank text;
        ' whitespace-only input keeps it disabled.
        If txtUser.Text.Trim.Length > 0 AndAlso TXT.Text.Trim.Length > 0 Then
            btnSend.Enabled = True
        Else
            btnSend.Enabled = False
        End If

    End Sub

    Friend Function SelUserName() As Object
        'Επιστρέφει τον Χρήστη του Συστήματος που επιλέχθηκε
        '(Nothing από ESC):

        Dim DG As DGVEx
        Dim uT As System.Data.DataTable

        uT = Nothing

        ' The list is built from a sorted copy of DT. If DT has no rows, CopyToDataTable throws,
        ' control jumps to Exception and the function returns Nothing, the same value as a
        ' cancelled selection.
        On Error GoTo Exception

        'Δημιουργείται πίνακας Χρηστών:
        uT = DT.Select("", DataFields.UserName).CopyToDataTable

        DG = New DGVEx
        DG.AllowUserToResizeColumns = False

        DGV_AddColumn(DG, TablesNames.UserControl, DataFields.UserName, True, 400, _
            ms_ListerEx.eDGV_ColType.Automatic, ms_ListerEx.eDGV_Align.Left, "", 5, 0, _
            ms_ListerEx.eDGV_SortMode.Sortable, 0, ms_ListerEx.eDGV_Align.Center, 0, 0, True, False, False, -1, _
            Nothing, ms_ListerEx.eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "")
        DGV_AddColumn(DG, TablesNames.UserControl, DataFields.UserId, False, 100, _
            ms_ListerEx.eDGV_ColType.Automatic, ms_ListerEx.eDGV_Align.Automatic, "", 0, 0, _
            ms_ListerEx.eDGV_SortMode.Sortable, 0, ms_ListerEx.eDGV_Align.Center, 0, 0, True, False, False, -1, _
            Nothing, ms_ListerEx.eDGV_Checkings.UnCheckAll, False, "", "", "", "", True, "")

        ClearLSTS()
        LSTS.Settings = LSTS_Settings(ms_ListerEx.eLST_WorkModes.SelectOnly, _
            20, TablesNames.UserControl, 0, 0, 0, ms_ListerEx.eLST_BtnAlign.Auto, _
            ms_ListerEx.eLST_BtnModels.Auto, "", False, False, True, enmColorTheme.Metalic, _
            -1, -1, 0, 0, 15, 12, -1, -1, Nothing, True)
        LSTS.Counter = LSTS_Counter()
        LSTS.FastFind = LSTS_FastFind(True, ms_ListerEx.eLST_FastFindAlign.Right, _
            ms_ListerEx.eLST_HorSeparators.None, -1, 0, -1, 0)

        SelUserName = ms_ListerExCaller.ListerEx(DG, uT, FCX, FCY, Me)

' uT is closed on both paths, including after a successful selection, since the chosen row is
' already held in SelUserName.
Exception:
        'Κλείνει ο πίνακας:
        CloseTable(uT)
        '-------------------------------------

    End Function

    Private Function SelFILE() As Object

        Dim DG As DGVEx
        Dim fT As System.Data.DataTable = New DataTable(TablesNames.ListOfFiles)

        Dim di As DirectoryInfo
        Dim FI As FileInfo
        Dim sPath As String
        Dim dRowF As DataRow

        On Error GoTo Exception

        ' When the folder has no files matching FilesInFolder.zip, a warning is shown and the
        ' function returns Nothing, so btnHistory_Click just exits.
        sPath = RemoveBackSlash(FilesPath)

        di = New DirectoryInfo(sPath)

        dRowF = Nothing

        'Αν δεν υπάρχουν Files:
        If di.GetFiles(FilesInFolder.zip).Length = 0 Then
            'Εμφανίζει Μήνυμα:
            MsgEx(T225, enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
        Else
            DG = New DGVEx
            DG.AllowUserToResizeColumns = False

            ' Each DGV_AddColumnEx call adds the column to fT and to the grid together, so table
            ' and grid stay matched: FileName first, FilePath second.
            DGV_AddColumnEx(fT, DG, TablesNames.ListOfFiles, DataFields.FileName, SqlDbType.NVarChar, _
               150, "", True, True, 200, ms_ListerEx.eDGV_ColType.Automatic, ms_ListerEx.eDGV_Align.Center, _
               "", 0, 0, ms_ListerEx.eDGV_SortMode.Sortable, 0, ms_ListerEx.eDGV_Align.Center, 0, 0, _
               False, True, True, False, False, -1, Nothing, ms_ListerEx.eDGV_Checkings.UnCheckAll, _
               False, "", "", "", "", True)
            DGV_AddColumnEx(fT, DG, TablesNames.ListOfFiles, DataFields.FilePath, SqlDbType.NVarChar, _
               250, "", True, False, 0, ms_ListerEx.eDGV_ColType.Automatic, ms_ListerEx.eDGV_Align.Automatic, _
               "", 0, 0, ms_ListerEx.eDGV_SortMode.Sortable, 0, ms_ListerEx.eDGV_Align.Center, 0, 0, _
               False, True, True, False, False, -1, Nothing, ms_ListerEx.eDGV_Checkings.UnCheckAll, _
               False, "", "", "", "", True)

            For Each FI In di.GetFiles(FilesInFolder.zip)
                dRowF = fT.NewRow
                'Περιεχόμενα:
                dRowF(DataFields.FileName) = FI.Name
                dRowF(DataFields.FilePath) = FI.FullName
                'Τοποθετείται η Εγγραφή στο Table:
                fT.Rows.Add(dRowF)
            Next

            ' Select plus CopyToDataTable replaces fT with a copy sorted by name. At least one
            ' file exists on this branch, so the copy is never empty.
            fT = fT.Select("", DataFields.FileName).CopyToDataTable

            ClearLSTS()
            LSTS.Settings = LSTS_Settings(ms_ListerEx.eLST_WorkModes.SelectOnly, _
                20, TablesNames.ListOfFiles, 0, 0, 0, ms_ListerEx.eLST_BtnAlign.Auto, _
                ms_ListerEx.eLST_BtnModels.Auto, "", False, False, True, enmColorTheme.Metalic, _
                -1, -1, 0, 0, 15, 12, -1, -1, Nothing, True)
            LSTS.Counter = LSTS_Counter()

            'Εμφανίζεται η DGV (για Επιλογή ΜΙΑΣ Εγγραφής).
            'Αν επιστραφεί Nothing (από ESC) απλά εξέρχεται:
            SelFILE = ms_ListerExCaller.ListerEx(DG, fT, FCX, FCY, Me)

        End If

Exception:

        ' Reached on both paths, so the listed table is always closed.
        CloseTable(fT)

    End Function

    ''' <summary>
    ''' Each poll loads today's history if RTB is empty, then connects to FTP and takes every file
    ''' addressed to the current user. Each file is downloaded, deleted on the server and appended
    ''' to RTB. Finally the box is protected and saved to the day file. Resume Next keeps the poll
    ''' going past any failing step.
    ''' </summary>
    Private Sub IN_Messages()

        tmrMsg.Stop()

        Dim InFileLoaded As Boolean
        Dim MailRecieved As String
        Dim RowSelected() As DataRow
        Dim MailFrom_ID As Long
        Dim FileToDownLoad As String
        Dim InPath As String
        Dim InFileDropped As Boolean
        Dim MailDateAndTime As String
        Dim MailDate As String = ""
        Dim sLen As Integer
        Dim MailTime As String = ""
        MailRecieved = ""
        FileToDownLoad = ""
        MailDateAndTime = ""
        MailFrom_ID = 0
        RowSelected = Nothing
        Dim MSG As String = ""
        Dim ToUserName As String = ""
        sLen = RTB.TextLength
        InFileDropped = False
        InFileLoaded = False

        On Error Resume Next

        ' Without the server date nothing is done, since the day file name depends on it.
        If Not GetDateAndTime() Then Exit Sub

        'Αποθηκεύεται ημερομηνία σε μορφή τύπου: 2000.01.01
        sTmp = FormatDate(Lefts(ServerDateAndTime, 10), enmReturnTypes.ReverseType, _
            enmDateFormat.NoFormat, False)
        ' The date is rebuilt as yyyy.MM.dd, so InPath names one RTF history file per server day.
        sTmp = Lefts(sTmp, 4) & "." & Mid(sTmp, 5, 2) & "." & Mid(sTmp, 7, 2)
        InPath = FilesPath & sTmp & ".rtf"

        'Αν υπάρχει το αρχείο της ημέρας και το RTB είναι άδειο, φορτώνεται:
        If My.Computer.FileSystem.FileExists(InPath) Then
            ' Only the first poll into an empty box loads the file. Later polls append to RTB
            ' directly and overwrite the file with its whole content.
            If RTB.TextLength = 0 Then
                InFileLoaded = True
                RTB.Rtf = My.Computer.FileSystem.ReadAllText(InPath, _
                                        System.Text.Encoding.UTF8)
            End If
        End If

        'Ενεργοποιείται ο FTP Client:
        Using client As New Ftp
            With client
                .Mode = FtpMode.Passive

                'Επικοινωνία και Σύνδεση στον FTP Server:
                .Connect(ServerMSG, 21)
                .Login(MB_Messages, PassMSG)

                ' The current user's ID padded to ten digits; for example, UserID 42 gives
                ' "0000000042", matching the recipient segment of server file names.
                Dim sFiles As String = Format(UserID, "0000000000")

                'Όλα τα αρχεία του FTP Server:
                Dim myItems As List(Of FtpItem) = .GetList()

                'Όνομα Μηνύματος στον Server:
                '{UserId_Apo}_{UserId_Pros}_yyyyMMddHHmmss.txt
                For Each LItem As FtpItem In myItems
                    ' In the layout above, characters 1–10 are the sender ID, 11 is an underscore,
                    ' 12–21 the recipient ID, 22 an underscore and 23–36 the timestamp. Mid(…, 12,
                    ' 10) therefore selects only files sent to this user.
                    If LItem.IsFile AndAlso Mid(LItem.Name, 12, 10) = sFiles Then

                        MailRecieved = LItem.Name

                        'Χρόνος Αποστολής:
                        sTmp = Mid(MailRecieved, 23, 14)
                        MailDate = Lefts(sTmp, 4) & "." & Mid(sTmp, 5, 2) & "." & Mid(sTmp, 7, 2)
                        'Αποθηκεύεται ώρα σε μορφή τύπου: 08-00-00
                        MailTime = Mid(sTmp, 9, 2) & "-" & _
                                  Mid(sTmp, 11, 2) & "-" & _
                                  Mid(sTmp, 13, 2)
                        ' For example, the timestamp digits 083005 in positions 9–14 give MailTime
                        ' "08-30-05". MailDateAndTime then becomes date_08-30-05, used in the
                        ' local download name.
                        MailDateAndTime = MailDate & "_" & MailTime

                        'Από ποιον είναι το Μήνυμα:
                        MailFrom_ID = CLng(Val(Lefts(MailRecieved, 10)))

                        ' Val on the first ten characters drops the leading zeros, so "0000000007"
                        ' becomes 7 in the filter string.
                        RowSelected = DT.Select(DataFields.UserId & " = " & MailFrom_ID.ToString)

                        ' A sender ID missing from DT is skipped: the file is neither downloaded
                        ' nor deleted, and it is matched again on every poll.
                        If RowSelected.Length <> 0 Then
                            ToUserName = RowSelected(0).Item(DataFields.UserName).ToString
                            FileToDownLoad = FilesPath & MailDateAndTime & "_[" & ToUserName & "].txt"
                            'Αποθηκεύεται ώρα σε μορφή τύπου: 08:00
                            MailTime = Mid(sTmp, 9, 2) & ":" & Mid(sTmp, 11, 2)

                            ' The local name mirrors the one SendMSG writes: date_time_[sender
                            ' name].txt in FilesPath.
                            .Download(LItem.Name, FileToDownLoad)

                            ' The server copy is removed only after a successful download, so a
                            ' failed download is retried by the next poll.
                            If Err.Number = 0 Then
                                .DeleteFile(LItem.Name)

                                MSG = My.Computer.FileSystem.ReadAllText(FileToDownLoad, _
                                        System.Text.Encoding.UTF8)

                                My.Computer.FileSystem.DeleteFile(FileToDownLoad)

                                ' Display form dd.MM.yyyy followed by " : HH:mm"; for example, the
                                ' digits 0830 give ": 08:30" at the end.
                                MailDate = Mid(sTmp, 7, 2) & "." & Mid(sTmp, 5, 2) & "." & _
                                    Lefts(sTmp, 4) & " " & ": " & MailTime

                                ToUserName = "Από: " & ToUserName

                                ' Each part is inserted at the end through SelectedText, then
                                ' reselected from the old length for its own length, without the
                                ' CrLf, so font and colour apply only to that part. Received
                                ' entries use DarkCyan; SendMSG uses RoyalBlue.
                                With RTB
                                    'Όνομα Αποστολέα:
                                    sLen = .TextLength
                                    .SelectionStart = sLen
                                    .SelectedText = ToUserName & ControlChars.CrLf
                                    .SelectionStart = sLen
                                    .SelectionLength = ToUserName.Length
                                    .SelectionFont = fntLightBoldUnder
                                    .SelectionColor = Color.DarkCyan

                                    'Ημερομηνία και Ώρα:
                                    sLen = .TextLength
                                    .SelectionStart = sLen
                                    .SelectedText = MailDate & ControlChars.CrLf
                                    .SelectionStart = sLen
                                    .SelectionLength = MailDate.Length
                                    .SelectionFont = fntLightBold
                                    .SelectionColor = Color.DarkCyan

                                    'Κείμενο Μηνύματος:
                                    sLen = .TextLength
                                    .SelectionStart = sLen
                                    .SelectedText = MSG & ControlChars.CrLf
                                    .SelectionStart = sLen
                                    .SelectionLength = MSG.Length
                                    .SelectionFont = fntLightBold
                                End With

                                InFileDropped = True
                            End If
                        End If
                    End If
                Next
            End With

            ' Clears any error left by the loop so it does not carry into the code below.
            Err.Clear()

        End Using

        ' RTB is protected and saved only when a message arrived or the day file was loaded, so
        ' empty polls write nothing.
        If InFileDropped OrElse InFileLoaded Then
            With RTB
                'Μαρκάρισμα για να μην μπορούν να γίνουν Cut/Paste/etc:
                .SelectionStart = 1
                .SelectionLength = .TextLength + 2
                .SelectionProtected = True

                'Μετακινείται το Cursor στο τέλος:
                .SelectionStart = .TextLength
                .ScrollToCaret()

                'Αποθηκεύεται το Κείμενο στο αρχείο της ημέρας:
                If .TextLength > 0 Then
                    ' With append False, the whole file is replaced by RTB's current RTF, which
                    ' also includes entries added by SendMSG in this session.
                    My.Computer.FileSystem.WriteAllText(InPath, .Rtf, False, _
                                            System.Text.Encoding.UTF8)
                End If
            End With
        End If

        tmrMsg.Start()

    End Sub

    ''' <summary>
    ''' The timer is stopped so a poll cannot append to RTB while this send inserts its entry. The
    ''' Exception label is reached on every path and restarts it.
    ''' </summary>
    Private Sub SendMSG()

        On Error GoTo Exception

        tmrMsg.Stop()

        'Στοιχεία Παραλήπτη που έχει Αποθηκευθεί:
        ToUserID = Format(txtUser.Tag, "0000000000")

        Dim ConsolePath As String
        Dim MailLocal As String
        Dim MailServer As String
        Dim sReceiverAndDate As String
        Dim sLen As Integer
        Dim S As String
        ' Turns the padded ID back into a number; for example, "0000000042" gives 42.
        Dim MailTo_ID As Integer = CInt(Val(ToUserID))

        ' Sending to oneself is refused only when UserID is above 1; for IDs 0 and 1 the check is
        ' skipped.
        If UserID > 1 AndAlso UserID = MailTo_ID Then
            MsgEx(T226, enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            txtUser.Clear()
            txtUser.Focus()
        Else
            'Πότε στάλθηκε το Mail:
            sTmp = Format(Now, "yyyyMMdd") & Format(Now, "HHmmss")

            ' sTmp is the local send time as yyyyMMddHHmmss. It feeds both the local name
            ' yyyy.MM.dd_HH-mm-ss_[recipient].txt and the server name.
            Dim sFrom As String

            'Τοπικό αρχείο του Μηνύματος:
            MailLocal = FilesPath & Lefts(sTmp, 4) & "." & Mid(sTmp, 5, 2) & "." & Mid(sTmp, 7, 2) & "_" & _
                Mid(sTmp, 9, 2) & "-" & Mid(sTmp, 11, 2) & "-" & Mid(sTmp, 13, 2) & _
                "_[" & txtUser.Text & "].txt"

            'Όνομα στον FTP Server:
            '{UserId_Apo}_{UserId_Pros}_yyyyMMddHHmmss.txt
            MailServer = FromUserID & "_" & ToUserID & "_" & sTmp & ".txt"

            ' From here, errors no longer jump. Each step runs and Err is tested afterwards: first
            ' after the local write, then before the history is updated.
            On Error Resume Next

            'Αποθηκεύεται το Κείμενο (σε File):
            My.Computer.FileSystem.WriteAllText(MailLocal, TXT.Text, False, _
                            System.Text.Encoding.UTF8)
            ' If the local file cannot be written, nothing is uploaded.
            If Err.Number <> 0 Then
                MsgEx(T227, enmMsgTypes.mStop, FCX, FCY, T52, enmColorTheme.Metalic)
            Else
                Using client As New Ftp
                    With client
                        .Mode = FtpMode.Passive

                        'Επικοινωνία και Σύνδεση στον FTP Server:
                        .Connect(ServerMSG, 21)
                        .Login(MB_Messages, PassMSG)

                        ' The remote name carries both IDs and the timestamp that IN_Messages
                        ' parses on the recipient's side. The local file is deleted right after
                        ' the upload.
                        .Upload(MailServer, MailLocal)

                        Application.DoEvents()
                    End With
                End Using

                My.Computer.FileSystem.DeleteFile(MailLocal)

                sLen = 0
                sFrom = FromUserName & txtUser.Text
                sReceiverAndDate = Format(Now, "dd.MM.yyyy") & ControlChars.Tab & _
                                   Format(Now, "HH-mm-ss")

                ' Named after the send time as yyyyMMdd_HHmmss.rtf, so each send saves to a new
                ' file, unlike the single day file written by IN_Messages.
                ConsolePath = FilesPath & Format(Now, "yyyyMMdd_HHmmss") & ".rtf"

                'Αποθήκευση του Κειμένου του Μηνύματος:
                S = TXT.Text

                ' An error left by the upload, DoEvents or the local deletion leads to the
                ' not-sent branch, so the entry is added to RTB only when every step succeeded.
                If Err.Number = 0 Then
                    With RTB
                        'Παραλήπτης:
                        sLen = .TextLength
                        .SelectionStart = sLen
                        .SelectedText = sFrom & ControlChars.CrLf
                        .SelectionStart = sLen
                        .SelectionLength = sFrom.Length
                        .SelectionFont = fntLightBoldUnder
                        .SelectionColor = Color.RoyalBlue

                        'Ημερομηνία και Ώρα:
                        sLen = .TextLength
                        .SelectionStart = sLen
                        .SelectedText = sReceiverAndDate & ControlChars.CrLf
                        .SelectionStart = sLen
                        .SelectionLength = sReceiverAndDate.Length
                        .SelectionFont = fntLightBold
                        .SelectionColor = Color.RoyalBlue

                        'Κείμενο που στάλθηκε:
                        sLen = .TextLength
                        .SelectionStart = sLen
                        .SelectedText = S & ControlChars.CrLf
                        .SelectionStart = sLen
                        .SelectionLength = S.Length
                        .SelectionFont = fntLightBold

                        'Μαρκάρισμα για να μην μπορούν να γίνουν Cut/Paste/etc:
                        .SelectionStart = 1
                        .SelectionLength = .TextLength + 2
                        .SelectionProtected = True

                        .Refresh()

                        'Μετακινείται το Cursor στο τέλος:
                        .SelectionStart = .TextLength
                        .ScrollToCaret()

                        'Αποθηκεύεται το Κείμενο:
                        My.Computer.FileSystem.WriteAllText(ConsolePath, .Rtf, False, _
                                        System.Text.Encoding.UTF8)
                    End With

                    Please(True, T228, FCX, FCY, 1.2F, ms_GeneralFunctions.enmColorThemes.Green, _
                        True, True, 5, False, 35, False, False)
                    ' Clearing TXT raises TextChanged, which disables Send again through
                    ' ControlButtonEnabled.
                    TXT.Text = ""
                Else
                    My.Computer.FileSystem.DeleteFile(MailLocal)
                    MsgEx("Το μήνυμα δεν στάλθηκε.", enmMsgTypes.mStop, FCX, FCY, "Σφάλμα", enmColorTheme.Metalic)
                End If
            End If
        End If

Exception:
        ' Reached after success, failure and the self-send warning alike, so polling always
        ' resumes.
        tmrMsg.Start()
        On Error GoTo 0

    End Sub

#End Region

End Class
