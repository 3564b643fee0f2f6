' The bare names that f_600_Genres.vb reads as strings.
' A value the code computes with holds the plainest value that makes its callers work: the SQL of the genres
' and subjects (tables Genres and Subjects of Data/*.sql), their columns, the grids' column names (one name
' where a column is named under one member and read under another: _6028_gID and _6031_GenreID,
' _6008_GenreDetail and _6008_Subject; the two headers that are also read as columns, _6029_Genres and
' _6007_Detail, name the column that holds the description), the filter and sort of the subjects, the
' delimiter of the chosen subjects and the registry App/Key of the help flag. A text only shown to a user
' (a message, a title, a header, a font name) holds its own member name.
Partial Class f_600_Genres

    Private Const _6001_Sql As String = "SELECT GenreID, Genre, CatID, PubName FROM Genres ORDER BY Genre"
    Private Const _6002_T As String = "Genres"
    Private Const _6002_F_GenreID As String = "GenreID"
    Private Const _6030_F_Genre As String = "Genre"
    Private Const _0006_F_CatID As String = "CatID"
    Private Const _0018_F_PubName As String = "PubName"
    Private Const _6003_Sql As String = "SELECT SubjectID, GenreID, Subject, PubID, PubName FROM Subjects"
    Private Const _6004_T As String = "Subjects"
    Private Const _6004_F_SubjectID As String = "SubjectID"
    Private Const _6011_F_GenreID As String = "GenreID"
    Private Const _6008_F_Subject As String = "Subject"
    Private Const _6020_F_PubID As String = "PubID"
    Private Const _6021_flt As String = "GenreID = "
    Private Const _6022_srt As String = "Subject"
    Private Const _6003_delimitter As String = ";"

    ' dgvG: header, column name.
    Private Const _6032_GenreID As String = "_6032_GenreID"
    Private Const _6028_gID As String = "GenreID"
    Private Const _6031_GenreID As String = "GenreID"
    Private Const _6029_Genres As String = "PubName"
    Private Const _6030_Genre As String = "Genre"
    Private Const _6031_CatID As String = "_6031_CatID"
    Private Const _0006_Cat As String = "CatID"
    Private Const _0017_Publisher As String = "_0017_Publisher"
    Private Const _0018_Pub As String = "PubName"
    ' dgvS: header, column name.
    Private Const _6005_EmailDetailID As String = "_6005_EmailDetailID"
    Private Const _6006_dID As String = "SubjectID"
    Private Const _6009_DetailGenreID As String = "_6009_DetailGenreID"
    Private Const _6010_dgID As String = "GenreID"
    Private Const _6007_Detail As String = "PubName"
    Private Const _6008_GenreDetail As String = "Subject"
    Private Const _6008_Subject As String = "Subject"
    Private Const _6016_EmailPublisherID As String = "_6016_EmailPublisherID"
    Private Const _6017_pID As String = "PubID"
    Private Const _6018_PublisherName As String = "_6018_PublisherName"
    Private Const _6019_Publisher As String = "PubName"

    Private Const _6409_gen As String = "MailBooks"
    Private Const _6033_glm As String = "Genres"

    Private Const _633_MsgS02 As String = "_633_MsgS02"
    Private Const _633_MsgS04 As String = "_633_MsgS04"
    Private Const _633_MsgS07 As String = "_633_MsgS07"
    Private Const _633_MsgS08 As String = "_633_MsgS08"
    Private Const _6410_Help As String = "_6410_Help"
    Private Const _1007_H As String = "_1007_H"
    Private Const _1001_t As String = "_1001_t"
    Private Const _8107_TxtFont As String = "_8107_TxtFont"

End Class
