' The strings of f_200_Messages.vb, which reads them as TablesNames.member, DataFields.member,
' FilesInFolder.member and FontFamilies.member.
' A value the code computes with holds the plainest value that makes its callers work: UserControl is run as
' SQL and names the users' list (the procedure UserControl in Data/60-forms.sql), the DataFields are its
' columns and those of the files list, zip is the pattern of the day files the form writes (yyyy.MM.dd.rtf).
' A text that is only shown to a user (a title, a font name) holds its own member name.
' Classes of constants, not Modules, so that their short member names stay out of the project's namespace.
Friend NotInheritable Class TablesNames
    Friend Const UserControl As String = "UserControl"
    Friend Const ListOfFiles As String = "ListOfFiles"
End Class

Friend NotInheritable Class DataFields
    Friend Const OrderNumber As String = "OrderNumber"
    Friend Const UserName As String = "UserName"
    Friend Const UserId As String = "UserId"
    Friend Const FileName As String = "FileName"
    Friend Const FilePath As String = "FilePath"
End Class

Friend NotInheritable Class FilesInFolder
    Friend Const zip As String = "*.rtf"
End Class

Friend NotInheritable Class FontFamilies
    Friend Const LightBold As String = "LightBold"
    Friend Const LightBoldUnder As String = "LightBoldUnder"
End Class
