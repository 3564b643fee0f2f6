' The bare names that m_Common's pieces (m_Common.Records.vb, m_Common.UpdatesAndSignIn.vb, m_Common.Lookups.vb) read as strings.
' A value the code computes with (SQL that fits the schema in Data/*.sql, a table, column or key name, a
' registry App/Section/Key) holds the plainest value that makes its callers work; a text only shown to a user
' (a caption, a button's text or tooltip) holds its own member name.
' Private to m_Common, so that these short names stay out of the project's namespace; the three cells that
' f_100_Book also reads are Friend.
Partial Module m_Common

#Region "m_Common.Records.vb"
    ' TBL_AddColumnRepo: the keys of a column's ExtendedProperties ("Length" is also read by f_000_Main's Load).
    Private Const c_ColPixels As String = "Pixels"
    Private Const c_ColLenght As String = "Length"
    Private Const c_ColFormat As String = "Format"
    Private Const c_ColAlign As String = "Align"
    Private Const c_ColVisible As String = "Visible"
    Private Const c_ColSorting As String = "Sorting"
    Private Const c_ColSortLevel As String = "SortLevel"
    Private Const c_ColSortDir As String = "SortDir"
    ' Put before a .NET type's full name for Type.GetType, which needs nothing more.
    Private Const c_ClassForNetType As String = ""

    ' AddNewAuthor, AddNewLink: INSERT ... VALUES ('a', 'b').
    Private Const InsAutors As String = "INSERT INTO Names (FullName, LatName) VALUES ('"
    Private Const InsLinks As String = "INSERT INTO Links (DescID, Link) VALUES ('"
    Private Const M3 As String = "', '"
    Private Const MS7 As String = "')"
    Private Const SelAutorID As String = "SELECT MAX(Code) FROM Names"

    ' AddNewBook: the catalogue's books.
    Private Const SelSingleBook As String = "SELECT * FROM Books WHERE BookID = "
    Private Const SelBooks As String = "SELECT * FROM Books WHERE BookID = 0"
    Private Const SelLastBookID As String = "SELECT MAX(BookID) AS BookID FROM Books"
    Private Const TName_Books As String = "Books"
    Private Const TName_Books_PK As String = "BookID"
    Private Const Tfld_Books_BookID As String = "BookID"
    Private Const Tfld_Books_AutorID As String = "Auth"
    Private Const Tfld_Books_BookName As String = "Name"
    Private Const Tfld_Books_SeriaName As String = "Seria"
    Private Const Tfld_Books_Part_Name As String = "PartNumber"
    Private Const Tfld_Books_Year As String = "Year"
    Private Const Tfld_Books_Lang As String = "Lang"
    Private Const Tfld_Books_Genres As String = "Genre"
    Private Const Tfld_Books_Annot As String = "HasAnnot"
    Private Const Tfld_Books_LatName As String = "LatName"
    Private Const Tfld_Books_LastInsert As String = "LastInsert"

    ' AddAnnotaion: the annotations.
    Private Const SelAnnot As String = "SELECT * FROM Annotations WHERE BookID = "
    Private Const TName_Annot As String = "Annotations"
    Private Const TName_Annot_PK As String = "BookID"
    Private Const Tfld_Annot_BookID As String = "BookID"
    Private Const Tfld_Annot_Annot As String = "Annot"

    ' AddNewDesc, AddOrEditDesc: a user's entries.
    Private Const SelBooksDesc As String = "SELECT * FROM Descriptions WHERE DescID = 0"
    Private Const SelBooksDesc1 As String = "SELECT * FROM Descriptions WHERE DescID = "
    Private Const SelLastDescID As String = "SELECT MAX(DescID) AS DescID FROM Descriptions"
    Private Const SelLastDescID3 As String = "SELECT MAX(DescID) AS DescID FROM Descriptions"
    Private Const TName_Books_Desc As String = "Descriptions"
    Private Const TName_Books_Desc_PK As String = "DescID"
    Private Const Tfld_Books_Desc_DescID As String = "DescID"
    Private Const Tfld_Books_Desc_RegUR As String = "UserID"
    Private Const Tfld_Books_Desc_BookID As String = "BookID"
    Private Const Tfld_Books_Desc_Fmt As String = "Fmt"
    Private Const Tfld_Books_Desc_Workers As String = "Workers"
    Private Const Tfld_Books_Desc_Notes As String = "Notes"
    Private Const Tfld_Books_Desc_HasLink As String = "HasLink"
    Private Const Tfld_Books_Desc_Year As String = "Year"
    Private Const Tfld_Books_Desc_Publisher As String = "Publisher"
    Private Const Tfld_Books_Desc_Edition As String = "Edition"
    ' An entry that has a link.
    Friend Const yc_OK As String = "1"

    ' UpdAutors: UPDATE Names SET FullName = 'a', LatName = 'b', ... State = n WHERE Code = n.
    Private Const UpdAutor As String = "UPDATE Names SET "
    Private Const AS1 As String = "FullName = '"
    Private Const MS6 As String = "', "
    Private Const AL As String = "LatName = '"
    Private Const MS8 As String = "', "
    Private Const AS2 As String = "Name2 = '"
    Private Const MS9 As String = "', "
    Private Const AL2 As String = "Lat2 = '"
    Private Const MS18 As String = "', "
    Private Const AS3 As String = "Name3 = '"
    Private Const MS10 As String = "', "
    Private Const OtherAutor As String = "OtherName = '"
    Private Const MS11 As String = "', "
    Private Const State_ As String = "State = "
    Private Const WhAutorID As String = "WHERE Code = "

    ' UpdBooks, UpdBooksInsDate, UpdYear: UPDATE Books SET ... WHERE BookID = n (@1 is the parameter "1").
    Private Const UpdBook As String = "UPDATE Books SET "
    Private Const AutorID As String = "Auth = "
    Private Const BookName As String = "Name = '"
    Private Const NS5 As String = "', "
    Private Const SeriaName As String = "Seria = '"
    Private Const NS6 As String = "', "
    Private Const PartName As String = "PartNumber = '"
    Private Const NS7 As String = "', "
    Private Const Year_ As String = "Year = "
    Private Const Genre_ As String = "Genre = "
    Private Const Genre2_ As String = "Genre2 = "
    Private Const Genre3_ As String = "Genre3 = "
    Private Const Annot_ As String = "HasAnnot = "
    Private Const LastInsert As String = "LastInsert = '"
    Private Const NS1 As String = "' "
    Private Const W_ As String = "WHERE BookID = "
    Private Const LastInsPar As String = "LastInsert = @1 "
    Private Const YearPar As String = "Year = @1 "
#End Region

#Region "m_Common.UpdatesAndSignIn.vb"
    ' DeleteDesc: the cells of a row of my list (DT_Full): the entry, its book and its date.
    Friend Const _SourceID As String = "DescID"
    Friend Const _DescID As String = "BookID"
    Friend Const _ToDate As String = "ToDate"
#End Region

#Region "m_Common.Lookups.vb"
    ' The pickers' captions and buttons.
    Private Const cFirstNames As String = "cFirstNames"
    Private Const cSecondName As String = "cSecondName"
    Private Const cLastName As String = "cLastName"
    Private Const cNameMore As String = "cNameMore"
    Private Const cBooksCount As String = "cBooksCount"
    Private Const cEpigrafList As String = "cEpigrafList"
    Private Const cFullName As String = "cFullName"
    Private Const cStatus As String = "cStatus"
    Private Const cLanguage As String = "cLanguage"
    Private Const cMerge As String = "cMerge"
    Private Const cSelectAuthor As String = "cSelectAuthor"
    Private Const cNewAuthor As String = "cNewAuthor"
    Private Const cEditAuthor As String = "cEditAuthor"
    Private Const cEditBook As String = "cEditBook"
    Private Const cName As String = "cName"
    Private Const cLang As String = "cLang"
    Private Const cYear As String = "cYear"
    Private Const cPagesCount As String = "cPagesCount"
    Private Const cXML As String = "cXML"
    Private Const cSelect As String = "cSelect"
    Private Const cNew As String = "cNew"
    Private Const cEdit As String = "cEdit"
    Private Const cPubPlace As String = "cPubPlace"
    Private Const cPubYear As String = "cPubYear"
    Private Const cSelectBook As String = "cSelectBook"
    Private Const cNewBook As String = "cNewBook"
    ' ReadRegData: the saved login, under the keys that SaveRegData writes (Cnst.Reg*).
    Private Const cReg As String = Cnst.RegAppId
    Private Const cFolder As String = Cnst.RegSectionId
    Private Const cSaveLogin As String = Cnst.RegKeyAutoLogin
    Private Const cLoginID As String = Cnst.RegKeyId
    Private Const cLogin As String = Cnst.RegKeyUser
    Private Const cPassword As String = Cnst.RegKeyPass
    Private Const cEMailReg As String = Cnst.RegKeyMail
#End Region

End Module
