' The strings of f_300_Logs.vb, which reads them as c_Logs.member, c_GeneralKeys.member,
' c_BooksCollections.member and ta_Request/ta_Mail/ta_Get.member.
' The log is Diary.xml (m_Common.DS): its tables Login (requests), Logoff (sent) and ActionsMB (received) and
' their columns are those that CreateColumnLog makes and SaveLog (Cnst.LogTable*, Cnst.LogCol*) fills.
' A value the code computes with (a table or column name, a DataTable filter or sort) holds the plainest value
' that makes its callers work; a caption only shown to a user holds its own member name.
' Classes of constants, not Modules, so that their short member names stay out of the project's namespace.
Friend NotInheritable Class c_Logs
    Friend Const dln As String = "dln"
    Friend Const dlnneh As String = "LogDate"
    Friend Const dun As String = "dun"
    Friend Const dunneh As String = "UserName"
    Friend Const dbt As String = "dbt"
    Friend Const dbtneh As String = "BookName"
    Friend Const dbn As String = "dbn"
    Friend Const dbnneh As String = "UserID"
    Friend Const dba As String = "dba"
    Friend Const dbaneh As String = "Format"
    Friend Const dms As String = "dms"
    Friend Const dmsneh As String = "Author"
    Friend Const dmm As String = "dmm"
    Friend Const dmmneh As String = "FileName"
    Friend Const dbt_ As String = "BookName LIKE '%"
    Friend Const dun_ As String = "UserName LIKE '%"
End Class

Friend NotInheritable Class c_GeneralKeys
    Friend Const lk_ As String = "%'"
End Class

Friend NotInheritable Class c_BooksCollections
    Friend Const bvb_ As String = "Author LIKE '%"
End Class

Friend NotInheritable Class ta_Request
    Friend Const sTtbl_ As String = "Login"
    Friend Const crqn As String = "LogDate"
End Class

Friend NotInheritable Class ta_Mail
    Friend Const sTtbl_ As String = "Logoff"
    Friend Const cmln As String = "LogDate"
End Class

Friend NotInheritable Class ta_Get
    Friend Const sTtbl_ As String = "ActionsMB"
    Friend Const cgln As String = "LogDate"
End Class
