' The bare names that f_200_Messages.vb reads: texts only shown to a user, each holding its own member name.
Partial Class f_200_Messages
    Private Const T52 As String = "T52"
    Private Const T225 As String = "T225"
    Private Const T226 As String = "T226"
    Private Const T227 As String = "T227"
    Private Const T228 As String = "T228"
    Private Const FromUserName As String = "FromUserName"
End Class
