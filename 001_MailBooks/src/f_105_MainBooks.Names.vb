' The bare names that f_105_MainBooks.vb reads: the registry App/Section/Key of the one-time genres notice,
' and the value that marks a book as having an annotation (Books.HasAnnot). A text only shown to a user
' (the notice, its font name) holds its own member name.
Partial Class f_105_MainBooks
    Private Const ceProgram As String = "MailBooks"
    Private Const ceSettings As String = "Settings"
    Private Const ceSett_Genres_Info As String = "GenresInfo"
    Private Const cRegistryGenres As String = "cRegistryGenres"
    Private Const cGenres_Info As String = "cGenres_Info"
    Private Const cYes As Integer = 1
End Class
