''' <summary>The strings m_Common reads. The server address, logins, passwords and crypto key come from
''' the program's settings (My.Settings, app.config); the connection-string pieces make a MySqlConnector
''' connection string (see stubs/SqlClient); texts that are only shown hold their own names.
''' A class, not a Module: a Module's members would clash with m_Common's fields of the same names.</summary>
Friend NotInheritable Class HiddenStrings
    ''' <summary>
    ''' These Shared ReadOnly fields are filled from My.Settings once, before their first use, so a
    ''' later change to the settings is not seen through them while the program runs.
    ''' </summary>
    Friend Shared ReadOnly ServerIP As String = My.Settings.ServerIP
    Friend Shared ReadOnly ServerFTP As String = My.Settings.ServerFTP
    Friend Shared ReadOnly UserNameSys As String = My.Settings.UserNameSys
    Friend Shared ReadOnly UserPassSys As String = My.Settings.UserPassSys
    Friend Shared ReadOnly PassFTP As String = My.Settings.PassFTP
    Friend Shared ReadOnly FreePassFTP As String = My.Settings.FreePassFTP
    Friend Shared ReadOnly DelPass As String = My.Settings.DelPass
    Friend Shared ReadOnly PassMSG As String = My.Settings.PassMSG
    Friend Shared ReadOnly MB_Books As String = My.Settings.MB_Books
    Friend Shared ReadOnly MB_Messages As String = My.Settings.MB_Messages
    Friend Shared ReadOnly MB_Sys As String = My.Settings.MB_Sys
    Friend Shared ReadOnly MB_Updates As String = My.Settings.MB_Updates
    Friend Shared ReadOnly MB_Settings As String = My.Settings.MB_Settings
    Friend Shared ReadOnly MB_Delete As String = My.Settings.MB_Delete
    Friend Shared ReadOnly CryptoKey As String = My.Settings.CryptoKey

    ' ConnStr1 & SqlServer & ConnStr2 & UncPath & ConnStr3 & UserNameSys & ConnStr4 & UserPassSys & ConnStr5
    Friend Const ConnStr1 As String = "Server="
    Friend Const SqlServerSuffix As String = ""
    ''' <summary>
    ''' The port and the database name are fixed inside this piece, so changing either means editing
    ''' it here rather than in the settings.
    ''' </summary>
    Friend Const ConnStr2 As String = ";Port=3306;Database=MailBooks;Application Name="
    Friend Const UncPath As String = ""
    Friend Const ConnStr3 As String = ";User ID="
    Friend Const ConnStr4 As String = ";Password="
    Friend Const ConnStr5 As String = ""

    ''' <summary>
    ''' These are comma-separated codes with no spaces, so a split on the comma gives the bare
    ''' codes; States gives the two codes 0 and 1.
    ''' </summary>
    Friend Const Langs As String = "BG,RU,EN,EL,DE,FR,UA"
    Friend Const Formats As String = "PDF,DJVU,FB2,EPUB,DOC,RTF,TXT"
    Friend Const States As String = "0,1"
    ''' <summary>
    ''' These are lower-case alphabets: 32 Cyrillic letters without ё, and the 26 Latin letters.
    ''' </summary>
    Friend Const CyrSmall As String = "абвгдежзийклмнопрстуфхцчшщъыьэюя"
    Friend Const LatSmall As String = "abcdefghijklmnopqrstuvwxyz"

    ''' <summary>
    ''' Both select prefixes are the same text, and each ends where the table name is appended.
    ''' </summary>
    Friend Const SelectAllFrom As String = "SELECT * FROM "
    Friend Const UpdateSelectAll As String = "SELECT * FROM "
    ''' <summary>
    ''' Each DELETE prefix ends with an opening square bracket, so the appended table name must be
    ''' followed by the closing one.
    ''' </summary>
    Friend Const DeleteFrom As String = "DELETE FROM ["
    Friend Const DeleteFromTrans As String = "DELETE FROM ["
    ''' <summary>
    ''' The spaces around FROM make a search match the keyword on its own, not a word that merely
    ''' contains it; UPDATE keeps its trailing space in the same way.
    ''' </summary>
    Friend Const TableKeyText As String = " FROM "
    Friend Const TableKeyUpper As String = "UPDATE "

    ' Statements that report no row count: their result is taken as 0.
    Friend Const NoCountCmd1 As String = "CREA"
    Friend Const NoCountCmd2 As String = "DROP"
    Friend Const NoCountCmd3 As String = "ALTE"
    Friend Const NoCountCmd4 As String = "EXEC"
    Friend Const NoCountCmd5 As String = "TRUN"
    ''' <summary>
    ''' Every prefix is four characters long, with SET counting its trailing space. CREATE TABLE,
    ''' for example, begins with CREA, and the space keeps SET from matching a word such as
    ''' SETTINGS.
    ''' </summary>
    Friend Const NoCountCmd6 As String = "SET "
    Friend Const NoCountCmd7 As String = "DECL"
    ''' <summary>
    ''' The Db set holds the same seven prefixes as the set above.
    ''' </summary>
    Friend Const DbNoCountCmd1 As String = "CREA"
    Friend Const DbNoCountCmd2 As String = "DROP"
    Friend Const DbNoCountCmd3 As String = "ALTE"
    Friend Const DbNoCountCmd4 As String = "EXEC"
    Friend Const DbNoCountCmd5 As String = "TRUN"
    Friend Const DbNoCountCmd6 As String = "SET "
    Friend Const DbNoCountCmd7 As String = "DECL"

    Friend Const OpenDbErrProc As String = "OpenDbErrProc"
    Friend Const OpenDbErrMsg As String = "OpenDbErrMsg"
    Friend Const OpenDbErrHint As String = "OpenDbErrHint"
    Friend Const OpenTableErrProc As String = "OpenTableErrProc"
    Friend Const OpenTableErrMsg As String = "OpenTableErrMsg"
    Friend Const OpenTableDsErrProc As String = "OpenTableDsErrProc"
    Friend Const OpenTableDsErrMsg As String = "OpenTableDsErrMsg"
    Friend Const TransNoTableMsg As String = "TransNoTableMsg"
    Friend Const OpenTransErrProc As String = "OpenTransErrProc"
    Friend Const OpenTransErrMsg As String = "OpenTransErrMsg"
    Friend Const UpdateErrProc As String = "UpdateErrProc"
    Friend Const UpdateNoTableMsg As String = "UpdateNoTableMsg"
    Friend Const UpdateErrProc2 As String = "UpdateErrProc2"
    Friend Const UpdateErrMsg As String = "UpdateErrMsg"
    Friend Const UpdateDaErrProc As String = "UpdateDaErrProc"
    Friend Const UpdateDaErrMsg As String = "UpdateDaErrMsg"
    Friend Const ExecErrMsg As String = "ExecErrMsg"
    Friend Const ExecErrCut As String = "ExecErrCut"
    Friend Const ExecErrTable As String = "ExecErrTable"
    Friend Const ExecErrProc As String = "ExecErrProc"
    Friend Const ExecErrHint As String = "ExecErrHint"
    Friend Const TransExecErrMsg As String = "TransExecErrMsg"
    Friend Const TransExecErrCut As String = "TransExecErrCut"
    Friend Const TransExecErrTable As String = "TransExecErrTable"
    Friend Const TransExecErrProc As String = "TransExecErrProc"
    Friend Const TransExecErrHint As String = "TransExecErrHint"
End Class
