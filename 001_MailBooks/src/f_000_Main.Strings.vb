Partial Public Class f_000_Main
    Inherits RForm

    ' The names the pieces of the form read their strings from. A value the code computes with (SQL that
    ' fits the schema in Data/*.sql, a DataTable filter, a column, table or file name, a registry
    ' App/Section/Key, a format) holds the plainest value that makes its callers work; a text that is
    ' only shown to a user holds its own name.

#Region "Start (f_000_Main.Start)"
    ''' <summary>
    ''' The settings keys below are copied from this application name, the Desktop section and the
    ''' X/Y/W/H keys by constant reference. Changing a value here therefore renames it for both the
    ''' code that reads the window position and the code that writes it.
    ''' </summary>
    Private Const gsAppName As String = "MailBooks"
    Private Const gsDesktopRegSec As String = "Desktop"
    ''' <summary>
    ''' These four one-letter key names sit under the Desktop section. FI_LeftForm, FI_TopForm,
    ''' FI_WidthForm and FI_HeightForm are the same values under other names, so there is only one
    ''' place to edit.
    ''' </summary>
    Private Const gsX As String = "X"
    Private Const gsY As String = "Y"
    Private Const gsW As String = "W"
    Private Const gsH As String = "H"
    Private Const gsRegParent As String = "MailBooks"
    Private Const gsRegKey As String = "Computer"
    ''' <summary>
    ''' gsLastVerInfo spells out "MailBooks" as its own literal instead of referring to gsAppName,
    ''' so changing the application name does not carry over to it.
    ''' </summary>
    Private Const gsLastVerInfo As String = "MailBooks"
    Private Const gsLastVerFolder As String = "Helper"
    Private Const gsLastVerPas As String = "Password"
    ' The server settings file in the MB_Settings account of the FTP server.
    Private Const FileLastEXE As String = "LastEXE.xml"
    Private Const AppFileMP As String = "MBHelper.exe"

    ' The in-memory BooksList, StagesNames and TypesNames tables.
    Private NotInheritable Class Tbl_BooksList
        ''' <summary>
        ''' Each constant holds exactly its own identifier, so a row read by constant and a row read
        ''' by the literal name reach the same column. The odd capital K in BooKCode is part of the
        ''' value too.
        ''' </summary>
        Friend Const BooKCode As String = "BooKCode"
        Friend Const Stage As String = "Stage"
        ''' <summary>
        ''' The brackets are needed because Type is a Visual Basic keyword, but the column name is
        ''' still the plain "Type".
        ''' </summary>
        Friend Const [Type] As String = "Type"
        Friend Const SubType As String = "SubType"
        Friend Const Visibility As String = "Visibility"
        Friend Const Organisator As String = "Organisator"
        Friend Const Country As String = "Country"
        Friend Const Language As String = "Language"
        Friend Const LastPageDate As String = "LastPageDate"
        Friend Const LastPageDateSearch As String = "LastPageDateSearch"
        Friend Const LastPage As String = "LastPage"
        Friend Const NextPage As String = "NextPage"
        Friend Const LastPageTry As String = "LastPageTry"
    End Class

    ''' <summary>
    ''' This class and Tbl_BooksListSubTypeName hold the same two values, so both lookup tables have
    ''' the same Code/Description shape. Code written for one works on the other.
    ''' </summary>
    Private NotInheritable Class Tbl_BooksListStageName
        Friend Const Code As String = "Code"
        Friend Const Description As String = "Description"
    End Class

    Private NotInheritable Class Tbl_BooksListSubTypeName
        Friend Const Code As String = "Code"
        Friend Const Description As String = "Description"
    End Class
#End Region

#Region "Levels, updates, info texts (f_000_Main.ListsAndFilters)"
    ' RemeberFormSizes writes the keys the start reads the window position from.
    Private Const MySettingsName As String = gsAppName
    ''' <summary>
    ''' These are the Start region's constants under other names. The section and the four position
    ''' keys therefore cannot drift apart between reading and writing.
    ''' </summary>
    Private Const cISOptionSection As String = gsDesktopRegSec
    Private Const FI_LeftForm As String = gsX
    Private Const FI_TopForm As String = gsY
    Private Const FI_WidthForm As String = gsW
    Private Const FI_HeightForm As String = gsH
    ''' <summary>
    ''' This is a separate "MailBooks" literal, not gsAppName, so the two can be changed
    ''' independently.
    ''' </summary>
    Private Const ServerBackupUpdates As String = "MailBooks"
    Private Const UpdSectionInfo As String = "Updates"
    Private Const UpdSectionVersion As String = "InfoVersion"
    ' Update notices: MB_Updates folder VersionDir & version holds UpdateInfoFile; MB_Sys holds
    ' version & UpdInfoName, kept in StartPath & UpdInfoDirName.
    Private Const VersionDir As String = "Ver"
    ''' <summary>
    ''' UpdateInfoFile is a plain name with no folder part. The caller supplies the version
    ''' directory it is found in.
    ''' </summary>
    Private Const UpdateInfoFile As String = "UpdateInfo.txt"
    Private Const UpdInfoName As String = "_Info.rtf"
    ''' <summary>
    ''' The value ends in a backslash, so it is joined to a base path by plain concatenation and the
    ''' next name follows it without adding another separator.
    ''' </summary>
    Private Const UpdInfoDirName As String = "Resources\"
    ''' <summary>
    ''' The query ends in "Num = " and is only complete once the number is appended. For example, 3
    ''' gives "...WHERE Num = 3", which returns Num, InfoText and InfoPath for that row.
    ''' </summary>
    Private Const cSQL_SelUseNumText As String = "SELECT Num, InfoText, InfoPath FROM InfoTexts WHERE Num = "
    Private Const cAskFileNameLoad As String = "cAskFileNameLoad"

    ' The columns of the level table (_tblBooksForView) and of the lists it reads.
    Private NotInheritable Class WorkFields
        ' Newest level first.
        Friend Const Qty As String = "DateTimeEdit DESC"
        ''' <summary>
        ''' Qty above is this same column name followed by " DESC" as a sort expression. Renaming
        ''' the column means editing both strings.
        ''' </summary>
        Friend Const DateTimeEdit As String = "DateTimeEdit"
        Friend Const TypeList As String = "TypeList"
        Friend Const TypeBook As String = "TypeBook"
        Friend Const NeedList As String = "NeedList"
        Friend Const SetUserFilter As String = "SetUserFilter"
        Friend Const NeedView As String = "NeedView"
        Friend Const SelectView As String = "SelectView"
        Friend Const NeedFind As String = "NeedFind"
        Friend Const FormatID As String = "FormatID"
        Friend Const LangID As String = "LangID"
        Friend Const OwnerListID As String = "OwnerListID"
        Friend Const iRowCur As String = "iRowCur"
        Friend Const iRowScroll As String = "iRowScroll"
        Friend Const lRowCur As String = "lRowCur"
        Friend Const lRowScroll As String = "lRowScroll"
        ''' <summary>
        ''' "Lang" and "Fmt" are also the column names that f_100_Book_Load reads from DT_Full for
        ''' the language and format boxes.
        ''' </summary>
        Friend Const LangName As String = "Lang"
        Friend Const FormatName As String = "Fmt"
    End Class

    ''' <summary>
    ''' CountTextPrompt and CountTextFile both hold "Name", so either one reads the same column.
    ''' </summary>
    Private NotInheritable Class FieldName
        ' On_chkList: the book whose entries the users' lists show (a double click on a main-list row).
        Friend Const CountChecked As String = "BookID"
        Friend Const CountListText As String = "InfoNum"
        Friend Const CountTextPrompt As String = "Name"
        Friend Const CountTextFile As String = "Name"
    End Class

    Private NotInheritable Class FontNames
        Friend Const DefNameSerif As String = "DefNameSerif"
    End Class
#End Region

#Region "Grid and menu (f_000_Main.GridAndMenu)"
    ''' <summary>
    ''' The value "BookID" appears again in g_01b, g_031, g_08b, x8(71) and x8(116). Each constant
    ''' stands alone, so renaming the column means touching every one of them.
    ''' </summary>
    Private Const g_00b As String = "BookID"
    Private Const g_00d As String = "DescID"
    Private Const g_01b As String = "BookID"
    Private Const g_01d As String = "Name"
    ''' <summary>
    ''' "DescID" is the key f_100_Book uses to find an entry in DT_Full. "BookID" is the key it uses
    ''' to find the entry's book in DT_Main.
    ''' </summary>
    Private Const g_01f As String = "DescID"
    Private Const g_021 As String = "Name"
    ' The own-book column (Own) of both lists.
    Private Const g_03_No As String = "No"
    Private Const g_04_There As String = "There"
    Private Const g_015 As String = "Link"
    Private Const g_017 As String = "Name"
    ''' <summary>
    ''' "Hidden" is also x8(72), the flag column read from the selected row of the full list.
    ''' </summary>
    Private Const g_019 As String = "Hidden"
    Private Const g_023 As String = "Owner"
    Private Const g_025 As String = "Notes"
    Private Const g_027 As String = "UserID"
    Private Const g_029 As String = "FDate"
    ''' <summary>
    ''' "Name", "Author" and "NameOfSeria" match the columns f_100_Book_Load copies from DT_Full
    ''' into its name, author and series boxes.
    ''' </summary>
    Private Const g_02b As String = "Name"
    Private Const g_02d As String = "Author"
    Private Const g_02f As String = "NameOfSeria"
    Private Const g_031 As String = "BookID"
    ' DT_Main's sort, kept in its extended properties (the keys LoadTables adds and Find reads).
    Private Const g_069 As String = "SortColumn"
    ''' <summary>
    ''' The key pair "SortColumn"/"SortOrder" appears three times (g_069/g_06b, g_071/g_073,
    ''' g_075/g_077), plus g_07b. A writer and a reader only meet on the same extended property
    ''' while all of these values stay equal.
    ''' </summary>
    Private Const g_06b As String = "SortOrder"
    Private Const g_06d As String = "Author"
    Private Const g_071 As String = "SortColumn"
    Private Const g_073 As String = "SortOrder"
    Private Const g_075 As String = "SortColumn"
    Private Const g_077 As String = "SortOrder"
    ''' <summary>
    ''' "DESC" is the sort-order word. Any other order value is left to the code that reads g_06b
    ''' and its copies.
    ''' </summary>
    Private Const g_079 As String = "DESC"
    Private Const g_07b As String = "SortOrder"
    Private Const g_07e As String = "Data.XML"
    Private Const g_07g As String = "g_07g"
    Private Const g_07i As String = "g_07i"
    Private Const g_083 As String = "g_083"
    Private Const g_085 As String = "g_085"
    ''' <summary>
    ''' The statement only ends in "BookID = " and needs the ID appended. For example, 42 gives
    ''' "DELETE FROM Books WHERE BookID = 42".
    ''' </summary>
    Private Const g_087 As String = "DELETE FROM Books WHERE BookID = "
    ''' <summary>
    ''' This is a DataTable filter prefix of the same form f_100_Book builds for DT_Main.Select.
    ''' With 42 it becomes "BookID = 42".
    ''' </summary>
    Private Const g_089 As String = "BookID = "
    Private Const g_08b As String = "BookID"
    ''' <summary>
    ''' With a book ID appended, this returns every DescID of that book. There can be none, one, or
    ''' several rows.
    ''' </summary>
    Private Const g_08d As String = "SELECT DescID FROM Descriptions WHERE BookID = "
    Private Const g_08f As String = "g_08f"
    Private Const g_091 As String = "g_091"
    Private Const g_093 As String = "g_093"
    ''' <summary>
    ''' These six strings are SendKeys key codes: arrow up and down, page up and page down. In the
    ''' last two, ^ means Ctrl, giving Ctrl+Home and Ctrl+End.
    ''' </summary>
    Private Const g_09d As String = "{UP}"
    Private Const g_09f As String = "{DOWN}"
    Private Const g_0a1 As String = "{PGUP}"
    Private Const g_0a3 As String = "{PGDN}"
    Private Const g_0a5 As String = "^{HOME}"
    Private Const g_0a7 As String = "^{END}"
#End Region

#Region "Buttons (f_000_Main.Buttons)"
    ''' <summary>The strings of the button handlers, by number.</summary>
    Private Function x8(ByVal n As Integer) As String
        ' The numbers are sparse, and any number not listed falls to Case Else, which returns its
        ' own label. For example, x8(5) gives "x8(5)", so a missing case shows up as text instead
        ' of throwing.
        Select Case n
            ' The trailing space lets a file path or URL be appended directly. For example, x8(0)
            ' & "a.pdf" gives "xdg-open a.pdf".
            Case 0 : Return "xdg-open "
            ' The selected row of the full list: owner, book, and the flag that keeps it from being asked for.
            Case 70 : Return "UserID"
            Case 71 : Return "BookID"
            Case 72 : Return "Hidden"
            ' The owner and the flags that refuse a request.
            Case 85 : Return "SELECT * FROM Users WHERE Id = "
            Case 90 : Return "UserName"
            Case 91 : Return "Deleted"
            Case 92 : Return "HideBooks"
            ' The request: asked before, then added with the command builder.
            Case 109 : Return "SELECT * FROM Requests WHERE FromUser = "
            Case 111 : Return " AND ToUser = "
            Case 113 : Return " AND BookID = "
            ' Cases 114–116 are the same three columns as the query above. Case 118 adds the
            ' request text, and case 117 names the table.
            Case 114 : Return "FromUser"
            Case 115 : Return "ToUser"
            Case 116 : Return "BookID"
            Case 117 : Return "Requests"
            Case 118 : Return "ReqText"
            ' Cases 127, 129 and 131 form an application/section/key triple in the same
            ' "MailBooks"/"Flags" pair that GetBooks_AppName, gs_BooksBindingsettings and
            ' fc_Client also use, so all these flags share one section.
            Case 127 : Return "MailBooks"
            Case 129 : Return "Flags"
            Case 131 : Return "Requested"
            ' SaveLog's book, author, part and format.
            Case 137 : Return "Name"
            Case 138 : Return "Author"
            Case 139 : Return "Part"
            ' "Fmt" is the same value as WorkFields.FormatName.
            Case 140 : Return "Fmt"
            Case Else : Return "x8(" & n.ToString & ")"
        End Select
    End Function
#End Region

#Region "Send books (f_000_Main.SendBooks)"
    Private Const gs_BooksBindingXMLfileName As String = "BooksBinding.xml"
    Private Const gs_BooksBindingXMLtblName As String = "BooksBinding"
    Private Const gs_BooksBindingXMLTable As String = "Books"
    ''' <summary>
    ''' The column name contains a hyphen. In a DataTable expression or SQL that hyphen would read
    ''' as a minus sign, which is why gs_BooksBindingXMLTableColBookID holds the same name in square
    ''' brackets.
    ''' </summary>
    Private Const gs_BookIDCaption As String = "BgBk-BookID"
    Private Const gs_BookFileNameCaption As String = "BgBk-BookFileName"
    Private Const gs_BooksBindingXMLTableColBookID As String = "[BgBk-BookID]"
    ''' <summary>
    ''' Unlike the book-ID column, this name is kept without brackets.
    ''' </summary>
    Private Const gs_BooksBindingXMLTableColFileSource As String = "BgBk-BookFileName"
    Private Const gs_AllBooks As String = "AllBooks"
    ' Each is one of the six columns the send list selects from AllBooks: the one who asked (BookSendData), the
    ' book's name (BookInternID), the file's extension (BookFileType) and the sender (BookOwner).
    Private Const gs_AllBooks_Client As String = "BookSendData"
    ''' <summary>
    ''' gs_AllBooks_Client, gs_AllBooks_FullUserName and gs_AllBooks_CompName all hold
    ''' "BookSendData", and gs_AllBooks_BookInternID and gs_AllBooks_BookName both hold
    ''' "BookInternID", so each group reads one column.
    ''' </summary>
    Private Const gs_AllBooks_BookID As String = "BookID"
    Private Const gs_AllBooks_BookSendType As String = "BookSendType"
    Private Const gs_AllBooks_IP As String = "BookOwner"
    Private Const gs_AllBooks_FileType As String = "BookFileType"
    Private Const gs_AllBooks_FullUserName As String = "BookSendData"
    Private Const gs_AllBooks_BookInternID As String = "BookInternID"
    Private Const gs_AllBooks_CompName As String = "BookSendData"
    Private Const gs_AllBooks_BookName As String = "BookInternID"
    Private Const gs_AllBooks_BookSendChkSum As String = "BookSendChkSum"
    ''' <summary>
    ''' " - " carries its own spaces, so joining two parts needs no extra spacing.
    ''' </summary>
    Private Const gs_Kav As String = " - "
    Private Const gs_aroba As String = "@"
    ' FormatToFileName makes "<left> - <right>" of "<left>~<right>".
    Private Const gs_Comment As String = "~"
    ''' <summary>
    ''' The value follows the file-dialog filter form "description|pattern". The pattern "*.*"
    ''' matches every file name.
    ''' </summary>
    Private Const gs_AllFiles As String = "gs_AllFiles|*.*"
    ''' <summary>
    ''' This is a .NET custom numeric format with exactly two decimals. For example, 1.5 formats as
    ''' "1.50" and 12 as "12.00", using the current culture's decimal separator.
    ''' </summary>
    Private Const gs_Format0Point00 As String = "0.00"
    ''' <summary>
    ''' The extension is stored without a leading dot.
    ''' </summary>
    Private Const gs_HebTranslation1_QNotTrns As String = "pdf"
    Private Const gs_BooksBindingsettings As String = "MailBooks"
    ''' <summary>
    ''' Together with gs_BooksBindingsettings and gs_SendBooksActiveRows, this forms the triple
    ''' "MailBooks", "Flags", "Send".
    ''' </summary>
    Private Const gs_SendBooks As String = "Flags"
    Private Const gs_SendBooksActiveRows As String = "Send"
    Private Const gs_LookingFor As String = "gs_LookingFor"
    Private Const gs_Title As String = "gs_Title"
    Private Const gs_Extension As String = "gs_Extension"
    Private Const gs_BId As String = "gs_BId"
    Private Const gs_ChoosForMe_FileBook As String = "gs_ChoosForMe_FileBook"
    Private Const gs_FileExtAbsent As String = "gs_FileExtAbsent"
    Private Const gs_UserRequiredFile1 As String = "gs_UserRequiredFile1"
    Private Const gs_IsNotLikeYourFile As String = "gs_IsNotLikeYourFile"
    Private Const gs_ContinueEd As String = "gs_ContinueEd"
    Private Const gs_MaxSizeIs As String = "gs_MaxSizeIs"
    Private Const gs_Mega As String = "gs_Mega"
    Private Const gs_HebTranslation2_QNotTrns As String = "gs_HebTranslation2_QNotTrns"
    Private Const gs_WhereToSend1 As String = "gs_WhereToSend1"
    Private Const gs_WhereToSend2 As String = "gs_WhereToSend2"
    Private Const gs_WhereToSend3 As String = "gs_WhereToSend3"
    Private Const gs_WhereToSend4 As String = "gs_WhereToSend4"
    Private Const gs_EmptyStr_QNotTrns As String = "gs_EmptyStr_QNotTrns"
    Private Const gs_BookNotFound As String = "gs_BookNotFound"
    Private Const gs_FileExist1 As String = "gs_FileExist1"
    Private Const gs_FileExist2 As String = "gs_FileExist2"
    Private Const gs_SendingSuccess As String = "gs_SendingSuccess"
    Private Const gs_ErrInternal As String = "gs_ErrInternal"
    Private Const gs_ErrInternal_GotErr As String = "gs_ErrInternal_GotErr"
    Private Const gs_NotSucess As String = "gs_NotSucess"
    Private Const gs_noBooksTrasfer As String = "gs_noBooksTrasfer"
    Private Const gs_aBookTransfer As String = "gs_aBookTransfer"
    Private Const gs_SuccessBooksTransfer As String = "gs_SuccessBooksTransfer"
    Private Const gs_HaveBooksTransfer1 As String = "gs_HaveBooksTransfer1"
    Private Const gs_HaveBooksTransfer2 As String = "gs_HaveBooksTransfer2"
    Private Const gs_HaveBooksTransfer3 As String = "gs_HaveBooksTransfer3"
    Private Const gs_TransferEnd As String = "gs_TransferEnd"
    Private Const gs_Err1 As String = "gs_Err1"
    Private Const gs_Err2 As String = "gs_Err2"
#End Region

#Region "Get books, requests, messages, chat, hide (f_000_Main.GetBooksAndRequests)"
    Private Const AppName As String = "MailBooks"
    Private Const GetBooks_AppName As String = "MailBooks"
    ''' <summary>
    ''' The get-books flag sits in the same "Flags" section as the send flag, only under the key
    ''' "Get".
    ''' </summary>
    Private Const GetBooks_SectionName As String = "Flags"
    Private Const GetBooks_KeyName As String = "Get"
    ' GetNewBooks reads this count as (AppName, "Params", "UserBooksCount").
    Private Const UserBooksCount_AppName As String = AppName
    Private Const UserBooksCount_SectionName As String = "Params"
    Private Const UserBooksCount_KeyName As String = "UserBooksCount"
    ' The books waiting for me, also under the names of the columns of the list they are picked from
    ' (SelectBookForGet's grid reads its cells by name and needs as many columns as it has).
    Private Const c_BooksOfUSER As String = "SELECT s.*, s.BookId AS Nomer, s.FileName AS Ime, s.OwnerName AS Izdatelstvo, " &
        "s.SentDate AS Dosie, s.FileSize AS ""Eks."", s.BookCode AS ""Br."", s.OwnerId AS Kod, s.ServerPath AS Korica, " &
        "'' AS ISBN, s.FileWwwPath AS Format FROM SentBooks s WHERE s.UserId = {0} ORDER BY s.SentDate"
    ''' <summary>
    ''' c_BooksOfUSER above takes the user ID through its {0} placeholder (String.Format style). The
    ''' by-ID query below is built by concatenation instead.
    ''' </summary>
    Private Const c_BookOfUSER As String = "SentBooks"
    ''' <summary>
    ''' The three parts join with the user, book and owner IDs. For example, 5, 12 and 9 give
    ''' "SELECT * FROM SentBooks WHERE UserId = 5 AND BookId = 12 AND OwnerId = 9".
    ''' </summary>
    Private Const c_BookOfUSERByID1 As String = "SELECT * FROM SentBooks WHERE UserId = "
    Private Const c_BookOfUSERByID2 As String = " AND BookId = "
    Private Const c_BookOfUSERByID3 As String = " AND OwnerId = "
    Private Const c_DT_BookId As String = "BookId"
    Private Const c_DT_BookCode As String = "BookCode"
    ''' <summary>
    ''' Despite its name, this constant holds the "OwnerId" column.
    ''' </summary>
    Private Const c_DT_UserId As String = "OwnerId"
    Private Const c_DT_ServerPath As String = "ServerPath"
    Private Const c_DT_FileName As String = "FileName"
    Private Const c_DT_FileSize As String = "FileSize"
    Private Const c_DT_FileWwwPath As String = "FileWwwPath"
    Private Const c_DT_OwnerName As String = "OwnerName"
    ''' <summary>
    ''' This holds "ServerPath", the same column as c_DT_ServerPath.
    ''' </summary>
    Private Const c_DT_DeletedBookOnPC As String = "ServerPath"
    ''' <summary>
    ''' An opening bracket with a leading space. No closing counterpart is defined here.
    ''' </summary>
    Private Const Sign_Books As String = " ["
    ' The requests to me, under the names of the columns of m_Common.ViewRequests' list, which reads its cells by
    ' name and needs as many columns as it has.
    Private Const c_ViewRequest As String = "SELECT r.*, r.BookID AS Nomer, b.Name AS Ime, u.UserName AS Izdatelstvo, " &
        "r.ReqDate AS Dosie, r.Status AS ""Eks."", r.ReqID AS ""Br."", r.FromUser AS Kod, r.ReqText AS Korica, " &
        "'' AS ISBN, '' AS Format FROM Requests r JOIN Books b ON b.BookID = r.BookID JOIN Users u ON u.Id = r.FromUser " &
        "WHERE r.ToUser = {0} ORDER BY r.ReqDate"
    ''' <summary>
    ''' This statement and c_Show_All_Books differ only in setting 1 or 0. The LEFT JOIN still
    ''' updates the user row when the user has no Descriptions rows. The user ID must be appended.
    ''' </summary>
    Private Const c_Hide_All_Books As String = "UPDATE Users u LEFT JOIN Descriptions d ON d.UserID = u.Id SET u.HideBooks = 1, d.Hidden = 1 WHERE u.Id = "
    Private Const c_Show_All_Books As String = "UPDATE Users u LEFT JOIN Descriptions d ON d.UserID = u.Id SET u.HideBooks = 0, d.Hidden = 0 WHERE u.Id = "
    Private Const ApplicationN As String = "ApplicationN"
    Private Const c_BooksOfUSER_NotFound As String = "c_BooksOfUSER_NotFound"
    Private Const c_BookOfUSER_NotFound2 As String = "c_BookOfUSER_NotFound2"
    Private Const Msg_GettingBook As String = "Msg_GettingBook"
    Private Const Msg_Quest As String = "Msg_Quest"
    Private Const Msg_DownLoading1 As String = "Msg_DownLoading1"
    Private Const Msg_DownLoading2 As String = "Msg_DownLoading2"
    Private Const Msg_Done As String = "Msg_Done"
    Private Const c_ErrBeginTrans As String = "c_ErrBeginTrans"
    Private Const c_ErrCreateDirOnPC As String = "c_ErrCreateDirOnPC"
    Private Const c_ErrIndexBookList As String = "c_ErrIndexBookList"
    Private Const c_ErrDownloadFileFromFTP As String = "c_ErrDownloadFileFromFTP"
    Private Const c_Err3_SeeInstrct As String = "c_Err3_SeeInstrct"
    Private Const c_WarnDownloadFileFromFTP_NotEqualSize1 As String = "c_WarnDownloadFileFromFTP_NotEqualSize1"
    Private Const c_WarnDownloadFileFromFTP_NotEqualSize2 As String = "c_WarnDownloadFileFromFTP_NotEqualSize2"
    Private Const c_ErrDownloadFileFromFTP1 As String = "c_ErrDownloadFileFromFTP1"
    Private Const c_ErrDownloadFileFromFTP2 As String = "c_ErrDownloadFileFromFTP2"
    Private Const c_ErrCommitChanges As String = "c_ErrCommitChanges"
    Private Const c_No_Books_Was_Downloaded As String = "c_No_Books_Was_Downloaded"
    Private Const c_1_Book_Was_Downloaded_on As String = "c_1_Book_Was_Downloaded_on"
    Private Const c_n_Books_Was_Downloaded_on As String = "c_n_Books_Was_Downloaded_on"
    Private Const c_b1_Book_Was_Not_Downloaded As String = "c_b1_Book_Was_Not_Downloaded"
    Private Const c_Book_Was_Not_Downloaded2 As String = "c_Book_Was_Not_Downloaded2"
    Private Const c_bn_Book_Was_Not_Downloaded As String = "c_bn_Book_Was_Not_Downloaded"
    Private Const c_Books_Was_Not_Downloaded2 As String = "c_Books_Was_Not_Downloaded2"
    Private Const c_Downloads_is_Completed As String = "c_Downloads_is_Completed"
    Private Const c_Error As String = "c_Error"
    Private Const c_Download As String = "c_Download"
    Private Const c_NoIncomingRequest As String = "c_NoIncomingRequest"
    Private Const c_chatNotInstalled As String = "c_chatNotInstalled"
    Private Const c_chatNotFound As String = "c_chatNotFound"
    Private Const c_hideBooks As String = "c_hideBooks"

    Private NotInheritable Class fc_Client
        ''' <summary>
        ''' AppExit/SectionExit and AppSender/SectionIsReadME hold the same "MailBooks"/"Flags"
        ''' pair. Only the key name tells their values apart.
        ''' </summary>
        Friend Const AppExit As String = "MailBooks"
        Friend Const SectionExit As String = "Flags"
        Friend Const AppSender As String = "MailBooks"
        Friend Const SectionIsReadME As String = "Flags"
        Friend Const MsgIsReaded As String = "Messages"
        ' Where Chat.exe keeps its own path (Chat's TextValues.ᣤ/ᣦ/ᣨ).
        Friend Const SectionChatAppPath As String = "Chat"
        Friend Const AppChat As String = "Path"
        ''' <summary>
        ''' This holds "Chat", the same value as SectionChatAppPath.
        ''' </summary>
        Friend Const MsgChartPath As String = "Chat"
    End Class

    Private NotInheritable Class fc_Ownwers
        ' The request flag's registry key, also the title of the hide question.
        Friend Const MsgRequest As String = "Requests"
        Friend Const MsgAllBooksWillNotBeAvailable As String = "MsgAllBooksWillNotBeAvailable"
        Friend Const MsgShowAllBooks As String = "MsgShowAllBooks"
        Friend Const MsgAllBooksWillBeAvailable As String = "MsgAllBooksWillBeAvailable"
        Friend Const MsgHideAllBooks As String = "MsgHideAllBooks"
    End Class
#End Region

End Class
