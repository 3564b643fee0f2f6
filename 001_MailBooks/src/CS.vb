' The strings of f_105_MainBooks.vb, which reads them as CS.member (SQL and messages), CI.member (columns),
' cTables.member (tables), cTools.member (tooltips) and cForms.member (titles).
' A value the code computes with (SQL that fits the schema in Data/*.sql, a DataTable filter, a column or table
' name) holds the plainest value that makes its callers work; a text that is only shown to a user holds its own
' member name.
' Classes of constants, not Modules, so that their short member names stay out of the project's namespace.
Friend NotInheritable Class CS

    ' The book (Books), its author (Names) and its annotation (Annotations).
    Friend Const GetSel_B_A As String = "SELECT * FROM Books WHERE BookID = "
    Friend Const GetSel_A As String = "SELECT *, LatName AS AuthorLatName FROM Names WHERE Code = "
    Friend Const GetSel_B_Sua As String = "SELECT BookID, COALESCE(Annot, '') AS Annot, NameOfSeria FROM Annotations WHERE BookID = "
    ' The books to move this one to, in the columns of SelectBookForAuthor's grid (BooksList, with the
    ' author's code in the 6th column and, for GetSimilarAuthors, the author's Latin name as Book and the
    ' column it writes the difference to).
    Friend Const GetSel_Main_By_Seria As String = "SELECT AuthorName, Name, SeriaName, PartNumber, Lang, Authors AS Code, Authors FROM BooksList WHERE SeriaName = '"
    Friend Const GetSel_Main_By_Seria2 As String = "' AND SeriaName <> '' AND Authors <> "
    Friend Const GetSel_Main_By_Seria_End As String = " ORDER BY AuthorName, Name"
    Friend Const GetSel_Main_By_IDA As String = "SELECT AuthorName, Name, SeriaName, PartNumber, Lang, Authors AS Code, Authors, TrngAuthors AS Book, 0 AS Diffs FROM BooksList WHERE Authors <> "
    Friend Const GetSel_Main_By_IDA_End As String = " ORDER BY AuthorName, Name"
    Friend Const GetSel_Main As String = "SELECT AuthorName, Name, SeriaName, PartNumber, Lang, Authors AS Code, Authors FROM BooksList WHERE Year = '"
    Friend Const GetSel_Main_End As String = "' ORDER BY AuthorName, Name"
    ' The author: by its Latin name, by its code.
    Friend Const GetSel_A_Check As String = "SELECT Code FROM Names WHERE LatName = '"
    Friend Const GetSel_A_Check_ID As String = "SELECT Code FROM Names WHERE Code = "
    Friend Const GetSel_A_By_IDA As String = "SELECT * FROM Names WHERE Code = "
    ' The books of one set (the same book code), the book by author, title, part and language.
    Friend Const GetSel_B_Set As String = "SELECT * FROM Books WHERE Code = "
    Friend Const GetSel_B_Set_Name As String = "SELECT BookID FROM Books WHERE Auth = "
    Friend Const GetSel_B_Set_Name2 As String = " AND LatName = '"
    Friend Const GetSel_B_Set_Name3 As String = "' AND PartNumber = '"
    Friend Const GetSel_B_Set_Name4 As String = "' AND Lang = '"
    Friend Const GetSel_B_Sua_Seria As String = "SELECT * FROM Annotations WHERE NameOfSeria = '"
    Friend Const Delete_B As String = "DELETE FROM Books WHERE BookID = "
    ' Filters of DT_Main and DT_Full.
    Friend Const Select_B As String = "BookID = "
    Friend Const Select_B_Sua As String = "BookID = "
    Friend Const GetWhereOldSeria As String = "NameOfSeria = '"

    Friend Const MSG_1 As String = "MSG_1"
    Friend Const MSG_3 As String = "MSG_3"
    Friend Const MSG_5 As String = "MSG_5"
    Friend Const MSG_6 As String = "MSG_6"
    Friend Const MSG_11 As String = "MSG_11"
    Friend Const MSG_13 As String = "MSG_13"
    Friend Const MSG_14 As String = "MSG_14"
    Friend Const MSG_17 As String = "MSG_17"
    Friend Const MSG_22 As String = "MSG_22"
    Friend Const MSG_26 As String = "MSG_26"
    Friend Const MSG_27 As String = "MSG_27"
    Friend Const MSG_29 As String = "MSG_29"
    Friend Const MSG_41 As String = "MSG_41"
    Friend Const Msg_54 As String = "Msg_54"
    Friend Const MSG_55 As String = "MSG_55"
    Friend Const MSG_58 As String = "MSG_58"
    Friend Const MSG_59 As String = "MSG_59"
    Friend Const MSG_60_2 As String = "MSG_60_2"
    Friend Const MSG_61 As String = "MSG_61"
    Friend Const MSG_62 As String = "MSG_62"
    Friend Const MSG_65 As String = "MSG_65"
    Friend Const MSG_66 As String = "MSG_66"
    Friend Const Msg_68 As String = "Msg_68"
    Friend Const MSG_69 As String = "MSG_69"
    Friend Const MSG_70 As String = "MSG_70"
    Friend Const MSG_92 As String = "MSG_92"
    Friend Const MSG_93 As String = "MSG_93"
    Friend Const MSG_95 As String = "MSG_95"
    Friend Const MSG_Move_1 As String = "MSG_Move_1"
    Friend Const MSG_Move_2 As String = "MSG_Move_2"
    Friend Const MSG_Move_3 As String = "MSG_Move_3"
    Friend Const MSG_Move_4 As String = "MSG_Move_4"
    Friend Const MSG_Move_5 As String = "MSG_Move_5"
    Friend Const MSG_Move_6 As String = "MSG_Move_6"
    Friend Const MSG_Move_7 As String = "MSG_Move_7"
    Friend Const MSG_Move_8 As String = "MSG_Move_8"
    Friend Const MSG_Move_9 As String = "MSG_Move_9"
    Friend Const MSG_Move_10 As String = "MSG_Move_10"

End Class

Friend NotInheritable Class CI

    ' The main list's grid (DT_Main).
    Friend Const B_Book As String = "BookID"
    ' The book (Books).
    Friend Const B_M_ID As String = "BookID"
    Friend Const B_M_ID_A As String = "Auth"
    Friend Const B_M_ID_Set As String = "Code"
    Friend Const B_M_Name As String = "Name"
    ' The series by its name (Books.SeriaName of Data/77-moderator-editor.sql).
    Friend Const B_M_Seria As String = "SeriaName"
    Friend Const B_M_Part As String = "PartNumber"
    Friend Const B_M_Year As String = "Year"
    Friend Const B_M_Lang As String = "Lang"
    Friend Const B_M_Genre As String = "Genre"
    Friend Const B_M_B_Set As String = "LatName"
    Friend Const B_M_Annot As String = "Annotation"
    Friend Const B_M_HasAnnot As String = "HasAnnot"
    ' The author (Names).
    Friend Const A_ID As String = "Code"
    Friend Const A_Name As String = "FullName"
    Friend Const A_Set As String = "LatName"
    Friend Const A_N2 As String = "Name2"
    Friend Const A_N2Lat As String = "Lat2"
    Friend Const A_N3 As String = "Name3"
    Friend Const A_N3Lat As String = "Lat3"
    Friend Const A_N4 As String = "Name4"
    Friend Const A_N4Lat As String = "Lat4"
    ' The annotation row (Annotations, with the book's series name) and the rows of DT_Full.
    Friend Const B_Sua_Ann As String = "Annot"
    Friend Const B_Sua_A_Name As String = "Author"
    Friend Const B_Sua_Name As String = "Name"
    Friend Const B_Sua_Seria As String = "NameOfSeria"
    Friend Const B_Sua_Part As String = "Part"
    ' The rows of DT_Main.
    Friend Const B_Name As String = "Name"
    Friend Const B_Seria As String = "NameOfSeria"
    Friend Const B_Part As String = "PartNumber"
    Friend Const B_Year As String = "Year"
    Friend Const B_Lang As String = "Lang"
    Friend Const B_Genre As String = "Genre"
    Friend Const B_Annot As String = "HasAnnot"
    Friend Const B_HasAnnot As String = "HasAnnot"
    Friend Const B_Set As String = "LatName"

End Class

Friend NotInheritable Class cTables
    Friend Const B_M As String = "Books"
    Friend Const A As String = "Names"
    Friend Const B_Sua As String = "Annotations"
End Class

Friend NotInheritable Class cTools
    Friend Const MoveFrom As String = "MoveFrom"
    Friend Const SimilarAuthors As String = "SimilarAuthors"
    Friend Const AllAuthors As String = "AllAuthors"
    Friend Const OpenGenres As String = "OpenGenres"
    Friend Const OpenSerias As String = "OpenSerias"
End Class

Friend NotInheritable Class cForms
    Friend Const Authors As String = "Authors"
End Class
