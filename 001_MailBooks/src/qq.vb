' The column captions of the book lists in m_Common.BookPickers.vb, which reads them as qq.member.
' Texts only shown to a user: each holds its own member name.
' A class of constants, not a Module, so that its short member names stay out of the project's namespace.
Friend NotInheritable Class qq
    Friend Const ID As String = "ID"
    Friend Const Name As String = "Name"
    Friend Const Publisher As String = "Publisher"
    Friend Const PDate As String = "PDate"
    Friend Const BCnt As String = "BCnt"
    Friend Const bN As String = "bN"
    Friend Const AC As String = "AC"
    Friend Const NP As String = "NP"
    Friend Const ISBN As String = "ISBN"
    Friend Const Format As String = "Format"
    Friend Const value As String = "value"
End Class
