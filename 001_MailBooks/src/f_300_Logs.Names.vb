' The bare names that f_300_Logs.vb reads: texts only shown to a user, each holding its own member name.
Partial Class f_300_Logs
    Private Const msgNotRecord_ As String = "msgNotRecord_"
    Private Const msgNotFind_SearchParameters_ As String = "msgNotFind_SearchParameters_"
End Class
