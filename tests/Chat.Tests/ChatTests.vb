Imports Limilabs.FTP.Client

' Chat's MainForm against the FTP server of stubs/ (MB_Settings/Chat.xml, MB_ChatUsers, MB_Chat day files).
Public Module Ui
	Sub SavedName(name As String)
		SaveSetting(TextValues.ᣞ, TextValues.ᣠ, TextValues.ᣢ, If(name = "", "", MailBooks.ms_Crypto.EnCryptor(name, AppState.CryptKey)))
	End Sub

	Function Login(user As String) As Ftp
		Dim client As New Ftp
		client.Mode = FtpMode.Passive
		client.Connect(AppState.ServerIP, 21)
		client.Login(user, AppState.PassFTP)
		Return client
	End Function

	' A MainForm is disposed only once its status worker is done and its completion (which uses the form) has run.
	Sub Settle(f As MainForm)
		Wait(Function() Not f.WorkerRefreshStatus.IsBusy, 10)
		Wait(Function() False, 1)
	End Sub

	' Pumps messages until done() or the time is up.
	Function Wait(done As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
		Dim until As Date = Now.AddSeconds(seconds)
		Do Until done()
			If Now > until Then Return False
			Application.DoEvents()
			Threading.Thread.Sleep(20)
		Loop
		Return True
	End Function

	' While act() runs, each dialog that opens gets the next answer: an input box gets the text and OK, a message
	' box or a form is closed. Returns the dialogs' titles.
	Function Answering(act As Action, ParamArray answers() As String) As List(Of String)
		Dim titles As New List(Of String)
		Dim seen As New List(Of Form)
		Dim n As Integer = 0
		Dim tick As New Timer With {.Interval = 300}
		AddHandler tick.Tick, Sub()
								  For Each f As Form In Application.OpenForms
									  If TypeOf f Is MainForm OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
									  seen.Add(f)
									  titles.Add(f.Text)
									  Dim box As TextBox = Nothing, ok As Button = Nothing
									  For Each c As Control In f.Controls
										  If TypeOf c Is TextBox Then box = c
										  If TypeOf c Is Button AndAlso c.Text = "OK" Then ok = c
									  Next
									  If box IsNot Nothing AndAlso ok IsNot Nothing Then
										  box.Text = answers(n) : n += 1
										  ok.PerformClick()
									  Else
										  f.Close()
									  End If
									  Exit For
								  Next
							  End Sub
		tick.Start()
		Try
			act()
		Finally
			tick.Stop()
		End Try
		Return titles
	End Function
End Module

' Sign-in by nickname on the first start (MainForm_Load): the name is registered as an empty file in MB_ChatUsers.
Public Class SignInTests
	Public Sub New()
		SavedName("")
	End Sub

	Private Function Registered(name As String) As Boolean
		Using client As Ftp = Login("MB_ChatUsers")
			Return client.FileExists(name & TextValues.ᣖ)
		End Using
	End Function

	<Fact>
	Public Sub NewNicknameRegisters()
		Dim name As String = "N" & (Now.Ticks Mod 100000000).ToString
		Using f As New MainForm
			Answering(Sub() f.Show(), name)
			Assert.True(Registered(name))
			Assert.Equal(name, AppState.UserName)
			Settle(f)
		End Using
	End Sub

	<Fact>
	Public Sub LongNicknameIsRefused()
		Using f As New MainForm
			Dim titles = Answering(Sub() f.Show(), "ABCDEFGHIJKLMNOP", "")
			Assert.Contains(TextValues.ᣎ, titles)
			Assert.False(Registered("ABCDEFGHIJKLMNOP"))
			Settle(f)
		End Using
	End Sub

	<Fact>
	Public Sub NicknameWithForbiddenCharIsRefused()
		Using f As New MainForm
			Dim titles = Answering(Sub() f.Show(), "Ann*", "")
			Assert.Contains(TextValues.ᣔ, titles)
			Settle(f)
		End Using
	End Sub

	' No nickname: Load closes the window, and the program's message loop (My.Application runs MainForm) ends by
	' itself, with no day read and no timer started; a watchdog ends a loop that goes on.
	<Fact>
	Public Sub EmptyNicknameEndsTheProgram()
		Dim f As New MainForm
		Using watchdog As New Timer With {.Interval = 20000}
			AddHandler watchdog.Tick, Sub() Throw New TimeoutException("Chat goes on without a window")
			watchdog.Start()
			Answering(Sub() Application.Run(f), "")
		End Using
		Assert.True(f.IsDisposed)
		Assert.False(f.TimerLoadChat.Enabled)
	End Sub
End Class

' A signed-in MainForm: today's day file (uploaded here for the server's date) and the files of 2025 in Data/ftp.
Public Class ChatForm
	Implements IDisposable
	Public ReadOnly Form As MainForm
	Public ReadOnly Today As String

	Public Sub New()
		SavedName("Ann")
		AppState.GetDateAndTime()
		Today = AppState.WorkDate
		Using client As New FluentFTP.FtpClient(AppState.ServerIP, AppState.MB_Chat, AppState.PassFTP)
			client.Connect()
			client.UploadBytes(System.Text.Encoding.UTF8.GetBytes("{\rtf1\ansi Today " & Today & "\par}"), Left(Today, 6) & "/" & Today & TextValues.ji, FluentFTP.FtpRemoteExists.Overwrite, True)
		End Using
		Form = New MainForm
		Form.Show()
		Wait(Function() Shows("Today " & Today))
	End Sub

	Public Function Shows(text As String) As Boolean
		Return Wait(Function() Form.TextContent.Text.Contains(text), 10)
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		Settle(Form)
		Form.Close()
		Form.Dispose()
	End Sub
End Class

Public Class DayLogTests
	Implements IClassFixture(Of ChatForm)
	Private ReadOnly C As ChatForm

	Public Sub New(fixture As ChatForm)
		C = fixture
		C.Form.ButtonToday.PerformClick()
	End Sub

	Private Sub PickYear(year As String)
		C.Form.ComboYear.SelectedIndex = C.Form.ComboYear.FindStringExact(year)
	End Sub

	<Fact>
	Public Sub TodaysFileShows()
		Assert.True(C.Shows("Today " & C.Today))
		Assert.Equal("Ann", AppState.UserName)
	End Sub

	' An earlier year shows its 31 December, a later one its 1 January (the title's year is read from dd.MM.yyyy).
	<Fact>
	Public Sub YearComboShowsThatYearsDay()
		PickYear("2025")
		Assert.True(C.Shows("31.12.2025"))
		PickYear(Left(C.Today, 4))
		Assert.StartsWith("01.01." & Left(C.Today, 4), C.Form.LabelTitle.Text)
	End Sub

	' An earlier month shows its last day, the next month its first day.
	<Fact>
	Public Sub MonthComboShowsThatMonthsDay()
		PickYear("2025")
		C.Form.ComboMonth.SelectedIndex = 10
		Assert.True(C.Shows("30.11.2025"))
		C.Form.ComboMonth.SelectedIndex = 11
		Assert.True(C.Shows("01.12.2025"))
	End Sub

	<Fact>
	Public Sub DayButtonShowsThatDay()
		PickYear("2025")
		C.Form.ButtonDay15.PerformClick()
		Assert.True(C.Shows("15.12.2025"))
	End Sub

	<Fact>
	Public Sub DayWithoutFileShowsNothingText()
		PickYear("2025")
		C.Form.ButtonDay2.PerformClick()
		Assert.True(C.Shows(TextValues.jn))
	End Sub

	<Fact>
	Public Sub TodayReturnsToToday()
		PickYear("2025")
		C.Shows("31.12.2025")
		C.Form.ButtonToday.PerformClick()
		Assert.True(C.Shows("Today " & C.Today))
	End Sub

	<Fact>
	Public Sub ChangelogOpensInTextViewer()
		Dim text As String = ""
		Dim titles = Answering(Sub()
								   AddHandler Global.My.MyProject.Forms.TextViewerForm.Shown, Sub(s, e) text = Global.My.MyProject.Forms.TextViewerForm.TextView.Text
								   GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C.Form.LabelChangelog, {EventArgs.Empty})
							   End Sub)
		Assert.Equal({TextValues.ᝆᜂ}, titles)
		Assert.Contains("ᝄᜂ", text)
	End Sub

	<Fact>
	Public Sub LsAndToolsOpenTheirForms()
		Dim titles = Answering(Sub()
								   C.Form.ButtonLs.PerformClick()
								   C.Form.ButtonTools.PerformClick()
							   End Sub)
		Assert.Equal({"Ls", "Tools"}, titles)
	End Sub
End Class

' MailBooks' Chat button (f_000_Main.btnChat) starts the Chat.exe beside MailBooks.exe, which signs in and saves
' its path for MailBooks.
Public Class ChatButtonTests
	<Fact>
	Public Sub MailBooksChatButtonStartsChat()
		Dim folder As String = Path.GetDirectoryName(GetType(MailBooks.f_000_Main).Assembly.Location)
		SavedName("Ann")
		SaveSetting(TextValues.ᣤ, TextValues.ᣦ, TextValues.ᣨ, "")
		MailBooks.m_Common.StartPath = folder & "\"
		MailBooks.My.MyProject.Forms.f_000_Main.btnChat.RaiseEventClick()
		Try
			Assert.True(Wait(Function() GetSetting(TextValues.ᣤ, TextValues.ᣦ, TextValues.ᣨ, "") <> "", 30))
		Finally
			For Each p As Process In Process.GetProcesses()
				Dim cmd As String = ""
				Try
					cmd = File.ReadAllText("/proc/" & p.Id & "/cmdline")
				Catch ex As Exception
				End Try
				If cmd.Contains("Chat.exe") AndAlso p.Id <> Process.GetCurrentProcess().Id Then p.Kill()
			Next
		End Try
	End Sub
End Class
