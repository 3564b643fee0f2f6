' This partial form class handles the main window's grid resizing, key handling and shutdown, and
' runs timers that poll stored application settings. tmrChecker's tick reads those settings to
' colour the flagged buttons, label and title, then restarts itself. When certain settings are
' above "0", it starts tmrSYS or tmrStop, whose ticks show FTP-fetched information files or a
' stop-work dialog; InfoShowing and StopWorkShowing keep those from stacking. tmrIP hands off to
' the BW_IP background worker, which merges the current address with two stored ones, encrypts
' them and writes them to the database. Closing the form runs a per-user command, releases tables
' and connections, resets four settings and kills a process.
Imports System.Drawing.Color
Imports Limilabs.FTP.Client
Imports MailBooks.ms_GeneralFunctions
Imports MailBooks.ms_Processes
Imports MailBooks.ms_Crypto
Imports MailBooks.m_Common
Imports MailBooks.m_Messages
Imports Allrounder
Imports System.Globalization.CultureInfo


Partial Public Class f_000_Main
    Inherits RForm

#Region "Vars"
    Private d As RadioBtn
    Private u As Line3D
    Private InfoShowing As Boolean
    Private StopWorkShowing As Boolean
    ''' <summary>
    ''' While set, PaintFlaggedButtons keeps btnMsg black whatever its stored setting says.
    ''' </summary>
    Private MessagesShowing As Boolean
    Private ak As String
    ''' <summary>
    ''' CheckChat and CheckMessages start False, so btnChat and btnMsg stay black until tmrChatAndLS
    ''' has ticked once.
    ''' </summary>
    Private CheckChat As Boolean
    Private CheckMessages As Boolean
    Private an As String
    Private ap As String
    Private aq As String
    ''' <summary>
    ''' Chooses which of the two column layouts dgvBooks_Resize applies.
    ''' </summary>
    Private NewListType As eWhich
    Private CtrlHeld As Boolean
    ''' <summary>
    ''' When True, FormClosing saves the form sizes before any other cleanup.
    ''' </summary>
    Private SaveSizesOnClose As Boolean
#End Region

#Region "Controls"
#End Region

#Region "Form"
    Private Sub dgvBooks_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvBooks.Resize
        On Error Resume Next
        If dgvBooks.Columns.Count = 0 Then Exit Sub
        ' Twenty-one pixels are held back from the grid width, the fixed-width columns' total is
        ' then subtracted, and the rest is shared by percentage. Take a grid 1311 wide in the main
        ' list: sGr = 1290 - 290 = 1000, giving widths 205, 340, 205 and 250 beside the fixed 290.
        ' With On Error Resume Next, a failing assignment, such as a column index the grid lacks,
        ' is skipped and the rest still run.
        Dim sGr As Integer = dgvBooks.Width - 21

        If NewListType = f_000_Main.eWhich.MainList Then
            sGr = sGr - 290
            With dgvBooks.Columns
                .Item(0).Width = sGr * 0.205
                .Item(1).Width = sGr * 0.34
                .Item(2).Width = sGr * 0.205
                .Item(3).Width = 40
                .Item(4).Width = 40
                .Item(5).Width = 50
                .Item(6).Width = sGr * 0.25
                .Item(7).Width = 120
                .Item(8).Width = 40
            End With
        Else 'Full List
            ' The full list's fixed columns total 450, and its five shares add to about 1.0.
            sGr = sGr - 450
            With dgvBooks.Columns
                .Item(0).Width = sGr * 0.176
                .Item(1).Width = sGr * 0.362
                .Item(2).Width = sGr * 0.169
                .Item(3).Width = 40
                .Item(4).Width = 60
                .Item(5).Width = 40
                .Item(6).Width = 150
                .Item(7).Width = 120
                .Item(8).Width = sGr * 0.147
                .Item(9).Width = sGr * 0.147
                .Item(10).Width = 40
            End With
        End If
        On Error GoTo 0
    End Sub

    Private Sub f_000_Main_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' CtrlHeld is true only between a key press with Ctrl held and the next key release.
        If e.Control Then CtrlHeld = True
    End Sub

    Private Sub f_000_Main_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Any key release clears CtrlHeld. F1 opens help at the form's position, and Escape goes
        ' through ExitByEsc.
        CtrlHeld = False
        If e.KeyCode = Keys.F1 Then
            ShowHelp(FCX, FCY)
        ElseIf e.KeyCode = Keys.Escape Then
            Call ExitByEsc(Nothing, New System.EventArgs)
        End If
    End Sub

    Private Sub f_000_Main_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Resume Next lets every cleanup step below run even if an earlier one fails.
        On Error Resume Next
        If SaveSizesOnClose Then SaveFormSizes()
        ' The per-user command is run only for a logged-in user, with the user id appended to the
        ' command text.
        If UserID > 0 Then
            If OpenDataBase(FCX, FCY) Then
                sTmp = ᜁ.ᝬᜇ & UserID.ToString
                ExecuteNonQueryCommand(sTmp, Nothing, 0)
            End If
        End If

        CloseTable(dtUsers)
        CloseTable(DT)
        ' Pooled SQL connections are cleared before the main connection is closed.
        System.Data.SqlClient.SqlConnection.ClearAllPools()
        CloseDataBase(DB)

        SaveSetting(ᜁ.ᝮᜇ, ᜁ.ᝰᜇ, ᜁ.aum, "0")
        SaveSetting(ᜁ.គᜇ, ᜁ.ងᜇ, ᜁ.ឆᜇ, "0")
        SaveSetting(ᜁ.ឈᜇ, ᜁ.ដᜇ, ᜁ.ឌᜇ, "")
        SaveSetting(ᜁ.ណᜇ, ᜁ.ថᜇ, ᜁ.ធᜇ, "")

        ' The helper process is killed and the thread culture restored to Culture as the last
        ' steps of shutdown.
        KillProcessByName(ᜁ.បᜇ)
        System.Threading.Thread.CurrentThread.CurrentCulture = Culture
    End Sub
#End Region

#Region "Focus"
    Private Sub ᜇᜓ(ByVal sender As System.Object, ByVal e As System.EventArgs)
        dgvBooks.Focus()
    End Sub

    Private Sub ᜈᜓ(ByVal sender As System.Object, ByVal e As System.EventArgs)
        dgvBooks.Focus()
    End Sub
#End Region

#Region "Methods"
    Private Sub CreateColumnLog()
        ' Adds seven columns to DT, a DateTime first and six strings after it, then sets the
        ' table's key and sort.
        TBL_AddColumnRepo(DT, ᜁ.ពᜇ, ᜁ.កᜇ, e_ColTypes.DateTime_, 20, 150, "", e_Align.Center, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.រᜇ, ᜁ.វᜇ, e_ColTypes.String_, 50, 150, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.ឞᜇ, ᜁ.ហᜇ, e_ColTypes.String_, 150, 300, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.អᜇ, ᜁ.ឤᜇ, e_ColTypes.String_, 5, 50, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.ឦᜇ, ᜁ.ឨᜇ, e_ColTypes.String_, 5, 60, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.ឪᜇ, ᜁ.ឬᜇ, e_ColTypes.String_, 50, 150, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)
        TBL_AddColumnRepo(DT, ᜁ.ឮᜇ, ᜁ.ឰᜇ, e_ColTypes.String_, 200, 300, "", e_Align.Left, True, True, 0, 0, Nothing, False, False, False)

        SetPrimaryKeyAndSort(DT, ᜁ.ឲᜇ, "")
    End Sub
#End Region

#Region "Buttons"
    Private Sub tmrChecker_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrChecker.Tick
        ' PaintFlaggedButtons stops tmrChecker on entry and restarts it at the end, so a slow pass
        ' is not entered again by the next tick.
        PaintFlaggedButtons()
    End Sub

    Private Sub tmrSYS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSYS.Tick
        ShowSystemInfo()
    End Sub

    Private Sub tmrStop_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStop.Tick
        ' Only users whose UserType is below 101 get the stop-work handling.
        If UserType < 101 Then ShowStopWork()
    End Sub

    ''' <summary>
    ''' Setting CheckChat and CheckMessages lets PaintFlaggedButtons turn btnChat and btnMsg red from the next tick onward.
    ''' </summary>
    Private Sub tmrChatAndLS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrChatAndLS.Tick
        ' One-shot timer: it stops itself, and nothing in this class starts it again.
        tmrChatAndLS.Stop()
        CheckChat = True
        CheckMessages = True
    End Sub
#End Region

#Region "Timers"
    Private Sub tmrAgent_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAgent.Tick
        On Error Resume Next
        ' The timer is paused while processes launch. Resume Next makes sure the Start at the end
        ' is reached even if a launch fails.
        tmrAgent.Stop()
        ' Each tick starts AppPathDor again with the user id. AppPathMP is started only when the
        ' ᜁ.aup process is not found and both the password and the path are non-empty.
        If AppPathDor.Length > 0 Then Process.Start(AppPathDor, UserID.ToString)

        If Not ProcessExists(ᜁ.aup) Then
            If ExePassword.Length > 0 AndAlso AppPathMP.Length > 0 Then Process.Start(AppPathMP, ExePassword)
        End If

        tmrAgent.Start()
        On Error GoTo 0
    End Sub

    Private Sub tmrIP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrIP.Tick
        On Error Resume Next
        ' tmrIP stays stopped while the worker runs, so RunWorkerAsync is never called on a busy
        ' worker. BW_IP_DoWork restarts the timer only when it did not finish.
        tmrIP.Stop()
        BW_IP.RunWorkerAsync()
        On Error GoTo 0
    End Sub

    Private Sub tmrFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrFocus.Tick
        ' One-shot: it moves focus to txtFind once and stays stopped.
        tmrFocus.Stop()
        txtFind.Focus()
    End Sub
#End Region

#Region "Subs"
    Private Sub PaintFlaggedButtons()
        On Error Resume Next
        tmrChecker.Stop()

        ' btnRequests, btnGet and btnSend are black only when their setting is exactly "0". Any
        ' other value, including a missing one, makes them red.
        If MessagesShowing OrElse Not CheckMessages Then
            btnMsg.ForeColor = Color.Black
        Else
            If GetSetting(ᜁ.aur, ᜁ.aut, ᜁ.auv, "") = "0" Then
                btnMsg.ForeColor = Color.Black
            Else
                btnMsg.ForeColor = Color.Red
            End If
        End If

        If GetSetting(ᜁ.aux, ᜁ.auz, ᜁ.avb, "") = "0" Then
            btnRequests.ForeColor = Color.Black
        Else
            btnRequests.ForeColor = Color.Red
        End If

        If GetSetting(ᜁ.avd, ᜁ.avf, ᜁ.avh, "") = "0" Then
            btnGet.ForeColor = Color.Black
        Else
            btnGet.ForeColor = Color.Red
        End If

        If GetSetting(ᜁ.avi, ᜁ.avk, ᜁ.avm, "") = "0" Then
            btnSend.ForeColor = Color.Black
        Else
            btnSend.ForeColor = Color.Red
        End If

        If CheckChat Then
            ' These tests compare text, so values such as "1" or "12" pass and "0" does not.
            If GetSetting(ᜁ.ៜᜇ, ᜁ.avp, ᜁ.avr, "") > "0" OrElse GetSetting(ᜁ.avt, ᜁ.avv, ᜁ.avx, "") > "0" Then
                btnChat.ForeColor = Color.Red
            Else
                btnChat.ForeColor = Color.Black
            End If
        Else
            btnChat.ForeColor = Color.Black
        End If

        ' A set value in any one of these three settings is enough to start the information
        ' dialogs.
        If GetSetting(ᜁ.avz, ᜁ.awb, ᜁ.awd, "") > "0" _
       OrElse GetSetting(ᜁ.awf, ᜁ.awh, ᜁ.awj, "") > "0" _
       OrElse GetSetting(ᜁ.awl, ᜁ.awn, ᜁ.awp, "") > "0" Then
            ' InfoShowing is true while ShowSystemInfo is showing its dialogs, which keeps the timer from starting it
            ' again on top of itself.
            If Not InfoShowing Then tmrSYS.Start()
        End If

        If GetSetting(ᜁ.awr, ᜁ.awt, ᜁ.awv, "") > "0" _
           OrElse GetSetting(ᜁ.awx, ᜁ.awz, ᜁ.axb, "") > "0" _
           OrElse GetSetting(ᜁ.axd, ᜁ.axf, ᜁ.axg, "") > "0" Then
            ' StopWorkShowing plays the same role for ShowStopWork and tmrStop.
            If Not StopWorkShowing Then tmrStop.Start()
        End If

        Dim LUsers As String = GetSetting(ᜁ.axi, ᜁ.axk, ᜁ.axm, "")
        Dim LUsers_M As String = GetSetting(ᜁ.ᠠᜇ, ᜁ.ᠢᜇ, ᜁ.ᠤᜇ, "")

        ' A zero or non-numeric user count clears the label. LUsers_M = "1" selects a different
        ' pair of text pieces to place around the count.
        If Val(LUsers) = 0.0 Then
            LU.Text = ""
        ElseIf LUsers_M = "1" Then
            LU.Text = LUsers_M & ᜁ.ᠦᜇ & LUsers & ᜁ.ᠨᜇ
        Else
            LU.Text = LUsers_M & ᜁ.ᠪᜇ & LUsers & ᜁ.ᠬᜇ
        End If

        Dim iTmp As Integer = Val(GetSetting(ᜁ.ᠮᜇ, ᜁ.ᠰᜇ, ᜁ.ᠲᜇ, ""))
        ' btnLoad turns grey when the stored count matches the rows in DT_Full, and LightCoral
        ' when it does not.
        If iTmp = DT_Full.Rows.Count Then
            btnLoad.BackColor = ColorTranslator.FromOle(RGB(128, 127, 131))
        Else
            btnLoad.BackColor = LightCoral
        End If

        ' The stored number is divided by 1000 before formatting, so "2500" becomes 2.5 in the
        ' ᜁ.ᡈᜇ format.
        Dim sTmp2 As String = Format(Val(GetSetting(ᜁ.ᡂᜇ, ᜁ.ᡄᜇ, ᜁ.ᡆᜇ, "")) / 1000, ᜁ.ᡈᜇ)
        Dim sTmp As String = ᜁ.ᡊᜇ & GetSetting(ᜁ.ᡌᜇ, ᜁ.ᡎᜇ, ᜁ.ᡐᜇ, "") & ᜁ.ᡒᜇ _
        & ᜁ.ᡔᜇ & sTmp2 & ᜁ.ᡖᜇ _
        & GetSetting(ᜁ.ᡀᜇ, ᜁ.ᡚᜇ, ᜁ.ᡜᜇ, "") & ᜁ.ᡞᜇ _
        & GetSetting(ᜁ.ᡠᜇ, ᜁ.ᡢᜇ, ᜁ.ᡤᜇ, "") & ᜁ.ᡦᜇ

        ' The title is rebuilt from FormTitle on every pass, so the added pieces never pile up.
        Me.Text = FormTitle & sTmp
        tmrChecker.Start()
        On Error GoTo 0
    End Sub

    Private Sub ShowSystemInfo()
        InfoShowing = True
        tmrSYS.Stop()
        ' An error jumps to Herr, which abandons the rest of the loop.
        On Error GoTo Herr

        If GetSetting(ᜁ.ᡨᜇ, ᜁ.ᡪᜇ, ᜁ.ᡬᜇ, "") > "0" Then
            Dim sAgentInfo As String = GetSetting(ᜁ.ᡮᜇ, ᜁ.ᡰᜇ, ᜁ.ᡲᜇ, "")
            Dim sMsgsInfo As String = GetSetting(ᜁ.ᢂᜇ, ᜁ.ᢄᜇ, ᜁ.axo, "")
            Dim sLocInfo As String = GetSetting(ᜁ.ᢈᜇ, ᜁ.ᢊᜇ, ᜁ.ᢌᜇ, "")
            Dim sPath As String = StartPath & ᜁ.ᢎᜇ
            Dim sFile As String = ""
            Dim sFileFTP As String = ""

            ' Up to three files are handled in a fixed order. An empty name ends the loop, so the
            ' later slots are skipped too.
            For I As Integer = 1 To 3
                If I = 1 Then
                    If sAgentInfo = "" Then Exit For
                    sFile = sPath & sAgentInfo & ᜁ.ᢐᜇ
                    sFileFTP = sAgentInfo & ᜁ.ᢒᜇ
                ElseIf I = 2 Then
                    If sMsgsInfo = "" Then Exit For
                    sFile = sPath & sMsgsInfo & ᜁ.ᢔᜇ
                    sFileFTP = sMsgsInfo & ᜁ.ᢖᜇ
                Else
                    If sLocInfo = "" Then Exit For
                    sFile = sPath & sLocInfo & ᜁ.ᢀᜇ
                    sFileFTP = sLocInfo & ᜁ.ᢚᜇ
                End If

                ' A file already in the local folder is neither downloaded nor shown again, so
                ' each file is shown once per local copy.
                If Not FileExists(sFile) Then
                    Using ftpClient As New Ftp
                        With ftpClient
                            .Mode = FtpMode.Passive
                            .Connect(ServerIP, 21)
                            .Login(MB_Sys, FreePassFTP)
                            .ChangeFolder(ᜁ.ᢜᜇ)

                            If .FileExists(sFileFTP) Then
                                .Download(sFileFTP, sFile)
                                If Err.Number = 0 AndAlso FileExists(sFile) Then
                                    ' The FTP session is closed before the modal dialog, so it is
                                    ' not held open while the user reads.
                                    .Close()
                                    With f_810_Information
                                        .FCX = FCX
                                        .FCY = FCY
                                        .TextType = e_TxtType.FILE
                                        .TextOrFileName = sFile
                                        .Title = ᜁ.ᢞᜇ
                                        .ShowDialog()
                                    End With
                                End If
                            End If
                        End With
                    End Using
                End If
            Next
        ElseIf GetSetting(ᜁ.ᢠᜇ, ᜁ.ᢢᜇ, ᜁ.ᢤᜇ, "") > "0" Then
            If MsgEx(ᜁ.ᢦᜇ, enmMsgTypes.mQuestion, FCX, FCY, ᜁ.ᢨᜇ, enmColorTheme.Metalic) = enmMsgResult.mYes Then Me.Close()
        ElseIf GetSetting(ᜁ.ᢪᜇ, ᜁ.axs, ᜁ.axu, "") > "0" _
        AndAlso MsgEx(ᜁ.ᢰᜇ, enmMsgTypes.mQuestion, FCX, FCY, ᜁ.ᢲᜇ, enmColorTheme.Metalic) = enmMsgResult.mYes Then
            Me.Close()
        End If

' Any error jumps here and skips the remaining files. InfoShowing is still cleared so later ticks can run
' ShowSystemInfo again.
Herr:
        CloseForm(f_810_Information)
        InfoShowing = False
    End Sub

    Private Sub ShowStopWork()
        tmrStop.Stop()
        StopWorkShowing = True
        On Error Resume Next
        Dim sTmp As String = ""
        Dim sTmp2 As String = ""

        ' A stored count above 0 takes precedence over the two closing cases below.
        Dim iTmp As Integer = Val(GetSetting(ᜁ.ᣂᜇ, ᜁ.ᣄᜇ, ᜁ.ᣆᜇ, ""))
        If iTmp > 0 Then
            sTmp2 = ᜁ.ᣈᜇ
            sTmp = GetSetting(ᜁ.ᣊᜇ, ᜁ.ᣌᜇ, ᜁ.ᣎᜇ, "")

            ' Without stored text, the message depends on the count: 1 uses a single phrase, 2 to
            ' 9 one wording, 10 and more another. For iTmp = 3 the text is ᜁ.ᣈᜇ & ᜁ.ᣒᜇ & "3" &
            ' ᜁ.ᣔᜇ.
            If sTmp = "" Then
                If iTmp < 10 Then
                    If iTmp = 1 Then
                        sTmp2 = sTmp2 & ᜁ.ᣐᜇ
                    Else
                        sTmp2 = sTmp2 & ᜁ.ᣒᜇ & iTmp.ToString & ᜁ.ᣔᜇ
                    End If
                Else
                    sTmp2 = sTmp2 & ᜁ.ᣖᜇ & iTmp.ToString & ᜁ.ᣀᜇ
                End If
            Else
                sTmp2 = sTmp
            End If

            With f_999_StopWork
                .MsgTxt = sTmp2
                ' The dialog is modal, so tmrStop stays stopped until it is dismissed. Only
                ' PaintFlaggedButtons starts the timer again.
                .ShowDialog()
                CloseForm(f_999_StopWork)
            End With
        ElseIf GetSetting(ᜁ.ᣚᜇ, ᜁ.ᣜᜇ, ᜁ.ᣞᜇ, "") > "0" Then
            MsgEx(ᜁ.ᣠᜇ, enmMsgTypes.mStop, FCX, FCY, ᜁ.ᣢᜇ, enmColorTheme.Metalic)
            Me.Close()
        ElseIf GetSetting(ᜁ.ᣤᜇ, ᜁ.ᣦᜇ, ᜁ.ᣨᜇ, "") > "0" Then
            sTmp = GetSetting(ᜁ.ᣪᜇ, ᜁ.ᣬᜇ, ᜁ.ᣮᜇ, "")
            If sTmp = "" Then
                sTmp2 = ᜁ.ᣰᜇ
            Else
                sTmp2 = ᜁ.ᣲᜇ & sTmp & "."
            End If
            MsgEx(sTmp2 & ᜁ.ᤂᜇ, enmMsgTypes.mStop, FCX, FCY, ᜁ.ᤄᜇ, enmColorTheme.Metalic)
            Me.Close()
        End If

        ' StopWorkShowing is cleared even after Me.Close, so the flag is not left set on any path.
        CloseForm(f_999_StopWork)
        StopWorkShowing = False
    End Sub

    Private Sub BW_IP_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BW_IP.DoWork
        Dim bClose As Boolean = False
        Dim sTmp As String
        Dim bShowID As Boolean
        Dim sIP As String
        Dim sIP1 As String
        Dim sIP2 As String
        Dim sIP3 As String

        On Error GoTo Herr
        sTmp = GetSetting(ᜁ.ᤆᜇ, ᜁ.ᤈᜇ, ᜁ.ᤊᜇ, "")
        bShowID = False

        If sTmp = "1" Then bShowID = True

        sIP1 = GetSetting(ᜁ.ᤌᜇ, ᜁ.ᤎᜇ, ᜁ.ᤐᜇ, "")
        sIP2 = GetSetting(ᜁ.ᤒᜇ, ᜁ.ᤔᜇ, ᜁ.ᤖᜇ, "")

        ' These two settings are cleared at the start of every attempt, whether or not it
        ' succeeds.
        SaveSetting(ᜁ.ᤀᜇ, ᜁ.ᤚᜇ, ᜁ.ᤜᜇ, "")
        SaveSetting(ᜁ.ᤞᜇ, ᜁ.axy, ᜁ.aya, "")

        If sIP1.Length > 0 Then
            Dim ipParts() As String = Split(sIP1, ".")
            If Not ipParts.Length = 4 Then sIP1 = DeCryptor(sIP1, CryptoKey)
        End If

        If sIP2.Length > 0 Then
            Dim ipParts() As String = Split(sIP2, ".")
            If Not ipParts.Length = 4 Then sIP2 = DeCryptor(sIP2, CryptoKey)
        End If

        sIP3 = GetSetting(ᜁ.ayc, ᜁ.aye, ᜁ.ayg, "")
        sIP = GetIpAddress()
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        If sIP = "" Then
            ' With no address, bClose is set, so tmrIP is not restarted.
            bClose = True
        Else
            If sIP <> sIP3 Then SaveSetting(ᜁ.ayi, ᜁ.ayk, ᜁ.aym, sIP)

            ' The current address fills slot 1 when that slot is empty, and otherwise goes to slot
            ' 2 unless it already matches slot 1. With slot 1 "A", slot 2 empty and current "B",
            ' slot 2 becomes "B". When the current address equals slot 1, slot 2 is emptied if it
            ' is the same.
            If sIP1 = "" Then
                sIP1 = sIP
                If sIP2 = sIP Then sIP2 = ""

            ElseIf sIP1 = sIP Then
                If sIP2 = sIP Then sIP2 = ""

            ElseIf sIP2 <> sIP Then
                sIP2 = sIP

            End If

            ' Both slots are encrypted before writing, an empty slot 2 included.
            sIP1 = EnCryptor(sIP1, CryptoKey)
            sIP2 = EnCryptor(sIP2, CryptoKey)

            If OpenDataBase(Nothing, 0) Then
                sTmp = ᜁ.ayo & sIP1 & ᜁ.ayq & sIP2 & ᜁ.ays & UserID.ToString
                ExecuteNonQueryCommand(sTmp, Nothing, 0)
                ' bClose is set only after the update has run. A failed open, or an error that
                ' jumps to Herr, leaves it False and the timer retries.
                bClose = True
            End If
        End If

Herr:
        If Not bClose Then tmrIP.Start()
    End Sub

    Private Sub LoadTables(ByVal loadWhat As enmStepsTable)
        On Error GoTo Herr
        ' ConnectionState.Closed is 0 and Open is 1, so OpenDataBase is called in either state,
        ' and a failure skips all loading.
        If DB.State <= ConnectionState.Open AndAlso Not OpenDataBase(FCX, FCY) Then GoTo Herr

        ' Main and Both reload DT_Main; a failed open closes it and skips the Full load.
        If loadWhat = enmStepsTable.Main OrElse loadWhat = enmStepsTable.Both Then
            sTmp = ᜁ.ayu
            CloseTable(DT_Main)
            If OpenTable(DT_Main, sTmp, e_ShowMsg.yes, FCX, FCY, Nothing) = False Then
                CloseTable(DT_Main)
                GoTo Herr
            End If

            With DT_Main.ExtendedProperties
                ' Two empty extended properties are added to each freshly opened DT_Main.
                .Add(ᜁ.ayw, "")
                .Add(ᜁ.ayy, "")
            End With
        End If

        If loadWhat = enmStepsTable.Full OrElse loadWhat = enmStepsTable.Both Then
            sTmp = ᜁ.aza
            CloseTable(DT_Full)
            ' A failed Full load only closes DT_Full and does not jump to Herr.
            If OpenTable(DT_Full, sTmp, e_ShowMsg.yes, FCX, FCY, Nothing) = False Then CloseTable(DT_Full)

        End If
Herr:
        ' Every path, errors included, ends by closing the connection.
        CloseDataBase(DB)
    End Sub
#End Region

End Class
