Partial Module m_Common

    '____Sign-in: the names f_010_Login, LogUser and GetNewPas read from m_Common_________

    ''' <summary>The characters the sign-in boxes take: the name, the password and the e-mail.</summary>
    Friend UserNameSimbols As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz" &
        "АБВГДЕЖЗИЙКЛМНОПРСТУФХЦЧШЩЪЫЬЭЮЯабвгдежзийклмнопрстуфхцчшщъыьэюя" &
        "ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩαβγδεζηθικλμνξοπρσςτυφχψω0123456789 ._-"
    Friend UserPassSimbols As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789!#$%&*+-._@"
    Friend UserMailSimbols As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789@._-+"

    ''' <summary>The password rules: at least one capital and one small Latin letter and one digit.</summary>
    Friend LetterBSample As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Friend LetterSSample As String = "abcdefghijklmnopqrstuvwxyz"
    Friend DigitSample As String = "0123456789"
    Friend _Zag As String = LetterBSample
    Friend _Min As String = LetterSSample
    Friend _Bukv As String = DigitSample

    ''' <summary>
    ''' The sign-in's start (LogUser): the login saved in the registry by SaveRegData is read back
    ''' (ReadRegData) into UserID, UserName, UserPass and UserMail, so that a saved login signs in
    ''' without the dialog; then the database is opened if it is not open. True when it is open.
    ''' </summary>
    Friend Function OpenDB() As Boolean
        ReadRegData()
        If Not DB Is Nothing AndAlso DB.State = ConnectionState.Open Then Return True
        Return OpenDataBase(f_000_Main.FCX, f_000_Main.FCY)
    End Function

End Module
