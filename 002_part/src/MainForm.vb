Imports Limilabs.FTP.Client

Public Class MainForm

#Region " Объявление "

#Region " API Declarations "

    Private Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As Long) As Long

#End Region

    ''' <summary>
    ''' The two fonts shared by the status buttons and the day buttons. Regular goes with black text
    ''' for an unselected day or a cleared flag. Bold goes with red text for the selected day or a
    ''' flag that is set in the settings store.
    ''' </summary>
    Private fontRegular As Font = AppState.CreateFont(TextValues.ᜎ, 9.75F, False, False, False, False)
	Private fontBold As Font = AppState.CreateFont(TextValues.ᜐ, 9.75F, True, False, False, False)

    ''' <summary>
    ''' Gate for the year and month combo handlers. It stays False until Shown has drawn the first
    ''' listing. Code that sets SelectedIndex itself drops it to False around the change, so the
    ''' handler does not start a second ShowListing.
    ''' </summary>
    Private isReady As Boolean = False

    Private count1 As Integer = 0
	Private msgFileOld As String = ""
    ''' <summary>
    ''' Full path of the companion executable. Load sets it before its version check, and
    ''' WorkerLaunchUpdate starts that file with the user name whenever the path is non-empty.
    ''' </summary>
    Private toolFileName As String = ""
	''' <summary>
	''' Read from settings in Load through Val, so a missing or non-numeric value gives 0. Only a
	''' positive value lets WorkerLaunchTool start updateFileName, and the number itself is passed
	''' as the command-line argument.
	''' </summary>
	Private updateRunTime As Integer = 0
	Private updateFileName As String = ""
    ''' <summary>
    ''' Re-entrancy latch for ShowListing. While a listing loads, its DoEvents calls let clicks,
    ''' combo changes and timer ticks run, so any nested call returns True at once without touching
    ''' the view.
    ''' </summary>
    Private isListing As Boolean = False
    ''' <summary>
    ''' needNotify and needReload are recomputed on each status pass. isNotified records that the
    ''' taskbar flash has been started, so it is started only once and is only cleared again when
    ''' the window is activated.
    ''' </summary>
    Private needNotify As Boolean = False
    Private needReload As Boolean = False
    Private isNotified As Boolean = False
	''' <summary>
	''' Taken from the first row of the downloaded configuration and opened through the shell when
	''' LabelWebsite is clicked.
	''' </summary>
	Private websiteUrl As String = ""

#End Region

#Region " Процедуры "

#Region " Init "

	''' <summary>
	''' Startup runs in a fixed order: server ping, local folders, the configuration downloaded over
	''' FTP, resolving the login name, a start block, self-update, the tool version check, screen
	''' fit, then worker setup. Every refusal and every runtime error ends at L3, which closes the
	''' form before it is shown.
	''' </summary>
	Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ? Функция: Init Application ...
        '--------------------------------------------------------------------------------------------------------
        Dim SQLtable As DataTable

		SQLtable = Nothing
		' From here on a failed FTP call, a missing column in the configuration row or a bad cast
		' all jump to L3. Such errors end startup exactly as an explicit refusal does.
		On Error GoTo L3

		Limilabs.FTP.Licensing.LicenseHelper.UseMachineKeyStore(True)

		' If AppState.Ping fails within 1000 ms, the form closes before any folder is created or
		' any FTP session is opened.
		If Not AppState.Ping("", 1000) Then
			' Недоступность сервера
			GoTo L3
        End If

#Region " Проверить наличие и создать директории проги "

		' Every later path is built on AppState.StartPath: message folders, the tool, updates and
		' downloaded notes. With a debugger attached that path comes from a fixed value instead of
		' the executable's folder.
		If System.Diagnostics.Debugger.IsAttached Then
			AppState.StartPath = TextValues.ᢄ
		Else
			AppState.StartPath = System.Windows.Forms.Application.StartupPath & TextValues.go
		End If

		' Each directory is tested and created first, and only then gets its trailing suffix
		' appended. The existence checks therefore see the bare folder, while later users of
		' MsgDir and SysMsgDir see the extended string.
		AppState.MsgDir = AppState.StartPath & TextValues.ᢈ
        If Not My.Computer.FileSystem.DirectoryExists(AppState.MsgDir) Then
            My.Computer.FileSystem.CreateDirectory(AppState.MsgDir)
        End If
		AppState.MsgDir &= TextValues.ᢊ
		AppState.SysMsgDir = AppState.MsgDir & TextValues.ᢌ		' Системные сообщения
        If Not My.Computer.FileSystem.DirectoryExists(AppState.SysMsgDir) Then
            My.Computer.FileSystem.CreateDirectory(AppState.SysMsgDir)
        End If
		AppState.SysMsgDir &= TextValues.ᢎ

#End Region

        Dim FileNum As Integer
		Dim BegYear As String = ""
		Dim CurrentYear As String = ""
		Dim NewYear As String = ""
		Dim LastMonth As String = ""
		Dim MsgFileNew As String = "", RepDir As String = ""
		Dim RunTime_New As String = ""
		Dim RunTime_FIL As String = ""
		Dim RunTime_Last As Short = 0
		Dim IsVide As String = ""
		Dim savedLogin As String = ""

        ' Считать файл конфигурации
		Using client As New Ftp
			' Passive mode, port 21, then login with the settings account. The same
			' connect-and-login pattern repeats for every FTP use in this form, each with its own
			' account name from AppState.
			With client
				.Mode = FtpMode.Passive
				.Connect(AppState.ServerIP, 21)
				.Login(AppState.MB_Settings, AppState.PassFTP)
				If .FileExists(TextValues.ᢐ) Then
					' Считать "Файл установки"
					Dim configBytes() As Byte = .Download(TextValues.ᢒ)
					' The downloaded bytes are decoded with Encoding.Default before parsing. The
					' reader settings below prohibit DTDs and set no resolver, so ReadXml fills
					' the table from this text alone.
					Dim cnfg As String = System.Text.Encoding.Default.GetString(configBytes).ToString
					' Загрузить в таблицу
					Dim sr As System.IO.StringReader = New System.IO.StringReader(cnfg)
					SQLtable = New DataTable
					Dim xmlSettings As New System.Xml.XmlReaderSettings()
					xmlSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
					xmlSettings.XmlResolver = Nothing
					SQLtable.ReadXml(System.Xml.XmlReader.Create(sr, xmlSettings))
					With SQLtable
						' Only the first row is used. An empty table closes the form, as a missing
						' file does in the Else branch. Each CType throws when its column is
						' absent, and for RunTime_Last also when the value does not fit a Short;
						' either way control lands on L3.
						If .Rows.Count = 0 Then
							GoTo L3
						Else
							Dim row As DataRow = .Rows(0)
							BegYear = CType(row(TextValues.ᢔ), String)
							CurrentYear = CType(row(TextValues.ᢖ), String)
							NewYear = CType(row(TextValues.ᢀ), String)

							RunTime_FIL = CType(row(TextValues.ᢚ), String)
							RunTime_New = CType(row(TextValues.ᢜ), String)
							RunTime_Last = CType(row(TextValues.ᢞ), Short)
							LastMonth = CType(row(TextValues.ᢠ), String)

							IsVide = Crypto.DeCryptor(CType(row(TextValues.ᢢ), String), AppState.CryptKey)
							RepDir = CType(row(TextValues.ᢤ), String)
							websiteUrl = CType(row(TextValues.ᢦ), String)
							row = Nothing
						End If
					End With
				Else
					GoTo L3
				End If
			End With
		End Using

		' Считываем настройки
		Dim LogName As String = GetSetting(TextValues.ᢨ, TextValues.ᢪ, TextValues.gs, "")
		savedLogin = GetSetting(TextValues.gu, TextValues.ᢰ, TextValues.ᢲ, "")
		' IsSavePass is True whenever that setting holds any text. Only then is savedLogin
		' decrypted; otherwise the stored value is kept as read.
		Dim IsSavePass As Boolean = IIf(GetSetting(TextValues.ᣂ, TextValues.ᣄ, TextValues.ᣆ, "") = "", False, True)
		Dim InputName As String = ""

		LogName = Crypto.DeCryptor(LogName, AppState.CryptKey)
		If IsSavePass Then savedLogin = Crypto.DeCryptor(savedLogin, AppState.CryptKey)

		' Если пустые переменные (первый запуск)
		If LogName = "" Then
			If savedLogin = "" Then
				' The prompt loop only leaves with a valid name or by closing. An empty or
				' cancelled InputBox closes the form. A name over 15 characters, or one holding
				' any character of TextValues.ᣐ, shows an error and prompts again, prefilled with
				' the rejected text.
				Do While True
					InputName = InputBox(TextValues.ᣈ, TextValues.ᣊ, InputName)
					InputName = Trim(InputName)
					If InputName = "" Then GoTo L3
					If InputName.Length > 15 Then
						MsgBox(TextValues.ᣌ, MsgBoxStyle.Critical, TextValues.ᣎ)
					Else
						' Mid is 1-based, so FileNum runs from 1 to Length. Continue Do abandons
						' the character scan and returns to the InputBox.
						For FileNum = 1 To InputName.Length
							If InStr(TextValues.ᣐ, Mid(InputName, FileNum, 1)) > 0 Then
								MsgBox(TextValues.ᣒ, MsgBoxStyle.Critical, TextValues.ᣔ)
								Continue Do
							End If
						Next FileNum
						' With IsNew True, CheckUserFile refuses a name whose user file already
						' exists. For a free name it uploads an empty file, so a new account
						' exists on the server before the name is accepted.
						If Not CheckUserFile(InputName, True) Then Continue Do		' Проверка на существование файла пользователя
						LogName = InputName
						Exit Do
					End If
				Loop
			Else
				LogName = savedLogin
				If Not CheckUserFile(LogName, False) Then GoTo L3			' Проверка на существование файла пользователя
			End If
		Else
			If savedLogin = "" Then
				' Проверить наличие файла пользователя
				Dim fFTP12 As String = LogName & TextValues.ᣖ
				Using client As New Ftp
					With client
						.Mode = FtpMode.Passive
						.Connect(AppState.ServerIP, 21)
						.Login(AppState.MB_ChatUsers, AppState.PassFTP)
						If Not .FileExists(fFTP12) Then
							MsgBox(TextValues.ᣀ & LogName & TextValues.ᣚ, MsgBoxStyle.Critical, TextValues.ᣜ)
							GoTo L3
						End If
					End With
				End Using
			Else
				If LogName <> savedLogin Then LogName = savedLogin
				If Not CheckUserFile(LogName, False) Then GoTo L3
			End If
		End If

#Region " Заполнить таблицу текущими настройками "

		' The name is stored encrypted, so the next start takes the branch with a stored name and
		' skips the prompt. The second setting stores a path built on StartPath.
		AppState.UserName = LogName
		SaveSetting(TextValues.ᣞ, TextValues.ᣠ, TextValues.ᣢ, Crypto.EnCryptor(AppState.UserName, AppState.CryptKey))
		SaveSetting(TextValues.ᣤ, TextValues.ᣦ, TextValues.ᣨ, AppState.StartPath & TextValues.ᣪ)

#End Region

		' A positive RunTime_Last blocks startup for every user except the one equal to
		' TextValues.ᣬ. The suffix is chosen by count: exactly 1 uses ᣮ, 2 to 9 use ᣰ, and 10 or
		' more use ᣲ. For example, 4 gives "4" followed by ᣰ. The form then closes.
		If RunTime_Last > 0 AndAlso AppState.UserName <> TextValues.ᣬ Then
			If RunTime_Last < 10 Then
				If RunTime_Last = 1 Then
					AppState.sTmp = TextValues.ᣮ
				Else
					AppState.sTmp = RunTime_Last.ToString & TextValues.ᣰ
				End If
			Else
				AppState.sTmp = RunTime_Last.ToString & TextValues.ᣲ
			End If
			MsgBox(TextValues.ᤂ & AppState.sTmp, MsgBoxStyle.Information)
			GoTo L3
        Else
            ' Проверка обновлений самой программы
			If GetSetting(TextValues.ᤄ, TextValues.ᤆ, TextValues.ᤈ, "") = "1" Then
				' Была обработка
				SaveSetting(TextValues.ᤊ, TextValues.ᤌ, TextValues.ᤎ, "0")
				If AppState.FileExists(AppState.StartPath & TextValues.ᤐ) Then
					Process.Start(AppState.StartPath & TextValues.ᤒ)
				End If
            Else
				If RunTime_FIL.Length > 9 Then Call HandleVersionDownload(RunTime_FIL)
			End If
		End If

		Dim sVer1 As String = GetSetting(TextValues.ᤔ, TextValues.ᤖ, TextValues.ᤀ, "")
		' FormatVersion output is compared with the String operators < and >. The order is
		' therefore character by character, and these checks depend on the formatted versions
		' being comparable that way.
		Dim sVer1_last As String = AppState.FormatVersion(sVer1, False)
		Dim NewYear_conv As String = AppState.FormatVersion(NewYear, False)
		Dim sVer2 As String = Me.ProductVersion
		Dim sVer2_conv As String = AppState.FormatVersion(sVer2, False)
		Dim BegYear_conv As String = AppState.FormatVersion(BegYear, False)

		' A running version below the BegYear minimum triggers DownloadUpdate. A False result
		' closes the form. When the updater was started, DownloadUpdate has already called
		' Me.Close and returns False, so startup ends here as well.
		If sVer2_conv < BegYear_conv Then
			MsgBox(TextValues.ᤚ & Mid(BegYear, 3) & TextValues.ᤜ & sVer2 & ".", MsgBoxStyle.Information, TextValues.ᤞ)
			If Not DownloadUpdate(BegYear) Then GoTo L3			' Попытка обновиться
		End If

		' The larger of BegYear and NewYear, decided by the formatted comparison, is stored in its
		' raw form rather than its formatted form.
		SaveSetting(TextValues.gy, TextValues.ha, TextValues.hc, CType(IIf(BegYear_conv > NewYear_conv, BegYear, NewYear), String))

        ' Проверка обновлений инструмента
		If GetSetting(TextValues.he, TextValues.hg, TextValues.hi, "") = "1" Then
			' Была обработка ...
			SaveSetting(TextValues.hk, TextValues.hm, TextValues.ho, "0")
			If AppState.FileExists(AppState.StartPath & TextValues.hq) Then
				Process.Start(AppState.StartPath & TextValues.hs)
			End If
        Else
			If RunTime_New.Length > 9 Then Call HandleVersionDownload(RunTime_New)
		End If

		' The tool must exist and be at least CurrentYear, or the form closes with a message. When
		' it passes, it is started once here with the user name as its argument, and
		' WorkerLaunchUpdate relaunches it later.
		toolFileName = AppState.StartPath & TextValues.hu
		Dim ToolVer_old As String = ""
		If AppState.FileExists(toolFileName) Then
			ToolVer_old = FileVersionInfo.GetVersionInfo(toolFileName).FileVersion
			Dim ToolVer_old_conv As String = AppState.FormatVersion(ToolVer_old, False)
			Dim CurrentYear_conv As String = AppState.FormatVersion(CurrentYear, False)

			If ToolVer_old_conv < CurrentYear_conv Then
				MsgBox(TextValues.hw & ToolVer_old & TextValues.hy & Mid(CurrentYear, 3) & TextValues.ia, MsgBoxStyle.Information, TextValues.ic)
				GoTo L3
			Else
				System.Diagnostics.Process.Start(toolFileName, AppState.UserName)
			End If
		Else
			' Файл инструмента отсутствует
			If CurrentYear = "" Then
				AppState.sTmp = TextValues.ie
			Else
				AppState.sTmp = TextValues.ᥐ & CurrentYear & TextValues.ᥒ
			End If
			MsgBox(TextValues.ᥔ & AppState.sTmp, MsgBoxStyle.Information, TextValues.ᥖ)
			GoTo L3
		End If

		' Проверим Экран
        Dim workArea = My.Computer.Screen.WorkingArea
		' A window taller than the working area is shrunk to fit, and one wider than it closes the
		' application. Negative Left or Top values are clamped to 0 so the window starts on
		' screen.
		With Me
			If .Height > workArea.Height Then .Height = workArea.Height
            If .Width > workArea.Width Then
				MsgBox(TextValues.ig, MsgBoxStyle.Critical, TextValues.ᥚ)
				GoTo L3
            Else
				If .Left < 0 Then .Left = 0
                If .Top < 0 Then .Top = 0
            End If
        End With

        Me.Text = TextValues.ᥜ & Me.ProductVersion & TextValues.ᥞ & AppState.UserName & "]"

        'Ждем когда закончатся процессы загрузки
		Do While ProcessHelper.ProcessExists(TextValues.ᥠ)
			System.Threading.Thread.Sleep(500)
        Loop

        ' Фокус - в текст
        TextBoxHidden.Left = Me.Left - 3000
		updateRunTime = CInt(Val(GetSetting(TextValues.ᥢ, TextValues.ᥤ, TextValues.ᥦ, "")))
		If updateRunTime > 0 Then
			' updateFileName is cleared when the file is absent, and WorkerLaunchTool checks its
			' length before doing anything.
			updateFileName = AppState.StartPath & TextValues.ᥨ
			If Not AppState.FileExists(updateFileName) Then updateFileName = ""
        End If

        ' The tick handlers call CancelAsync on a busy worker, and these flags let those calls be
        ' made.
        WorkerLaunchUpdate.WorkerSupportsCancellation = True
		WorkerRefreshStatus.WorkerSupportsCancellation = True
		WorkerLaunchTool.WorkerSupportsCancellation = True
		SaveSetting(TextValues.ᥪ, TextValues.ᥬ, TextValues.ii, "0")

		Exit Sub
' The single exit for every refusal and error above. Calling Close during Load ends the form
' before Shown draws anything.
L3:
		Me.Close()

	End Sub

	Private Sub MainForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
		' Mono raises Shown even for a form that its Load has closed: nothing is shown then.
		If Me.IsDisposed Then Exit Sub

		' A stored "1" shows a one-time notice and is reset to "0" first, so the notice appears
		' once.
		If GetSetting(TextValues.ᥰ, TextValues.ᥲ, TextValues.ᜂᜂ, "") = "1" Then
			' Была обработка ...
			SaveSetting(TextValues.ᜄᜂ, TextValues.ᜆᜂ, TextValues.ᜈᜂ, "0")
			MsgBox(TextValues.ᜊᜂ, MsgBoxStyle.Information, TextValues.ᜌᜂ)
		End If

		' The form is disabled while the first listing downloads. ShowListing(0, True) loads
		' today's file and scrolls to its end, and only then does isReady let the combos react and
		' the four timers start the background cycles.
		Me.Enabled = False			' на всякий случай
		ShowListing(0, True)
		If Not Me.Enabled Then Me.Enabled = True	' на всякий случай

		isReady = True

		TimerLoadUpdates.Start()
		TimerLoadChat.Start()
		TimerLoadBackground.Start()
		TimerRefresh.Start()
		ButtonClose.Focus()

    End Sub

#End Region

	Private Sub MainForm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		If e.KeyCode = Keys.F1 Then AppState.ShowHelp()
	End Sub

	''' <summary>
	''' Activating the window stops any flash and clears isNotified, so the next status pass that
	''' finds flags can flash again. IsActivate is what the status passes read to decide whether to
	''' notify at all.
	''' </summary>
	Private Sub MainForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
		On Error Resume Next

		AppState.IsActivate = True

		isNotified = False
		AppState.FlashWindow(Me.Handle, 0)
		System.Windows.Forms.Application.DoEvents()

		On Error GoTo 0
	End Sub
	'
	Private Sub MainForm_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
		AppState.IsActivate = False
	End Sub

#Region " Time "

	'Автоматическое обновление cписка
	Private Sub TimerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefresh.Tick
		' The timer is stopped while RefreshStatus runs, because that call can wait about 10
		' seconds. This keeps ticks from piling up, and the timer restarts when the pass is done.
		On Error Resume Next
		TimerRefresh.Stop()
		RefreshStatus()
		TimerRefresh.Start()
		On Error GoTo 0
	End Sub

    ''' <summary>
    ''' One-shot focus move started at the end of ShowListing. It leaves the keyboard focus on the
    ''' off-screen text box.
    ''' </summary>
    Private Sub TimerFocus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFocus.Tick
		TimerFocus.Stop()
		TextBoxHidden.Focus()
	End Sub

    ''' <summary>
    ''' Each load timer drives one worker in a cycle: tick, stop the timer, run the worker, and
    ''' RunWorkerCompleted restarts the timer. The pairs are TimerLoadBackground with
    ''' WorkerLaunchTool, TimerLoadChat with WorkerLaunchUpdate, and TimerLoadUpdates with
    ''' WorkerRefreshStatus.
    ''' </summary>
    Private Sub TimerLoadBackground_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoadBackground.Tick
		On Error Resume Next
		TimerLoadBackground.Stop()
		If WorkerLaunchTool.IsBusy Then
			WorkerLaunchTool.CancelAsync()
            System.Windows.Forms.Application.DoEvents()
			WorkerLaunchTool.RunWorkerAsync()
        Else
			WorkerLaunchTool.RunWorkerAsync()
        End If
		On Error GoTo 0
	End Sub

	Private Sub TimerLoadChat_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoadChat.Tick
		On Error Resume Next
		TimerLoadChat.Stop()
		If WorkerLaunchUpdate.IsBusy Then
			WorkerLaunchUpdate.CancelAsync()
			System.Windows.Forms.Application.DoEvents()
			WorkerLaunchUpdate.RunWorkerAsync()
		Else
			WorkerLaunchUpdate.RunWorkerAsync()
		End If
		On Error GoTo 0
	End Sub

	Private Sub TimerLoadUpdates_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoadUpdates.Tick
		On Error Resume Next
		TimerLoadUpdates.Stop()
		If WorkerRefreshStatus.IsBusy Then
			WorkerRefreshStatus.CancelAsync()
			System.Windows.Forms.Application.DoEvents()
			WorkerRefreshStatus.RunWorkerAsync()
		Else
			WorkerRefreshStatus.RunWorkerAsync()
		End If
		On Error GoTo 0
	End Sub

#End Region

#Region " BackgroundWorker "

	''' <summary>
	''' Runs on a worker thread and reads only fields that Load filled in. It acts only when no
	''' process ᜎᜂ is running and a positive run count has an existing update file. It then waits
	''' for process ᜐᜂ to end before starting the file.
	''' </summary>
	Private Sub WorkerLaunchTool_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerLaunchTool.DoWork
		On Error Resume Next
		If Not ProcessHelper.ProcessExists(TextValues.ᜎᜂ) Then
			If updateRunTime > 0 Then
				If updateFileName.Length > 0 Then
					If AppState.FileExists(updateFileName) Then
						' The counter allows 11 checks with 1-second sleeps between them, about 10
						' seconds. If the process is still present on the 11th check, this cycle
						' gives up and the next timer tick tries again.
						Dim counter As Integer = 0
						Do While True
							If ProcessHelper.ProcessExists(TextValues.ᜐᜂ) Then
								counter += 1
                                If counter > 10 Then Exit Do
                                System.Threading.Thread.Sleep(1000)
                            Else
								System.Diagnostics.Process.Start(updateFileName, CType(updateRunTime, String))
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            End If
        End If
		On Error GoTo 0
	End Sub

	Private Sub WorkerLaunchTool_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerLaunchTool.RunWorkerCompleted
		TimerLoadBackground.Start()
	End Sub

	''' <summary>
	''' Starts the tool with the user name each time process ik is found absent. It waits the same
	''' way as WorkerLaunchTool, up to 11 checks about a second apart, before giving up for this
	''' cycle.
	''' </summary>
	Private Sub WorkerLaunchUpdate_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerLaunchUpdate.DoWork
		On Error Resume Next
		If toolFileName.Length > 0 Then
			Dim counter As Integer = 0
			Do While True
				If ProcessHelper.ProcessExists(TextValues.ik) Then
					counter += 1
                    If counter > 10 Then Exit Do
                    System.Threading.Thread.Sleep(1000)
                Else
					System.Diagnostics.Process.Start(toolFileName, AppState.UserName)
                    Exit Do
                End If
            Loop
		End If
		On Error GoTo 0

	End Sub

	Private Sub WorkerLaunchUpdate_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerLaunchUpdate.RunWorkerCompleted
		TimerLoadChat.Start()
	End Sub

	''' <summary>
	''' Only waits here; the buttons are not touched. If either process is still running after 11
	''' checks, e.Cancel makes the completion handler see Cancelled and skip reading the flags.
	''' </summary>
	Private Sub WorkerRefreshStatus_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerRefreshStatus.DoWork
		On Error Resume Next
		Dim counter As Integer
		counter = 0
		Do While True
			If ProcessHelper.ProcessExists(TextValues.im) OrElse ProcessHelper.ProcessExists(TextValues.ip) Then
				counter += 1
				If counter > 10 Then e.Cancel = True : Exit Sub
				System.Threading.Thread.Sleep(1000)
			Else
				Exit Do
			End If
		Loop
		On Error GoTo 0
	End Sub

	Private Sub WorkerRefreshStatus_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerRefreshStatus.RunWorkerCompleted
		On Error Resume Next
		Dim isTodayFlag As Boolean = False
		Dim isFileFlag As Boolean
		Dim isLsFlag As Boolean = False
		' The buttons are marked here, on the form's thread: DoWork only waits for the loading processes.
		If Not e.Cancelled Then
			isFileFlag = False
			needReload = False
			needNotify = False
			' This is a String comparison, so any value sorting after "0", such as "1", asks for a
			' reload and is reset to "0". In that branch the Today button keeps its current look.
			If GetSetting(TextValues.ᜀᜂ, TextValues.it, TextValues.iv, "") > "0" Then
				' Если уже была такая обработка, то делаем упрощенное сообщение
				needReload = True
				SaveSetting(TextValues.iw, TextValues.ᜠᜂ, TextValues.ᜢᜂ, "0")
			Else
				' A flag counts as clear only when it reads exactly "0". A missing value, returned
				' as the supplied default, marks the button bold and red.
				If GetSetting(TextValues.ᜤᜂ, TextValues.ᜦᜂ, TextValues.ᜨᜂ, "") = "0" Then
					ButtonToday.Font = fontRegular
					ButtonToday.ForeColor = Color.Black
				Else
					ButtonToday.Font = fontBold
					ButtonToday.ForeColor = Color.Red
					isTodayFlag = True
				End If
			End If
			System.Windows.Forms.Application.DoEvents()
			' While LsForm is open, ButtonLs_Click has already cleared this button, so the pass
			' leaves it alone.
			If Not AppState.WorkingWithLS Then
				If GetSetting(TextValues.ᜪᜂ, TextValues.ᜬᜂ, TextValues.ᜮᜂ, "") = "0" Then
					ButtonLs.Font = fontRegular
					ButtonLs.ForeColor = Color.Black
				Else
					ButtonLs.Font = fontBold
					ButtonLs.ForeColor = Color.Red
					isLsFlag = True
				End If
			End If
			If GetSetting(TextValues.ᜰᜂ, TextValues.ix, TextValues.ᝂᜂ, "") = "0" Then
				ButtonOpenFile.Font = fontRegular
				ButtonOpenFile.ForeColor = Color.Black
			Else
				ButtonOpenFile.Font = fontBold
				ButtonOpenFile.ForeColor = Color.Red
				isFileFlag = True
			End If
			System.Windows.Forms.Application.DoEvents()
			' Если окно неактивно и есть новые отметки - сигнализировать
			If Not AppState.IsActivate AndAlso Not AppState.SubForms AndAlso (isTodayFlag OrElse isLsFlag OrElse isFileFlag) Then
				needNotify = True
			End If
		End If
		On Error GoTo 0
		' The flash starts once, with count 999, and isNotified then stays True. When a later pass
		' has nothing to notify, the flash is stopped but isNotified is not cleared. A new flash
		' therefore waits until Activated resets it.
		If needNotify Then
			If Not isNotified Then
				AppState.FlashWindow(Me.Handle, 999)
				System.Windows.Forms.Application.DoEvents()
				isNotified = True
			End If
		ElseIf isNotified Then
			AppState.FlashWindow(Me.Handle, 0)
		End If
		If needReload Then
			' Reloads today's listing scrolled to the end. ShowListing restarts TimerLoadUpdates,
			' which leads back here.
			ShowListing(0, True)
			needReload = False
		End If

		needNotify = False
		' This restarts the refresh timer that ShowListing stopped. The chain runs ShowListing,
		' TimerLoadUpdates, this worker, then TimerRefresh.
		TimerRefresh.Start()

	End Sub

#End Region

#Region " Forms "

	Private Sub LabelWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelWebsite.Click
		Process.Start(websiteUrl)
	End Sub

	Private Sub TextContent_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextContent.LinkClicked
		System.Diagnostics.Process.Start(e.LinkText)
    End Sub

#End Region

#End Region

#Region " Buttons "

	' О программе
	Private Sub LabelChangelog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelChangelog.Click
		' Shows a read-only RTF text in an 820 by 355 dialog with the caret at the end. The
		' default TextViewerForm instance is disposed after each use, so My.Forms hands out a
		' fresh one next time.
		On Error Resume Next
		AppState.sTmp = TextValues.ᝄᜂ
		With My.Forms.TextViewerForm
			.TextType = MailBooks.e_TxtType.RTF
			.TextOrFileName = AppState.sTmp
			.WidthForm = 820
			.HeightForm = 355
			.CaretToEnd = True
			.TextProtect = True
			.Title = TextValues.ᝆᜂ
			.ShowDialog()
			.Dispose()
		End With
		On Error GoTo 0
	End Sub

#Region " Buttons MasterView and Time "

	''' <summary>
	''' LabelTitle is built by ShowListing as day, month and year separated by dots, so Mid(…, 7, 4)
	''' is the shown year. An earlier year jumps to 31 December, a later year to 1 January, and the
	''' same year does nothing. isReady is dropped so setting ComboMonth does not list a second
	''' time.
	''' </summary>
	Private Sub ComboYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboYear.SelectedIndexChanged
        'Изменение года на листинге, с проверкой концов цикла.
		'---------------------------------------------------------------------------------------------------
		If isReady = False Then Exit Sub
		Dim CurrentMoth As String
		CurrentMoth = Mid(LabelTitle.Text, 7, 4)
		If ComboYear.Text < CurrentMoth Then
			isReady = False
			ComboMonth.SelectedIndex = 11
			isReady = True
			ShowListing(31)
		ElseIf ComboYear.Text > CurrentMoth Then
			isReady = False
			ComboMonth.SelectedIndex = 0
			isReady = True
			ShowListing(1)
		End If
	End Sub
    ' Переключение месяца на листинге
	Private Sub ComboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboMonth.SelectedIndexChanged
		' Mid(…, 4, 2) is the shown month. An earlier month opens its last day; for example, going
		' from March 2024 to February lists day 29 from DaysInMonth. A later month opens day 1,
		' and the same month does nothing.
		Dim TitleMonth As Integer
		If isReady = False Then Exit Sub
		TitleMonth = CInt(Val(Mid(LabelTitle.Text, 4, 2)))
		If ComboMonth.SelectedIndex + 1 < TitleMonth Then
			Dim nday As Integer = AppState.DaysInMonth(CInt(Val(ComboYear.Text)), ComboMonth.SelectedIndex + 1)
			ShowListing(CByte(nday))
		ElseIf ComboMonth.SelectedIndex + 1 > TitleMonth Then
			ShowListing(1)
		End If
    End Sub

#End Region

#Region " Buttons Day "

	' 1
	Private Sub ButtonDay1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay1.Click
		' Each day button passes its own number. ShowListing clamps it to the month length through
		' UpdateDayButtons, so 31 in April lists day 30.
		ShowListing(1)
	End Sub
	' 2
	Private Sub ButtonDay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay2.Click
		ShowListing(2)
	End Sub
	' 3
	Private Sub ButtonDay3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay3.Click
		ShowListing(3)
	End Sub
	' 4
	Private Sub ButtonDay4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay4.Click
		ShowListing(4)
	End Sub
	' 5
	Private Sub ButtonDay5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay5.Click
		ShowListing(5)
	End Sub
	' 6
	Private Sub ButtonDay6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay6.Click
		ShowListing(6)
	End Sub
	' 7
	Private Sub ButtonDay7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay7.Click
		ShowListing(7)
	End Sub
	' 8
	Private Sub ButtonDay8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay8.Click
		ShowListing(8)
	End Sub
	' 9
	Private Sub ButtonDay9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay9.Click
		ShowListing(9)
	End Sub
	' 10
	Private Sub ButtonDay10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay10.Click
		ShowListing(10)
	End Sub
	' 11
	Private Sub ButtonDay11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay11.Click
		ShowListing(11)
	End Sub
	' 12
	Private Sub ButtonDay12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay12.Click
		ShowListing(12)
	End Sub
	' 13
	Private Sub ButtonDay13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay13.Click
		ShowListing(13)
	End Sub
	' 14
	Private Sub ButtonDay14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay14.Click
		ShowListing(14)
	End Sub
	' 15
	Private Sub ButtonDay15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay15.Click
		ShowListing(15)
	End Sub
	' 16
	Private Sub ButtonDay16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay16.Click
		ShowListing(16)
	End Sub
	' 17
	Private Sub ButtonDay17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay17.Click
		ShowListing(17)
	End Sub
	' 18
	Private Sub ButtonDay18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay18.Click
		ShowListing(18)
	End Sub
	' 19
	Private Sub ButtonDay19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay19.Click
		ShowListing(19)
	End Sub
	' 20
	Private Sub ButtonDay20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay20.Click
		ShowListing(20)
	End Sub
	' 21
	Private Sub ButtonDay21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay21.Click
		ShowListing(21)
	End Sub
	' 22
	Private Sub ButtonDay22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay22.Click
		ShowListing(22)
	End Sub
	' 23
	Private Sub ButtonDay23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay23.Click
		ShowListing(23)
	End Sub
	' 24
	Private Sub ButtonDay24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay24.Click
		ShowListing(24)
	End Sub
	' 25
	Private Sub ButtonDay25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay25.Click
		ShowListing(25)
	End Sub
	' 26
	Private Sub ButtonDay26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay26.Click
		ShowListing(26)
	End Sub
	' 27
	Private Sub ButtonDay27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay27.Click
		ShowListing(27)
	End Sub
	' 28
	Private Sub ButtonDay28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay28.Click
		ShowListing(28)
	End Sub
	' 29
	Private Sub ButtonDay29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay29.Click
		ShowListing(29)
	End Sub
	' 30
	Private Sub ButtonDay30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay30.Click
		ShowListing(30)
	End Sub
	' 31
	Private Sub ButtonDay31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDay31.Click
		ShowListing(31)
	End Sub

#End Region

#Region " Buttons Foot "

	' Выход
	Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
		Me.Close()
	End Sub

    ' Сегодня
	Private Sub ButtonToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToday.Click
		On Error Resume Next
		' The slicing below expects the formatted text to start with a four-digit year, to hold
		' the month at positions 5 and 6, and to end with a two-digit day.
		Dim FullDate As String = Format(Now, TextValues.ᝈᜂ)
        Dim WorkYear As String = AppState.Lefts(FullDate, 4)
		Dim found, TodayDay, TodayMonthIndex As Integer
		TodayMonthIndex = CInt(Val(Mid(FullDate, 5, 2)) - 1)
		TodayDay = CInt(Val(AppState.Rights(FullDate, 2)))

		isReady = False
		' FindString returns -1 when the year is not in the combo list. That clears the selection
		' instead of choosing a year.
		found = ComboYear.FindString(WorkYear)
		ComboYear.SelectedIndex = found
		ComboMonth.SelectedIndex = TodayMonthIndex
		isReady = True

		ShowListing(CByte(TodayDay), True)

		On Error GoTo 0
	End Sub

	'Update List
	Private Sub ButtonTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTools.Click
		On Error Resume Next

		Dim AutoMSG As Boolean = False
		' SubForms suppresses flashing while the modal form is open. RefreshFile is read before
		' Dispose, and the default instance is set to Nothing so the next click builds a new
		' ToolsForm.
		AppState.SubForms = True							' Form.ShowDialog
		My.Forms.ToolsForm.ShowDialog()
		AutoMSG = My.Forms.ToolsForm.RefreshFile
        My.Forms.ToolsForm.Dispose()
        My.Forms.ToolsForm = Nothing
        If AutoMSG Then
			' A refresh request shows a DarkCyan notice (IsError 1), pauses the UI thread for one
			' second, then reloads the day being shown.
			ShowMessage(TextValues.ᝊᜂ, 1)
            System.Threading.Thread.Sleep(1000)
			ShowListing(CByte(AppState.ShowDay), True)
		End If
		AppState.SubForms = False							' Form.ShowDialog

		On Error GoTo 0
	End Sub

	Private Sub ButtonLs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLs.Click
		On Error Resume Next
		AppState.SubForms = True							' Form.ShowDialog	
		' WorkingWithLS keeps status passes from marking this button red while the dialog is open.
		' The stored flag is reset to "0" afterwards, so the next pass leaves the button black.
		AppState.WorkingWithLS = True
		ButtonLs.Font = fontRegular
		ButtonLs.ForeColor = Color.Black
		With My.Forms.LsForm
			.ShowDialog()
			.Dispose()
		End With
		My.Forms.LsForm = Nothing
		SaveSetting(TextValues.ᝌᜂ, TextValues.ᝎᜂ, TextValues.ᝐᜂ, "0")
		AppState.WorkingWithLS = False
		AppState.SubForms = False							' Form.ShowDialog

		On Error GoTo 0
	End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Call AppState.ShowHelp()
    End Sub


	' Обновление файла
    Private Sub ButtonOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenFile.Click
		On Error Resume Next
		Dim localFile As String = AppState.StartPath & TextValues.iz
		' The local file opens through its shell association. The flash is stopped only when both
		' other status buttons are already black. Starting TimerLoadBackground runs
		' WorkerLaunchTool again on the next tick.
		If AppState.FileExists(localFile) Then
			Process.Start(localFile)
            If ButtonLs.ForeColor = Color.Black AndAlso ButtonToday.ForeColor = Color.Black Then
				AppState.FlashWindow(Me.Handle, 0)
            End If
        End If
		ButtonOpenFile.Font = fontRegular
		ButtonOpenFile.ForeColor = Color.Black
		TimerLoadBackground.Start()
        On Error GoTo 0
    End Sub
#End Region

#Region " ShowListing() "
    ' Показ сообщений на заданную дату
    Private Function ShowListing(Optional ByVal DayX As Byte = 0, Optional ByVal IsLine As Boolean = False) As Boolean
        '..........................................................................................................
		Dim sFileName As String
        Dim FullDate As String
        Dim sMonth As String
        Dim sDate As String
        Dim sLastFile As String
        Dim TitleDate As String
        Dim iFunc As Boolean = False

        If isListing Then Return True
        ' TimerRefresh is not restarted here. TimerLoadUpdates, started at L0, leads through
        ' WorkerRefreshStatus to its completion handler, which starts TimerRefresh again.
        TimerRefresh.Stop()					' Остановка таймера

        ' Errors jump to L0. There the form is re-enabled, the timers are restarted and isListing
        ' is cleared, so a failed load cannot leave the latch set.
        On Error GoTo L0

		FullDate = ""
        sDate = ""
        sLastFile = ""
        LabelTitle.Text = ""
		ButtonTools.Enabled = False

        'Изменение состояния кнопок дней ...
		AppState.ShowDay = DayX

		isListing = True

		ShowMessage(TextValues.jb, 1)							' Индикация ожидания
		AppState.GetDateAndTime()

		Dim WorkYearNum As Integer
		Dim WorkMonNum As Integer
		Dim YearNum As Integer

        ' The year list is rebuilt from AppState.BegYear to the current year, and month and day
        ' come from WorkDate. For example, a WorkDate of 20240315 selects the last year 2024,
        ' month index 2 and day 15. Setting the combos fires their handlers, but isListing is
        ' already set, so those calls return at once.
        If DayX = 0 Then
			FullDate = AppState.Lefts(AppState.WorkDate, 6)
			WorkYearNum = CInt(Val(AppState.Lefts(FullDate, 4)))
			With ComboYear
				.Items.Clear()
				For YearNum = AppState.BegYear To WorkYearNum
					.Items.Add(YearNum)
				Next YearNum
				.SelectedIndex = .Items.Count - 1
			End With
			WorkMonNum = CInt(Val(AppState.Rights(FullDate, 2)) - 1)
			ComboMonth.SelectedIndex = WorkMonNum
			DayX = CByte(Val(AppState.Rights(AppState.WorkDate, 2)))
		End If

		' Заполнить ShowDate
		AppState.ShowYear = ComboYear.Text.ToString
		AppState.ShowMonth = ComboMonth.SelectedIndex + 1

		' Clamps the day to the month length; day 31 in February 2023 becomes 28. The clamped
		' value is then stored as ShowDay.
		DayX = CByte(UpdateDayButtons(CInt(Val(AppState.ShowYear)), AppState.ShowMonth, DayX))
		AppState.ShowDay = DayX

		sMonth = AppState.ShowYear & Format(AppState.ShowMonth, TextValues.jd)
		sDate = sMonth & Format(DayX, TextValues.ᝀᜂ)
		' The title has the form "dd.mm.yyyy" plus a suffix. The combo handlers rely on this
		' layout with Mid(…, 4, 2) and Mid(…, 7, 4).
		TitleDate = AppState.Rights(sDate, 2) & "." & Mid(sDate, 5, 2) & "." & AppState.ShowYear & TextValues.jg
		sFileName = sDate & TextValues.ji

		' The tools button is enabled only when the shown date is the working date.
		If sDate = AppState.WorkDate Then ButtonTools.Enabled = True

		LabelTitle.Text = TitleDate
		' Both dates are fixed-width digit strings, so String comparison follows calendar order
		' here.
		If (sDate < TextValues.jk) OrElse (sDate > AppState.WorkDate) Then
			' Полная очистка ...
			ShowMessage()
			iFunc = True
		Else
			' Попытка найти и считать файл
			Using client As New Ftp
				With client
					.Mode = FtpMode.Passive
					.Connect(AppState.ServerIP, 21)
					.Login(AppState.MB_Chat, AppState.PassFTP)
					' Each month has its own server folder named by sMonth. A missing folder or
					' missing day file leaves the default cleared view.
					If .FolderExists(sMonth) Then
						.ChangeFolder(sMonth)
						Application.DoEvents()

						'... Файл за выбранный день
						If .FileExists(sFileName) Then
							' До 3 попыток, пока файл полностью не придёт с сервера
							Dim isLoaded As Boolean = False
							Dim FileNum As Integer
							' Up to three download attempts. The loop leaves as soon as a download
							' returns any bytes, and ShowMessage(ᝠᜂ) reports the case where all
							' three came back empty.
							For FileNum = 1 To 3
								Dim fileBytes() As Byte = .Download(sFileName)
								Dim FileLenght As Long = .GetFileSize(sFileName)
								If Err.Number <> 0 Then
									Err.Clear()
								Else
									' sLastFile records the date and the server size, e.g.
									' 20240315-5120. It is saved below only when the shown date is
									' today.
									sLastFile = sDate & "-" & FileLenght.ToString
									Application.DoEvents()
									If fileBytes.Length <> 0 Then
										With TextContent
											' The bytes are decoded as UTF-8 and assigned as RTF.
											' IsLine moves the caret to the end so the newest
											' lines are visible.
											.Rtf = System.Text.Encoding.UTF8.GetString(fileBytes)
											Application.DoEvents()
											If IsLine Then
												.SelectionStart = .TextLength
												.ScrollToCaret()
											End If
											.Refresh()
										End With
										Application.DoEvents()
										isLoaded = True
										Exit For
									End If
								End If
							Next
							If Not isLoaded Then ShowMessage(TextValues.ᝠᜂ)
                        Else
							ShowMessage()
                        End If					' File for Post
                    Else
						ShowMessage()
                    End If						' Folder Year/Mon
            End With
        End Using

			'Сохранить дату и размер последнего просмотренного файла
			If (sDate = AppState.WorkDate) AndAlso (sLastFile > "") Then
				SaveSetting(TextValues.ᝢᜂ, TextValues.ᝤᜂ, TextValues.ᝦᜂ, sLastFile)
				SaveSetting(TextValues.ᝨᜂ, TextValues.ᝪᜂ, TextValues.ᝬᜂ, "0")
			End If

			' Фокус на кнопку текущего дня ...
			Dim dayButton As Button
			' Every control in PanelDays is read as a Button whose Text is its day number. The
			' panel must hold only such buttons.
			For Each dayButton In Me.PanelDays.Controls
				If Val(dayButton.Text) = AppState.ShowDay Then
					dayButton.Focus()
					Exit For
				End If
			Next dayButton
			iFunc = True
		End If

' Reached both after a normal load and on an error. If the loaded text, trimmed and upper-cased,
' starts with the four characters of ᝰᜂ, it is replaced by the default message.
L0:
		If Err.Number <> 0 Then
			ShowMessage(TextValues.ᝮᜂ)
			Err.Clear()
		Else
			If AppState.Lefts(TextContent.Text.TrimStart().ToUpper(), 4) = TextValues.ᝰᜂ Then ShowMessage()
		End If
		If Not Me.Enabled Then Me.Enabled = True
		' TimerLoadUpdates leads to the next status pass and the refresh timer. TimerFocus moves
		' focus to the hidden text box.
		TimerLoadUpdates.Start()
		TimerFocus.Start()
		isListing = False

		Return iFunc

	End Function

	''' <summary>
	''' Clears the view, inserts the prefix ងᜂ followed by the message, then styles the first
	''' Msg.Length characters counted from the very start, prefix included. The style is bold and
	''' centred, red for IsError 0 and DarkCyan otherwise, and the caret is placed after that span.
	''' </summary>
	Private Sub ShowMessage(Optional ByVal Msg As String = "", Optional ByVal IsError As Integer = 0)
        ' Очистить форму и вывести сообщение
        '..........................................................................................................
		If Msg = "" Then Msg = TextValues.jn
		Msg &= TextValues.គᜂ
		With TextContent
			.Text = ""
			.Clear()
			.SelectionStart = 0
			.SelectedText = TextValues.ងᜂ & Msg
			.SelectionStart = 0
			.SelectionLength = Msg.Length
			.SelectionFont = fontBold
			If IsError = 0 Then
				.SelectionColor = System.Drawing.Color.Red
			Else
				.SelectionColor = System.Drawing.Color.DarkCyan
			End If
			.SelectionAlignment = HorizontalAlignment.Center
			.SelectionLength = 0
			.SelectionStart = Msg.Length + 1
			.Refresh()
		End With
		System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Does the work of WorkerRefreshStatus and its completion handler in one call on the UI
    ''' thread. The wait of up to about 10 seconds therefore blocks the form. If either process is
    ''' still running after 11 checks, it returns without updating any button.
    ''' </summary>
    Private Sub RefreshStatus()
        '... Автоматическое обновление состояния ...
        '...........................................................................................................
        On Error Resume Next
        Dim isTodayFlag As Boolean = False
        Dim counter As Integer				' Счетчик на 10 повторений
        Dim isFileFlag As Boolean
        Dim isLsFlag As Boolean = False

        isFileFlag = False
        needReload = False
        needNotify = False
        counter = 0
        ' Проверки запущены ?
        Do While True
            If ProcessHelper.ProcessExists(TextValues.ឆᜂ) OrElse ProcessHelper.ProcessExists(TextValues.ឈᜂ) Then
                counter += 1
                If counter > 10 Then
                    Exit Sub
                Else
                    System.Threading.Thread.Sleep(1000)
                End If
            Else
                Exit Do
            End If
        Loop

		' A value sorting after "0" reloads today's listing and resets the value to "0". In that
		' case the Today button keeps its current look.
		If GetSetting(TextValues.ដᜂ, TextValues.ឌᜂ, TextValues.ណᜂ, "") > "0" Then
			' Если уже была такая обработка, то делаем упрощенное сообщение
			needReload = True
			SaveSetting(TextValues.ថᜂ, TextValues.ធᜂ, TextValues.បᜂ, "0")
		Else
			If GetSetting(TextValues.ពᜂ, TextValues.កᜂ, TextValues.រᜂ, "") = "0" Then
				ButtonToday.Font = fontRegular
				ButtonToday.ForeColor = Color.Black
			Else
				ButtonToday.Font = fontBold
				ButtonToday.ForeColor = Color.Red
				isTodayFlag = True
			End If
		End If
        System.Windows.Forms.Application.DoEvents()
        If Not AppState.WorkingWithLS Then
			If GetSetting(TextValues.វᜂ, TextValues.ឞᜂ, TextValues.ហᜂ, "") = "0" Then
				ButtonLs.Font = fontRegular
				ButtonLs.ForeColor = Color.Black
			Else
				ButtonLs.Font = fontBold
				ButtonLs.ForeColor = Color.Red
				isLsFlag = True
			End If
		End If
		System.Windows.Forms.Application.DoEvents()

		If GetSetting(TextValues.អᜂ, TextValues.ឤᜂ, TextValues.ឦᜂ, "") = "0" Then
			ButtonOpenFile.Font = fontRegular
			ButtonOpenFile.ForeColor = Color.Black
		Else
			ButtonOpenFile.Font = fontBold
			ButtonOpenFile.ForeColor = Color.Red
			isFileFlag = True
		End If
		System.Windows.Forms.Application.DoEvents()

		' Если окно неактивно и есть новые отметки - сигнализировать
		If Not AppState.IsActivate AndAlso Not AppState.SubForms AndAlso (isTodayFlag OrElse isLsFlag OrElse isFileFlag) Then
			needNotify = True
		End If

		' Совместим состояния
		If needNotify Then
			If Not isNotified Then
				AppState.FlashWindow(Me.Handle, 999)
				System.Windows.Forms.Application.DoEvents()
				isNotified = True
			End If
		ElseIf isNotified Then
			AppState.FlashWindow(Me.Handle, 0)
		End If
		If needReload Then
			ShowListing(0, True)
			needReload = False
		End If
		needNotify = False

        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Returns True when the user file exists or was created. With IsNew True, an existing file is
    ''' refused with a message. A missing file is created by uploading an empty byte array and
    ''' checked again. Any error jumps to L1 and returns False.
    ''' </summary>
    Private Function CheckUserFile(ByVal UserName As String, Optional ByVal IsNew As Boolean = False) As Boolean
        ' Проверка наличия файла пользователя и его создание ...
        '--------------------------------------------------------------------------------------------------------
        Dim userFile As String
        Dim Result As Boolean = False

		On Error GoTo L1
		userFile = UserName & TextValues.ឨᜂ
		Using client As New Ftp
			With client
				.Mode = FtpMode.Passive
				.Connect(AppState.ServerIP, 21)
				.Login(AppState.MB_ChatUsers, AppState.PassFTP)

				' Существует файл пользователя ?
				If .FileExists(userFile) Then
                    ' Если задано - Новая Учётная запись - ошибка
					If IsNew Then
						MsgBox(TextValues.ឪᜂ, MsgBoxStyle.Critical, TextValues.ឬᜂ)
						Return Result
					End If
					Result = True
					Return Result
				End If

				Dim emptyBytes() As Byte = New Byte() {}
				.Upload(userFile, emptyBytes)
                System.Windows.Forms.Application.DoEvents()
                If .FileExists(userFile) Then
                    Result = True
                Else
					MsgBox(TextValues.ឮᜂ, MsgBoxStyle.Critical, TextValues.ឰᜂ)
                End If
            End With
        End Using

L1:
        Return Result
    End Function

    ''' <summary>
    ''' Clamps WorkDay to the month length and returns it; for example, 30 in February 2024 returns
    ''' 29. The matching button becomes bold, red and focused, and buttons past the last day are
    ''' disabled. An error returns the day as clamped so far.
    ''' </summary>
    Private Function UpdateDayButtons(ByVal WorkYear As Integer, ByVal WorkMon As Integer, ByVal WorkDay As Integer) As Integer
        ' Проверка кнопок и переключение дней ...
        '--------------------------------------------------------------------------------------------------------
		On Error GoTo L0
		Dim LastDay As Integer = AppState.DaysInMonth(WorkYear, WorkMon)
		If WorkDay > LastDay Then WorkDay = LastDay

		Dim dayButton As Button          ' Переменная для проверки кнопок дней ...
		For Each dayButton In Me.PanelDays.Controls
			If Val(dayButton.Text) = WorkDay Then
				dayButton.Font = fontBold
				dayButton.ForeColor = Color.Red
				dayButton.Focus()
			Else
				dayButton.Font = fontRegular
				dayButton.ForeColor = Color.Black
			End If
			If Val(dayButton.Text) > LastDay Then
				dayButton.Enabled = False
			Else
				dayButton.Enabled = True
			End If
		Next dayButton

L0:
		Return WorkDay

	End Function

    ''' <summary>
    ''' Fetches every plain file of the version folder on the updates account into StartPath. The
    ''' updater file itself is saved under a name prefixed with the version. Returns False when
    ''' login, folder or folder change fail, and also after the updater has been started and the
    ''' form closed. Otherwise it returns True.
    ''' </summary>
    Private Function DownloadUpdate(ByVal NewVersion As String) As Boolean
        ' Скачивание и запуск обновления программы ...
        '--------------------------------------------------------------------------------------------------------
		Dim updateFolder As String
		Dim iFunc As Boolean = False
		On Error Resume Next

		' When process ឲᜂ is running, the user is told, and process jw is killed if process ju is
		' running.
		If ProcessHelper.ProcessExists(TextValues.ឲᜂ) Then
			MsgBox(TextValues.jq, MsgBoxStyle.Information, TextValues.js)
			If ProcessHelper.ProcessExists(TextValues.ju) Then
				ProcessHelper.KillProcessByName(TextValues.jw)
			End If
		End If

		updateFolder = TextValues.jy & NewVersion
		Dim updaterName As String = TextValues.ka
		Using client As New Ftp
			With client
				.Mode = FtpMode.Passive
				.Connect(AppState.ServerIP, 21)
				.Login(AppState.MB_Updates, AppState.PassFTP)
				If Err.Number <> 0 Then GoTo L0

                ' Существует ли каталог "Обновления" (NewVersion)
                If Not .FolderExists(updateFolder) Then GoTo L0
				.ChangeFolder(updateFolder)
				If Err.Number <> 0 Then GoTo L0
				Dim FileName As String
				FileName = ""
				Dim ftpList As List(Of FtpItem) = .GetList()
				For Each item As FtpItem In ftpList
					' IsPlainFileName skips entries that would not stay a single file name once
					' appended to StartPath, such as "." or names with a directory separator.
					If item.IsFile AndAlso IsPlainFileName(item.Name) Then
						' Обновляется сам запускатель
						If item.Name = updaterName Then
							FileName = NewVersion & "_" & updaterName
							.Download(item.Name, AppState.StartPath & FileName)
						Else
							' The name is upper-cased before matching, so these Case values must
							' be upper-case to match. Each match stores "1" in settings for the
							' next start.
							Select Case item.Name.ToUpper()
								Case TextValues.kc
									SaveSetting(TextValues.ke, TextValues.kg, TextValues.ki, "1")
								Case TextValues.kj
									SaveSetting(TextValues.kl, TextValues.kn, TextValues.ៜᜂ, "1")
								Case TextValues.kq
									SaveSetting(TextValues.ks, TextValues.ku, TextValues.kw, "1")
							End Select
							.Download(item.Name, AppState.StartPath & item.Name)
						End If

						' A failed download is reported by name and cleared, and the loop
						' continues with the next file.
						If Err.Number <> 0 Then
							Err.Clear()
							MsgBox(TextValues.ky & item.Name, MsgBoxStyle.Information)
						End If
					End If
				Next
				' Запустить обновлятель и закрыть программу
				If FileName > "" Then
					Dim updater As Diagnostics.Process = New Diagnostics.Process
					With updater
						.StartInfo.FileName = AppState.StartPath & TextValues.la
						' The updater receives StartPath, the downloaded file name and the updater
						' name joined by "|". The form is then closed.
						.StartInfo.Arguments = AppState.StartPath & "|" & FileName & "|" & updaterName
						.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
						.Start()
					End With
					Me.Close()
					GoTo L0
				End If
			End With
			Err.Clear()
		End Using
		iFunc = True

L0:
		On Error GoTo 0
		Return iFunc

	End Function

	''' <summary>
	''' Rejects null, empty, "." and "..", and any name containing a character from
	''' Path.GetInvalidFileNameChars, which includes the directory separator.
	''' </summary>
	Private Shared Function IsPlainFileName(ByVal name As String) As Boolean
		If String.IsNullOrEmpty(name) Then Return False
		If name = "." OrElse name = ".." Then Return False
		Return name.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0
	End Function

#End Region

#End Region

    ' Скачать файл и показать его
	Friend Sub DownloadAndShowFile(ByVal LocFile As String, ByVal FileName As String)
		On Error Resume Next
        Using client As New Ftp
            With client
				.Mode = FtpMode.Passive
				.Connect(AppState.ServerIP, 21)
				.Login(AppState.MB_Chat, AppState.PassFTP)
				.ChangeFolder(TextValues.lc)
				If .FileExists(FileName) Then
					.Download(FileName, LocFile)
					If Err.Number = 0 Then
						.Close()
						AppState.IsActivate = True
						With My.Forms.TextViewerForm
							.TextType = MailBooks.e_TxtType.FILE
							.TextOrFileName = LocFile
							.Title = TextValues.le
							.ShowDialog()
						End With
                    End If
                End If
            End With
            Err.Clear()
        End Using
        My.Forms.TextViewerForm.Dispose()

    End Sub

	''' <summary>
	''' A value starting with "I", in either case, names an update folder. After the prefix is
	''' dropped, an unchanged version is skipped, and the file lo is downloaded, recorded and
	''' started. Any other value names a note file, which is downloaded and shown only if no local
	''' copy exists yet, so each note appears once.
	''' </summary>
	Friend Sub HandleVersionDownload(ByVal Version As String)
		' Обработка новой версии или системного сообщения
		'-----------------------------------------------------------------------------------------------
		On Error Resume Next

		If AppState.Lefts(Version, 1).ToUpper() = "I" Then
			Version = Mid(Version, 2)

			Dim RunTime_LastNew As String

			RunTime_LastNew = GetSetting(TextValues.lg, TextValues.li, TextValues.lk, "")
			If Version = RunTime_LastNew Then Exit Sub

			Dim updateFolder As String = TextValues.lm & Version
			Dim bzFile As String = TextValues.lo
			Dim fPZ As String = AppState.StartPath & bzFile

			Using client As New Ftp
				With client
					.Mode = FtpMode.Passive
					.Connect(AppState.ServerIP, 21)
					.Login(AppState.MB_Updates, AppState.PassFTP)
					If Err.Number <> 0 Then Exit Sub

                    ' Существует ли каталог "Обновления" (Version)
                    If Not .FolderExists(updateFolder) Then Exit Sub
					.ChangeFolder(updateFolder)
					If Err.Number <> 0 Then Exit Sub

					If Not .FileExists(bzFile) Then Exit Sub

					.Download(bzFile, fPZ)
					If Err.Number <> 0 Then Exit Sub

					' The version is recorded only after the file is present locally. A failed
					' download therefore leaves the old value, and the download is tried again on
					' the next start.
					If AppState.FileExists(fPZ) Then
						'... Запомнить новую версию
						SaveSetting(TextValues.lq, TextValues.ls, TextValues.lu, Version)
						System.Diagnostics.Process.Start(fPZ)
                    End If
                End With
            End Using
        Else
			'... Определить имя файла для скачивания и проверить существование
			Dim fName As String = Version & TextValues.lw
			Dim fLoc As String = AppState.StartPath & TextValues.ly & fName

			' The note name is built from server text, so it must be a plain file name before it
			' is appended to a local path.
			If Not IsPlainFileName(fName) Then Exit Sub
			If AppState.FileExists(fLoc) Then Exit Sub

			Using client As New Ftp
				With client
					.Mode = FtpMode.Passive
					.Connect(AppState.ServerIP, 21)
					.Login(AppState.MB_Chat, AppState.PassFTP)

					.ChangeFolder(TextValues.ma)
					' Существует ?
					If .FileExists(fName) Then
						.Download(fName, fLoc)	'Скачать
						If Err.Number = 0 Then
							.Close()
							With My.Forms.TextViewerForm
								.TextType = MailBooks.e_TxtType.FILE
								.TextOrFileName = fLoc
								.Title = TextValues.mc
								.ShowDialog()
							End With
						End If
					End If
				End With
				Err.Clear()
			End Using
        End If

        ' The default viewer is disposed even when it was never shown, so the next access through
        ' My.Forms creates a new instance.
        My.Forms.TextViewerForm.Dispose()

    End Sub

End Class
