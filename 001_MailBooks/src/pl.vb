' The strings of m_Common.Text.vb, which reads them as pl.member (RepairLatNames: SQL, tables and columns) and
' StringSC.member (BookTitleIsCorrect: the markers it looks for in a title).
' A value the code computes with holds the plainest value that makes its callers work (SQL, table and column
' names that fit the schema in Data/*.sql).
' Classes of constants, not Modules, so that their short member names stay out of the project's namespace.
Friend NotInheritable Class pl

    ' Pointer 1: the people (Names), saved back as table dbPeople.
    Friend Const sqlPeople As String = "SELECT * FROM Names"
    Friend Const dbPeople As String = "Names"
    Friend Const FullName As String = "FullName"
    Friend Const PeopleSCode As String = "PeopleSCode"
    Friend Const dtwLatName As String = "LatName"
    Friend Const SCode As String = "SCode"
    Friend Const ComaPos As String = "ComaPos"
    Friend Const dsCount As String = "dsCount"
    Friend Const DotCount As String = "DotCount"
    Friend Const SortNote As String = "SortNote"
    Friend Const dbSortNote As String = "LatSortNote"
    Friend Const FullNote As String = "FullNote"
    Friend Const dbFullNote As String = "LatFullNote"
    Friend Const fldName As String = "OtherName"
    Friend Const fldLatinName As String = "LatOtherName"
    ' Pointer 2: the book titles (Books), saved back as table dbBooks.
    Friend Const dbNotes As String = "SELECT * FROM Books"
    Friend Const dbBooks As String = "Books"
    Friend Const Note As String = "Name"
    Friend Const NoteSCode As String = "NameSCode"
    Friend Const LatNote As String = "LatName"

End Class

Friend NotInheritable Class StringSC
    ' A title is wrong when " (серия" or " ©" is followed, one character on, by a digit.
    Friend Const scSerial As String = "серия"
    Friend Const scCopyright As String = "©"
    Friend Const scSerialAllNums As String = "0123456789"
End Class
