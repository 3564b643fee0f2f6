' Chat's shared state, and its names for MailBooks' own functions (m_Common, ms_GeneralFunctions).
Friend Module AppState

	Friend ServerIP As String = MailBooks.m_Common.ServerIP
	Friend PassFTP As String = MailBooks.m_Common.FreePassFTP
	Friend MB_Settings As String = MailBooks.m_Common.MB_Settings
	Friend MB_Updates As String = MailBooks.m_Common.MB_Updates
	Friend MB_Chat As String = "MB_Chat"
	Friend MB_ChatUsers As String = "MB_ChatUsers"
	Friend CryptKey As String = MailBooks.m_Common.CryptoKey

	Friend MsgDir As String = ""
	Friend SysMsgDir As String = ""
	Friend UserName As String = ""
	Friend sTmp As String = ""
	' The first year that has day files: the year of the first day with data
	Friend BegYear As Integer = CInt(Left(TextValues.jk, 4))
	Friend ShowYear As String = ""
	Friend ShowMonth As Integer = 0
	Friend ShowDay As Integer = 0
	Friend IsActivate As Boolean = False
	Friend SubForms As Boolean = False
	Friend WorkingWithLS As Boolean = False

	' MailBooks' ShowHelp opens StartPath & "help.odt", GetDateAndTime sets WorkDate: both are m_Common's
	Friend Property StartPath As String
		Get
			Return MailBooks.m_Common.StartPath
		End Get
		Set(value As String)
			MailBooks.m_Common.StartPath = value
		End Set
	End Property

	' GetDateAndTime gives yyyyMMdd from the server's /log/ file but yyyy-MM-dd from its other sources (the database,
	' the clock); Chat counts with yyyyMMdd
	Friend ReadOnly Property WorkDate As String
		Get
			Return Replace(MailBooks.m_Common.WorkDate, "-", "")
		End Get
	End Property

	Friend Function CreateFont(FontName As String, FontSize As Single, Bold As Boolean, Italic As Boolean, UnderLine As Boolean, StrikeOut As Boolean) As Font
		Return MailBooks.m_Common.GetNewFont(FontName, FontSize, Bold, Italic, UnderLine, StrikeOut)
	End Function

	Friend Function FileExists(FilePath As String) As Boolean
		Return MailBooks.m_Common.FileExists(FilePath)
	End Function

	Friend Function GetDateAndTime() As Boolean
		Return MailBooks.m_Common.GetDateAndTime()
	End Function

	Friend Function Lefts(Text As String, Lenght As Integer) As String
		Return MailBooks.ms_GeneralFunctions.Lefts(Text, Lenght)
	End Function

	Friend Function Rights(Text As String, Lenght As Integer) As String
		Return MailBooks.ms_GeneralFunctions.Rights(Text, Lenght)
	End Function

	Friend Sub ShowHelp()
		MailBooks.m_Common.ShowHelp(0, 0)
	End Sub

	Friend Function FormatVersion(OldVer As String, AddRelease As Boolean) As String
		Return MailBooks.m_Common.FormatVersion(OldVer, AddRelease)
	End Function

	' Is the server reachable? An empty host is the server itself
	Friend Function Ping(Host As String, TimeOut As Integer) As Boolean
		If Host = "" Then Host = ServerIP
		Try
			Return My.Computer.Network.Ping(Host, TimeOut)
		Catch ex As Exception
			Return False
		End Try
	End Function

	' Days in the month
	Friend Function DaysInMonth(Year As Integer, Month As Integer) As Integer
		Return Date.DaysInMonth(Year, Month)
	End Function

	Private Structure FLASHWINFO
		Public cbSize As Integer
		Public hwnd As IntPtr
		Public dwFlags As Integer
		Public uCount As Integer
		Public dwTimeout As Integer
	End Structure

	Private Declare Function FlashWindowEx Lib "user32" (ByRef pwfi As FLASHWINFO) As Boolean

	' Flashes the window's taskbar button Count times (FLASHW_ALL), or stops it with 0 (FLASHW_STOP).
	' The signal is only a look: where user32 is missing (Mono) nothing flashes.
	Friend Sub FlashWindow(hWnd As IntPtr, Count As Integer)
		Dim fi As New FLASHWINFO
		fi.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(fi)
		fi.hwnd = hWnd
		fi.dwFlags = If(Count = 0, 0, 3)
		fi.uCount = Count
		Try
			FlashWindowEx(fi)
		Catch ex As Exception
		End Try
	End Sub

End Module
