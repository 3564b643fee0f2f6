' The cells of the user list's row that f_107_OwnerBook reads as dgvPublisher.member: the names of the
' columns of DT_Full (the FullList view of Data/*.sql) that the main window's grid shows.
' A class of constants, not a Module, so that its short member names stay out of the project's namespace.
Friend NotInheritable Class dgvPublisher
    Friend Const colCode As String = "Code"
    Friend Const colCodeOfAuthor As String = "CodeOfAuth"
    ' The entry (Descriptions.DescID) that f_107 re-links, which it keeps under CodeOfSeria.
    Friend Const colCodeOfSeria As String = "DescID"
    Friend Const colName As String = "Name"
    Friend Const colNameOfAuth As String = "Author"
    Friend Const colNameOfSeria As String = "NameOfSeria"
    Friend Const colPartNumber As String = "Part"
    Friend Const colLanguage As String = "Lang"
    Friend Const colFormat As String = "Fmt"
End Class
