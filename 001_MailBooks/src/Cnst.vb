' The strings of m_Common.LogAndNames.vb, which reads them as Cnst.member.
' A value the code computes with (SQL that fits the schema in Data/*.sql, a column, table or registry name,
' a character that RepairName or FormatToFileName replaces) holds the plainest value that makes its callers
' work; a text that is only shown to a user holds its own member name.
' A class of constants, not a Module, so that its short member names stay out of the project's namespace.
Friend NotInheritable Class Cnst

    ' The saved login (SaveRegData writes it, ReadRegData reads it back under cReg/cFolder/c*: the same keys).
    Friend Const RegAppId As String = "MailBooks"
    Friend Const RegSectionId As String = "Login"
    Friend Const RegKeyId As String = "UserID"
    Friend Const RegAppUser As String = "MailBooks"
    Friend Const RegSectionUser As String = "Login"
    Friend Const RegKeyUser As String = "UserName"
    Friend Const RegAppPass As String = "MailBooks"
    Friend Const RegSectionPass As String = "Login"
    Friend Const RegKeyPass As String = "UserPass"
    Friend Const RegAppMail As String = "MailBooks"
    Friend Const RegSectionMail As String = "Login"
    Friend Const RegKeyMail As String = "UserMail"
    Friend Const RegAppAutoLogin As String = "MailBooks"
    Friend Const RegSectionAutoLogin As String = "Login"
    Friend Const RegKeyAutoLogin As String = "AutoLogin"

    ' The tables and columns of Diary.xml (made by CreateColumnLog in f_000_Main): 1 requests, 2 sent, 3 received.
    Friend Const LogTableOpening As String = "Login"
    Friend Const LogTableErrors As String = "Logoff"
    Friend Const LogTableUncoveredChars As String = "ActionsMB"
    Friend Const LogColLogin As String = "LogDate"
    Friend Const LogColUser As String = "UserName"
    Friend Const LogColBook As String = "BookName"
    Friend Const LogColPart As String = "UserID"
    Friend Const LogColFormat As String = "Format"
    Friend Const LogColAuthor As String = "Author"
    Friend Const LogColFile As String = "FileName"

    ' RepairName: a name that stands for "no name", and the look-alike characters it replaces.
    Friend Const RepNameSpecial As String = "-"
    Friend Const RepNameSpecialResult As String = ""
    Friend Const RepSpace1 As String = ChrW(160)
    Friend Const RepSpace2 As String = vbTab
    Friend Const RepAutDash1 As String = ChrW(&H2013)
    Friend Const RepAutDash2 As String = ChrW(&H2014)
    Friend Const RepAutDash3 As String = ChrW(&H2212)
    Friend Const RepAutFrom As String = " ,"
    Friend Const RepAutTo As String = ","
    Friend Const RepBookFrom As String = ChrW(&H2013)
    Friend Const RepBookTo As String = "-"
    Friend Const RepFrom01 As String = "  "
    Friend Const RepTo01 As String = " "
    Friend Const RepFrom02 As String = ChrW(&H201C)
    Friend Const RepTo02 As String = """"
    Friend Const RepFrom03 As String = ChrW(&H201D)
    Friend Const RepTo03 As String = """"
    Friend Const RepDot1 As String = " ."
    Friend Const RepFrom04 As String = ChrW(&H2026)
    Friend Const RepTo04 As String = "..."
    Friend Const RepFrom05 As String = ChrW(&HAB)
    Friend Const RepTo05 As String = """"
    Friend Const RepDot2 As String = ".."
    Friend Const RepDot3 As String = ChrW(&H3002)
    Friend Const RepComma1 As String = " ,"
    Friend Const RepComma2 As String = ",,"
    Friend Const RepExclam As String = " !"
    Friend Const RepFrom06 As String = ChrW(&HBB)
    Friend Const RepTo06 As String = """"
    Friend Const RepApostrophe As String = ChrW(&H2019)
    Friend Const RepFrom07 As String = ChrW(&H2018)
    Friend Const RepTo07 As String = "'"
    Friend Const RepFrom08 As String = " ?"
    Friend Const RepTo08 As String = "?"
    Friend Const RepTo131 As String = "f"
    Friend Const RepTo147 As String = """"
    Friend Const RepTo148 As String = """"
    Friend Const RepFrom09 As String = " :"
    Friend Const RepTo09 As String = ":"
    Friend Const RepFrom10 As String = " ;"
    Friend Const RepTo10 As String = ";"
    Friend Const RepCloseParen1 As String = " )"
    Friend Const RepCloseParen2 As String = "}"
    Friend Const RepOpenParen1 As String = "( "
    Friend Const RepOpenParen2 As String = "{"
    Friend Const RepCloseBracket1 As String = " ]"
    Friend Const RepCloseBracket2 As String = ">"
    Friend Const RepOpenBracket1 As String = "[ "
    Friend Const RepOpenBracket2 As String = "<"
    Friend Const RepFrom11 As String = ChrW(&H401)
    Friend Const RepTo11 As String = ChrW(&H415)
    Friend Const RepFrom12 As String = ChrW(&H451)
    Friend Const RepTo12 As String = ChrW(&H435)
    Friend Const RepFrom13 As String = ChrW(&H2010)
    Friend Const RepTo13 As String = "-"
    Friend Const RepFrom14 As String = ChrW(&H2011)
    Friend Const RepTo14 As String = "-"
    Friend Const RepFrom15 As String = ChrW(&HAD)
    Friend Const RepTo15 As String = ""
    Friend Const RepFrom16 As String = ChrW(&H2032)
    Friend Const RepTo16 As String = "'"
    Friend Const RepFrom17 As String = ChrW(&H2033)
    Friend Const RepTo17 As String = """"
    Friend Const RepFrom18 As String = ChrW(&H201E)
    Friend Const RepTo18 As String = """"
    Friend Const RepFrom19 As String = ChrW(&H201A)
    Friend Const RepTo19 As String = ","
    Friend Const RepFrom20 As String = ChrW(&H2039)
    Friend Const RepTo20 As String = "<"
    Friend Const RepFrom21 As String = ChrW(&H203A)
    Friend Const RepTo21 As String = ">"
    Friend Const RepFrom22 As String = ChrW(&H2002)
    Friend Const RepTo22 As String = " "
    Friend Const RepFrom23 As String = ChrW(&H2003)
    Friend Const RepTo23 As String = " "
    Friend Const RepFrom24 As String = ChrW(&H2009)
    Friend Const RepTo24 As String = " "
    Friend Const RepFrom25 As String = ChrW(&H200B)
    Friend Const RepTo25 As String = ""
    Friend Const RepFrom26 As String = ChrW(&HFEFF)
    Friend Const RepTo26 As String = ""
    Friend Const RepFrom27 As String = ChrW(&H2116)
    Friend Const RepTo27 As String = "N"
    Friend Const SpaceAfterMark As String = ";"
    Friend Const JoinMark As String = "/"
    Friend Const JoinMarkReplace As String = "/"
    Friend Const OpenParenReplace As String = "("
    Friend Const CloseParenReplace As String = ")"

    ' AuthorExists: the author (Names) by its Latin name, by its second and third spellings, then alike.
    Friend Const SqlAuthorByName As String = "SELECT FullName, Code FROM Names WHERE LatName = '"
    Friend Const AutColName As String = "FullName"
    Friend Const AutColId As String = "Code"
    Friend Const SqlAuthorByCharacter As String = "SELECT Name2, Code FROM Names WHERE Lat2 = '"
    Friend Const AutColCharacter As String = "Name2"
    Friend Const AutColCharacterId As String = "Code"
    Friend Const SqlAuthorByIndividual As String = "SELECT Name3, Code FROM Names WHERE Lat3 = '"
    Friend Const AutColIndividual As String = "Name3"
    Friend Const AutColIndividualId As String = "Code"
    ' SelectAuthor's grid names its columns "Име на автора" and "ID", so the query gives them these names.
    Friend Const SqlAuthorLike1 As String = "SELECT FullName AS ""Име на автора"", Code AS ID FROM Names WHERE LatName LIKE '%"
    Friend Const SqlAuthorLike2 As String = "%' OR Lat2 LIKE '%"
    Friend Const SqlAuthorLike3 As String = "%' OR Lat3 LIKE '%"
    Friend Const SqlAuthorLike4 As String = "%' ORDER BY FullName"
    Friend Const MsgAuthorFound1 As String = "MsgAuthorFound1"
    Friend Const AutColFoundName As String = "Име на автора"
    Friend Const MsgAuthorFound2 As String = "MsgAuthorFound2"
    Friend Const MsgAuthorFound3 As String = "MsgAuthorFound3"
    Friend Const MsgAuthorFound4 As String = "MsgAuthorFound4"
    Friend Const AutColSelName As String = "Име на автора"
    Friend Const AutColSelId As String = "ID"
    Friend Const SelectAuthorTitle As String = "SelectAuthorTitle"

    ' BookExistInDetailList: my entries (Descriptions) of a book in a format.
    Friend Const SqlDetailByUser As String = "SELECT DescID FROM Descriptions WHERE UserID = "
    Friend Const SqlDetailBook As String = " AND BookID = "
    Friend Const SqlDetailFormat As String = " AND Fmt = '"
    Friend Const MsgDetailError As String = "MsgDetailError"
    Friend Const MsgDetailExists As String = "MsgDetailExists"

    ' BookIsNotAllowInMainList: the banned-books row of a book.
    Friend Const SqlBookDisallow As String = "SELECT BanID, DisUsers, DisType, DisDate FROM BannedBooks WHERE BookID = "
    Friend Const BooColDisUsers As String = "DisUsers"
    Friend Const BooColDisID As String = "BanID"
    Friend Const BooColDisType As String = "DisType"
    Friend Const BooDisTypeMember As String = "ToString"
    Friend Const BooColDisDate As String = "DisDate"
    Friend Const MsgDisallow1 As String = "MsgDisallow1"
    Friend Const MsgDisallow2 As String = "MsgDisallow2"
    Friend Const MsgDisallowDate1 As String = "MsgDisallowDate1"
    Friend Const MsgDisallowDate2 As String = "MsgDisallowDate2"
    Friend Const MsgDisallowEnd As String = "MsgDisallowEnd"

    ' FormatToFileName: "<title> - <format>", with the characters a file name may not hold.
    Friend Const FileNameSeparator As String = " - "
    Friend Const FileBadChar1 As String = "\"
    Friend Const FileBadChar2 As String = "?"
    Friend Const FileSwapChar As String = """"
    Friend Const FileSwapReplace As String = "'"
    Friend Const FileNameEllipsis As String = "..."

End Class
