Imports System.Data.SqlClient

Partial Friend Module m_Common
    'подключение к базе данных
    'промежуточная таблица
    'промежуточная строка запроса

    'ИД пользователя

    Friend Function TBL_AddColumnRepo(ByRef DT As DataTable,
                                 ByVal CyrName As String,
                                 ByVal ColName As String,
                                 ByVal ColType As e_ColTypes,
                                 Optional ByVal ColLenght As Short = 0,
                                 Optional ByVal ColPixels As Short = 0,
                                 Optional ByVal ColFormat As String = "",
                                 Optional ByVal ColAlign As ms_GeneralFunctions.e_Align = ms_GeneralFunctions.e_Align.Left,
                                 Optional ByVal ColVisible As Boolean = True,
                                 Optional ByVal ColSorting As Boolean = True,
                                 Optional ByVal ColSortLevel As Byte = 0,
                                 Optional ByVal ColSortDir As Byte = 0,
                                 Optional ByVal DefValue As Object = Nothing,
                                 Optional ByVal PrimaryKey As Boolean = False,
                                 Optional ByVal Unique As Boolean = False,
                                 Optional ByVal AutoIncrement As Boolean = False) As Boolean

        ' TBL_AddColumnRepo builds one new DataColumn from its arguments, stores the display
        ' settings as extended properties, and then adds the column to DT. It returns True only
        ' when every step, including the primary key change, ran without an exception; any
        ' exception is caught and swallowed, so the caller sees False and nothing is rethrown.
        Dim ST As String
        ' L stays -1 for every type except String, so only string columns get a MaxLength.
        Dim L As Integer = -1
        Dim R As Boolean = False
        ' SS is set only for an integer-family column that was asked to auto-increment, and it
        ' switches on the counter settings further down.
        Dim SS As Boolean = False
        Dim Mas As DataColumn() 'массив ключевых столбцов

        Dim DC As New DataColumn
        ' The type name comes from SetColumnType and is turned into a Type by Type.GetType when
        ' DataType is set.
        ST = SetColumnType(ColType) 'преобразование кодового типа в тип NET

        Try
            With DC
                'сохранение русского названия
                If CyrName.Length = 0 Then
                    ' An empty CyrName falls back to the column name, so the caption is never
                    ' blank; a Nothing CyrName throws on Length, and the Catch turns that into a
                    ' False return before anything is added to DT.
                    .Caption = ColName
                Else
                    .Caption = CyrName
                End If
                'сохранение ширины столбца в пикселях
                .ExtendedProperties.Add(c_ColPixels, ColPixels)
                'сохранение ширины столбца в символах
                .ExtendedProperties.Add(c_ColLenght, ColLenght)
                'сохранение формата
                .ExtendedProperties.Add(c_ColFormat, ColFormat)
                'сохранение выравнивания
                .ExtendedProperties.Add(c_ColAlign, ColAlign)
                'сохранение возможности отображения на экране
                .ExtendedProperties.Add(c_ColVisible, ColVisible)
                'сохранение возможности сортировки
                .ExtendedProperties.Add(c_ColSorting, ColSorting)
                'очередность сортировки столбца
                .ExtendedProperties.Add(c_ColSortLevel, ColSortLevel)
                'направление сортировки
                .ExtendedProperties.Add(c_ColSortDir, ColSortDir)
                .ColumnName = ColName
                .DataType = Type.GetType(ST)

                ' String columns default to "" and numeric columns to 0 unless DefValue is given;
                ' Boolean, DateTime, GUID and any other type keep no default at all.
                Select Case ColType
                    Case e_ColTypes.String_
                        If DefValue Is Nothing Then
                            .DefaultValue = ""
                        Else
                            .DefaultValue = DefValue
                        End If

                        ' A string column with no length given is limited to 10 characters:
                        ' ColLenght 0 gives MaxLength 10, and ColLenght 80 gives MaxLength 80.
                        If ColLenght = 0 Then
                            L = 10
                        Else
                            L = ColLenght
                        End If

                    Case e_ColTypes.Byte_, e_ColTypes.Short_, e_ColTypes.Integer_, e_ColTypes.Long_
                        If DefValue Is Nothing Then
                            .DefaultValue = 0
                        Else
                            .DefaultValue = DefValue
                        End If

                        ' AutoIncrement is honoured only for Byte, Short, Integer and Long; for
                        ' every other type the flag is ignored.
                        If AutoIncrement Then
                            SS = True
                        End If

                    ' Decimal, Single and Double get a default of 0, but they never get a length
                    ' limit or a counter.
                    Case e_ColTypes.Decimal_, e_ColTypes.Single_, Is = e_ColTypes.Double_
                        If DefValue Is Nothing Then
                            .DefaultValue = 0
                        Else
                            .DefaultValue = DefValue
                        End If
                End Select

                If L > 0 Then .MaxLength = L

                If SS Then
                    ' The default of 0 set above is cleared before AutoIncrement is switched on,
                    ' because ADO.NET will not put AutoIncrement on a column that still has a
                    ' default value. The column is made read-only, so its values come only from
                    ' the counter.
                    .DefaultValue = Nothing
                    .AutoIncrement = True
                    .ReadOnly = True
                Else
                    .AutoIncrement = False
                    .ReadOnly = False
                End If

                ' Unique is applied only to a column that is not the key; a primary key column
                ' becomes unique through DT.PrimaryKey anyway.
                If Not PrimaryKey Then
                    If Unique Then .Unique = True
                End If
            End With

            'Добавляем в таблицу новую колонку
            DT.Columns.Add(DC)

            If PrimaryKey Then
                ' The key array holds only this column, so it replaces any earlier primary key of
                ' DT rather than adding to it; a two-column key cannot be built with this
                ' function.
                ReDim Mas(0)
                Mas(0) = DT.Columns.Item(ColName)
                DT.PrimaryKey = Mas
            End If

            ' This line is reached only without an exception. An exception thrown after
            ' Columns.Add leaves the column in DT while the function still returns False.
            R = True
        Catch ex As Exception
        End Try

        Return R
    End Function

    Private Function SetColumnType(ByVal ColType As e_ColTypes) As String
        Dim ST As String = ""

        ' Each e_ColTypes member is mapped to a .NET full type name; any member not listed falls
        ' to Object.
        Select Case ColType
            Case e_ColTypes.Boolean_
                ST = GetType(Boolean).ToString
            Case e_ColTypes.Byte_
                ST = GetType(Byte).ToString

            Case e_ColTypes.Short_
                ST = GetType(Short).ToString

            Case e_ColTypes.Integer_
                ST = GetType(Integer).ToString

            Case e_ColTypes.Long_
                ST = GetType(Long).ToString
            Case e_ColTypes.Single_
                ST = GetType(Single).ToString
            Case e_ColTypes.Double_
                ST = GetType(Double).ToString
            Case e_ColTypes.Decimal_
                ST = GetType(Decimal).ToString
            Case e_ColTypes.String_
                ST = GetType(String).ToString
            Case e_ColTypes.DateTime_
                ST = GetType(DateTime).ToString
            Case e_ColTypes.GUID_
                ST = GetType(Guid).ToString
            Case Else
                ST = GetType(Object).ToString
        End Select

        ' The prefix c_ClassForNetType is added on every path, and the result is the string that
        ' TBL_AddColumnRepo hands to Type.GetType.
        ST = c_ClassForNetType & ST
        Return ST
    End Function

    Friend Function FindFirst(ByRef DT As DataTable, ByVal Criteria As Object) As Integer
        Dim R As Integer = -1
        Dim Mas As Object() = Nothing

        On Error GoTo ErrM
#Disable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        ' Criteria can take three shapes. An array goes to Find unchanged; a value with no comma
        ' becomes a one-element key; a comma-separated string is split into parts, so "12,ru"
        ' becomes {"12","ru"} for a view sorted on two columns. A key value that itself contains a
        ' comma must therefore be passed as an array.
        If IsArray(Criteria) Then
            Mas = Criteria
#Enable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        ElseIf InStr(Criteria, ",") = 0 Then 'pk
            ReDim Mas(0)
            Mas(0) = Criteria
        Else
            Mas = Split(Criteria, ",")
        End If

        ' DataView.Find matches against the columns in DefaultView.Sort, so the view must be
        ' sorted on as many columns as Mas holds values. Without a sort, Find throws, and the
        ' error path returns -1, the same result as no match.
        R = DT.DefaultView.Find(Mas)
ErrM:
        Return R
    End Function
    Friend Function FindFirst(ByRef DT As DataTable, ByVal Criteria As Object, ByRef R As DataRow) As Boolean
        Dim SS As Boolean = False
        Dim Mas As Object() = Nothing
        Dim Ind As Integer = -1

        On Error GoTo ErrM

        ' R is cleared first, so a search that fails or throws leaves the caller's row as Nothing
        ' and returns False.
        R = Nothing
#Disable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        If IsArray(Criteria) Then
            Mas = Criteria
#Enable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        ElseIf InStr(Criteria, ",") = 0 Then 'pk
            ReDim Mas(0)
            Mas(0) = Criteria
        Else
            Mas = Split(Criteria, ",")
        End If

        ' This is the same Find as in the first overload; -1 means no match, and then SS stays
        ' False.
        Ind = DT.DefaultView.Find(Mas)
        If Ind > -1 Then
            R = DT.Rows(Ind)
            SS = True
        End If

ErrM:
        Return SS
    End Function
    ''' <summary>
    ''' Overloads cannot differ only by return type, so this one takes its arguments in the reverse
    ''' order. It returns the matched row itself, or Nothing when there is no match or an error.
    ''' </summary>
    Friend Function FindFirst(ByVal Criteria As Object, ByRef DT As DataTable) As DataRow
        Dim R As DataRow = Nothing
        Dim Mas As Object() = Nothing
        Dim Ind As Integer = -1

        On Error GoTo ErrM
#Disable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        If IsArray(Criteria) Then
            Mas = Criteria
#Enable Warning BC42016 ' Преобразование "AnyObjectArray" в "Object()".
        ElseIf InStr(Criteria, ",") = 0 Then 'pk
            ReDim Mas(0)
            Mas(0) = Criteria
        Else
            Mas = Split(Criteria, ",")
        End If

        Ind = DT.DefaultView.Find(Mas)
        If Ind > -1 Then R = DT.Rows(Ind)

ErrM:
        Return R
    End Function
    Friend Function SqlDbTypeToNetType(ByVal SqlType As System.Data.SqlDbType) As String
        Dim ST As String = ""

        ' Each SqlDbType is mapped to a .NET full type name with the same prefix as SetColumnType.
        ' Types not listed, among them Char, VarChar, Text, Date, Time, Image and VarBinary, fall
        ' to Else and give DBNull's name.
        Select Case SqlType
            Case System.Data.SqlDbType.NChar, System.Data.SqlDbType.NText, System.Data.SqlDbType.NVarChar
                ST = GetType(System.String).ToString

            Case System.Data.SqlDbType.Decimal, System.Data.SqlDbType.Money, System.Data.SqlDbType.SmallMoney
                ST = GetType(Decimal).ToString

            Case System.Data.SqlDbType.Bit
                ST = GetType(Boolean).ToString

            Case System.Data.SqlDbType.TinyInt
                ST = GetType(Byte).ToString

            Case System.Data.SqlDbType.SmallInt
                ST = GetType(Short).ToString

            Case System.Data.SqlDbType.Int
                ST = GetType(Integer).ToString

            Case System.Data.SqlDbType.BigInt
                ST = GetType(Long).ToString

            Case System.Data.SqlDbType.Real
                ST = GetType(Single).ToString

            Case System.Data.SqlDbType.Float
                ST = GetType(Double).ToString

            Case System.Data.SqlDbType.DateTime, System.Data.SqlDbType.DateTime2
                ' Date is the VB alias of DateTime, so both SQL date-time types map to
                ' System.DateTime.
                ST = GetType(Date).ToString

            Case System.Data.SqlDbType.UniqueIdentifier
                ST = GetType(Guid).ToString

            Case System.Data.SqlDbType.Binary
                ST = GetType(Byte()).ToString

            Case System.Data.SqlDbType.Variant
                ST = GetType(Object).ToString
            Case Else
                ST = GetType(DBNull).ToString

        End Select

        ST = c_ClassForNetType & ST

        Return ST
    End Function
    Friend Function AddNewAuthor(ByRef Author As String, ByRef Lat As String, Optional ByRef T As SqlTransaction = Nothing) As Integer
        On Error GoTo Err_
        '1. Добавление автора
        AddNewAuthor = 0
        ' The INSERT is assembled from text constants, and each name passes through SqlText so
        ' that an apostrophe cannot end the literal. The same command is then reused for
        ' SelAutorID, so the ID is read on the same connection and transaction. AddNewAuthor is 0
        ' before any work starts, so an error at any step returns 0.
        Dim SQL = InsAutors & SqlText(Author) & M3 & SqlText(Lat) & MS7
        Dim CT As New SqlCommand(SQL, DB)
            ' A command on a connection with a pending transaction must carry that transaction, or
            ' SqlClient refuses to run it; with T left as Nothing, the command runs outside any
            ' transaction.
            CT.Transaction = T
            CT.ExecuteNonQuery()

            '2. Запрос ИД автора
            CT.CommandText = SelAutorID

            'передача значения в возвращаемую переменную
            AddNewAuthor = CT.ExecuteScalar()
            If CT IsNot Nothing Then CT.Dispose()
Err_:
    End Function
    Friend Function AddNewAuthor(ByRef Author As String, ByRef Lat As String, ByRef Author2 As String, ByRef Lat2 As String, ByRef Author3 As String, ByRef Lat3 As String, ByRef Author4 As String, ByRef Lat4 As String, Optional ByRef T As SqlTransaction = Nothing) As Integer
        On Error GoTo Err_

        '1. Добавление автора
        AddNewAuthor = 0
        ' This overload stores four name pairs in one INSERT. All eight values are escaped by
        ' SqlText, and the ID is then read back the same way as in the shorter overload.
        Dim SQL As String = InsAutors & SqlText(Author) & M3 & SqlText(Lat) & "','" & SqlText(Author2) & M3 & SqlText(Lat2) & M3 & SqlText(Author3) & M3 & SqlText(Lat3) & M3 & SqlText(Author4) & M3 & SqlText(Lat4) & "')"
        Dim CT As New SqlCommand(SQL, DB)
            CT.Transaction = T
            CT.ExecuteNonQuery()

            '2. Запрос ИД автора
            CT.CommandText = SelAutorID
            '3. передача значения в возвращаемую переменную
            AddNewAuthor = CT.ExecuteScalar()
            If CT IsNot Nothing Then CT.Dispose()
Err_:
    End Function
    Friend Function AddNewBook(ByRef AuthorID As Integer, ByRef BookID As Integer, ByRef Book As String, ByRef Seria As String, ByRef Part As String, ByRef Year As String, ByVal Lang As String, ByVal LatBook As String, ByVal Genres As String, ByVal AnnExists As String, Optional ByRef T As SqlTransaction = Nothing, Optional ByVal EditPart As Boolean = False) As Boolean
        Dim BT As DataTable = Nothing
        Dim BR As DataRow
        Dim R As Boolean = False
        Dim Max As Integer = 0

        On Error GoTo Err_

        Max = 0
        BR = Nothing
        ' With EditPart set, only the part number of the existing book BookID changes. When no row
        ' matches that ID, the function jumps to cleanup and returns False.
        If EditPart Then 'если редактируем только номер выпуска
            sTmp = SelSingleBook & BookID.ToString
            If Not OpenTable(BT, sTmp, e_ShowMsg.No, 0, 0, T) Then GoTo Err_
            BT.TableName = TName_Books
            SetPrimaryKeyAndSort(BT, TName_Books_PK, "")
            If BT.Rows.Count = 0 Then GoTo Err_
            With BT.Rows(0)
                .BeginEdit()
                .Item(Tfld_Books_Part_Name) = Part
                .EndEdit()
            End With
            ' A successful save jumps to Fin_ to set the True result; a failed one falls through
            ' to GoTo Err_.
            If UpdateTable(BT, "", e_ShowMsg.No, Nothing, 0, T) Then GoTo Fin_
            GoTo Err_

        Else
            'если добавляется новая книга
            '1. Получаем таблицу с книгами
            sTmp = SelBooks
            ' The whole books table is loaded, so the new row can be added to it and written back
            ' through UpdateTable inside T.
            If Not OpenTable(BT, sTmp, e_ShowMsg.No, 0, 0, T) Then GoTo Err_

            BT.TableName = TName_Books
            SetPrimaryKeyAndSort(BT, TName_Books_PK, "")

            '2. Получаем столбец ИД книги
            sTmp = SelLastBookID

            ' DT here is the module-level table, not a local one; it is closed right after and
            ' again in the shared cleanup. The new ID is 1 when the last-ID query returns no row
            ' or a null, and otherwise the last ID plus 1, so a last BookID of 57 gives 58.
            If OpenTable(DT, sTmp, e_ShowMsg.No, 0, 0, T) Then
                If DT.Rows.Count = 0 Then
                    Max = 1
                ElseIf IsDBNull(DT.Rows(0).Item(Tfld_Books_BookID)) Then
                    Max = 1
                Else : Max = DT.Rows(0).Item(Tfld_Books_BookID) + 1
                End If
            End If
            CloseTable(DT)

            ' Max stays 0 only when the last-ID query could not be opened, and then no row is
            ' added.
            If Max > 0 Then
                BR = BT.NewRow

                With BR
                    .Item(Tfld_Books_BookID) = Max
                    .Item(Tfld_Books_AutorID) = AuthorID
                    .Item(Tfld_Books_BookName) = Book
                    .Item(Tfld_Books_SeriaName) = Seria
                    .Item(Tfld_Books_Part_Name) = Part
                    .Item(Tfld_Books_Year) = Year
                    .Item(Tfld_Books_Lang) = Lang
                    .Item(Tfld_Books_Genres) = Genres
                    .Item(Tfld_Books_Annot) = AnnExists
                    .Item(Tfld_Books_LatName) = LatBook
                    ' LastInsert starts at a fixed early date, not at the current time.
                    .Item(Tfld_Books_LastInsert) = #1/1/1900#
                End With

                BT.Rows.Add(BR)
                If Not UpdateTable(BT, "", e_ShowMsg.No, Nothing, 0, T) Then GoTo Err_
                ' BookID is ByRef, so the caller gets the new ID only after the save has
                ' succeeded.
                BookID = Max

            End If
        End If

' Fin_ falls through into Err_, so the shared cleanup runs on both success and failure; R is True
' only when this line is passed.
Fin_:
        R = True

Err_:
        CloseTable(DT)
        CloseTable(BT)
        Return R
    End Function
    Friend Function AddAnnotaion(ByRef BookID As Integer, ByRef Annotation As String, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim AT As DataTable = Nothing
        Dim AR, R As DataRow
        Dim SS As Boolean = False

        On Error GoTo Err_
        R = Nothing

        '1. Получаем таблицу с аннотациями
        sTmp = SelAnnot & BookID.ToString
        If Not OpenTable(AT, sTmp, e_ShowMsg.No, 0, 0, T) Then GoTo Err_

        AT.TableName = TName_Annot
        SetPrimaryKeyAndSort(AT, TName_Annot_PK, "")

        ' Each book keeps a single annotation: with no row for BookID a new one is added, and
        ' otherwise the first row's text is replaced.
        If AT.Rows.Count = 0 Then
            'Добавляем аннотацию если она отсутсвует
            AR = AT.NewRow
            With AR
                .Item(Tfld_Annot_BookID) = BookID
                .Item(Tfld_Annot_Annot) = Annotation
            End With
            AT.Rows.Add(AR)
        Else
            'Замена аннотации если она есть
            R = AT.Rows(0)
            With R
                .BeginEdit()
                .Item(Tfld_Annot_Annot) = Annotation
                .EndEdit()
            End With
        End If

        ' Both the added and the edited row reach the database in this one UpdateTable call inside
        ' T.
        If Not UpdateTable(AT, "", e_ShowMsg.No, Nothing, 0, T) Then GoTo Err_

        SS = True
Err_:
        CloseTable(AT)
        Return SS
    End Function
    Friend Function AddNewDesc(ByRef DescID As Integer, ByRef BookID As Integer, ByRef Fmt As String, ByRef Workers As String, ByRef Notes As String, ByRef LinkPointer As Byte, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim DescT As DataTable = Nothing
        Dim R As DataRow
        Dim L, Max As Integer
        Dim SS As Boolean = False

        On Error GoTo Err_
        L = 0
        Max = 0
        R = Nothing

        '1. Получаем таблицу с выпусками
        sTmp = SelBooksDesc
        If Not OpenTable(DescT, sTmp, e_ShowMsg.No, 0, 0, T) Then GoTo Err_
        DescT.TableName = TName_Books_Desc
        SetPrimaryKeyAndSort(DescT, TName_Books_Desc_PK, "")

        ' There are at most three tries. L counts 1, 2 and 3, and a fourth pass jumps to Err_ and
        ' returns False; each try reads the last DescID again before it builds the row.
        Do
            L += 1
            If L > 3 Then GoTo Err_

            '2. Получаем последний присвоенный ИД выпуска
            sTmp = SelLastDescID

            ' Like AddNewBook, this uses the module-level DT. The ID is 1 for an empty or null
            ' result and otherwise the last ID plus 1, so a last DescID of 120 gives 121.
            If OpenTable(DT, sTmp, e_ShowMsg.No, 0, 0, T) Then
                If DT.Rows.Count = 0 Then
                    Max = 1
                ElseIf IsDBNull(DT.Rows(0).Item(Tfld_Books_Desc_DescID)) Then
                    Max = 1
                Else : Max = DT.Rows(0).Item(Tfld_Books_Desc_DescID) + 1
                End If
            End If
            CloseTable(DT)

            '3. Добавляем новый выпуск
            If Max > 0 Then
                R = DescT.NewRow

                With R
                    ' RegUR records UserID, which ReadRegData sets from the saved login; UserID is
                    ' 0 when no login was saved.
                    .Item(Tfld_Books_Desc_RegUR) = UserID
                    .Item(Tfld_Books_Desc_BookID) = BookID
                    .Item(Tfld_Books_Desc_DescID) = Max
                    .Item(Tfld_Books_Desc_Fmt) = Fmt
                    .Item(Tfld_Books_Desc_Workers) = Workers
                    .Item(Tfld_Books_Desc_Notes) = Notes
                    ' A LinkPointer of 0 leaves HasLink empty, and any other value stores yc_OK.
                    If LinkPointer = 0 Then
                        .Item(Tfld_Books_Desc_HasLink) = ""
                    Else
                        .Item(Tfld_Books_Desc_HasLink) = yc_OK
                    End If
                End With

                DescT.Rows.Add(R)
                'если новый выпуск добавлен
                If UpdateTable(DescT, "", e_ShowMsg.No, Nothing, 0, T) Then
                    ' DescID is ByRef and is set only after the save succeeds.
                    DescID = Max
                    Exit Do
                End If
            End If

        Loop

        SS = True

Err_:
        CloseTable(DT)
        CloseTable(DescT)
        Return SS
    End Function
    Friend Function AddOrEditDesc(ByRef DescID As Integer, ByVal BookID As Integer, ByVal Fmt As String, Optional ByVal Year As String = "", Optional ByVal Publisher As String = "", Optional ByVal Edition As String = "", Optional ByVal Workers As String = "", Optional ByVal Notes As String = "", Optional ByVal LinkExists As String = "", Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim DT, DT1 As DataTable
        Dim R As DataRow
        Dim Max, L As Integer
        Dim SS As Boolean = False

        ' In this function DT and DT1 are locals that hide the module-level DT, unlike in
        ' AddNewBook and AddNewDesc.
        DT = Nothing
        DT1 = Nothing
        On Error GoTo Err_
        L = 0
        Max = 0
        R = Nothing

        sTmp = SelBooksDesc1 & DescID.ToString
        'Пробуем открыть таблицу с выпуском
        If Not OpenTable(DT, sTmp, e_ShowMsg.No, 0, 0, T) Then GoTo Err_

        DT.TableName = TName_Books_Desc

        SetPrimaryKeyAndSort(DT, TName_Books_Desc_PK, "")

        'Если выпуск отсутствует - добавляем его
        If DT.Rows.Count = 0 Then
            ' When no row exists for DescID, a new ID is taken from SelLastDescID3 by the same
            ' last-plus-one rule.
            sTmp = SelLastDescID3
            If OpenTable(DT1, sTmp, e_ShowMsg.No, 0, 0, T) Then
                If DT1.Rows.Count = 0 Then
                    Max = 1
                ElseIf IsDBNull(DT1.Rows(0).Item(Tfld_Books_Desc_DescID)) Then
                    Max = 1
                Else
                    Max = DT1.Rows(0).Item(Tfld_Books_Desc_DescID) + 1
                End If
            End If

            CloseTable(DT1)

            ' Max is still 0 only when that query could not be opened; the function then stops
            ' with False and DescID 0.
            If Max = 0 Then GoTo Err_

            'Добавление выпуска
            R = DT.NewRow

            With R
                ' RegUR and BookID are written only for a new row; the edit path leaves them
                ' unchanged.
                .Item(Tfld_Books_Desc_RegUR) = UserID
                .Item(Tfld_Books_Desc_BookID) = BookID
                .Item(Tfld_Books_Desc_DescID) = Max
                .Item(Tfld_Books_Desc_Fmt) = Fmt
                .Item(Tfld_Books_Desc_Year) = Year
                .Item(Tfld_Books_Desc_Publisher) = Publisher
                .Item(Tfld_Books_Desc_Edition) = Edition
                .Item(Tfld_Books_Desc_Workers) = Workers
                .Item(Tfld_Books_Desc_Notes) = Notes
                .Item(Tfld_Books_Desc_HasLink) = LinkExists
            End With

            DT.Rows.Add(R)

            If Not UpdateTable(DT, "", e_ShowMsg.No, Nothing, 0, T) Then GoTo Err_
        Else
            'Замена выпуска если он есть
            With DT.Rows(0)
                ' The edit path keeps the row's existing DescID, so that is the value the caller
                ' gets back.
                Max = .Item(Tfld_Books_Desc_DescID)

                .BeginEdit()
                .Item(Tfld_Books_Desc_Fmt) = Fmt
                .Item(Tfld_Books_Desc_Year) = Year
                .Item(Tfld_Books_Desc_Publisher) = Publisher
                .Item(Tfld_Books_Desc_Edition) = Edition
                .Item(Tfld_Books_Desc_Workers) = Workers
                .Item(Tfld_Books_Desc_Notes) = Notes
                .Item(Tfld_Books_Desc_HasLink) = LinkExists
                .EndEdit()
            End With

            If Not UpdateTable(DT, "", e_ShowMsg.No, Nothing, 0, T) Then GoTo Err_
        End If

        SS = True

Err_:
        ' DescID is written on both paths: the new or existing ID on success and 0 on failure, so
        ' a caller can test either DescID or the return value.
        If SS Then
            DescID = Max
        Else
            DescID = 0
        End If
        CloseTable(DT1)
        CloseTable(DT)
        Return SS
    End Function
    Friend Function AddNewLink(ByRef DescID As Integer, ByRef Link As String, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim Sql As String
        Dim SS As Boolean = False

        On Error GoTo Err_

        ' DescID goes into the SQL as a number and Link as escaped text; True only means that the
        ' INSERT did not throw.
        Sql = InsLinks & DescID.ToString & M3 & SqlText(Link) & MS7
        Dim CT As New SqlCommand(Sql, DB)
            CT.Transaction = T
            CT.ExecuteNonQuery()
            If CT IsNot Nothing Then CT.Dispose()

        SS = True
Err_:
        Return SS
    End Function
    Friend Function UpdAutors(ByRef AuthorID As Integer, ByRef Name As String, ByRef Lat As String, ByRef Name2 As String, ByRef Lat2 As String, ByRef Name3 As String, ByRef Lat3 As String, ByRef OtherName As String, ByVal State As Byte, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim SS As Boolean = False

        On Error GoTo Err_

        ' One UPDATE is built from constants: the names are escaped, State is written as a number,
        ' and the row is selected by AuthorID.
        Dim SQL As String = UpdAutor
        SQL &= AS1 & SqlText(Name) & MS6
        SQL &= AL & SqlText(Lat) & MS8
        SQL &= AS2 & SqlText(Name2) & MS9
        SQL &= AL2 & SqlText(Lat2) & MS18
        SQL &= AS3 & SqlText(Name3) & MS10
        SQL &= OtherAutor & SqlText(OtherName) & MS11
        SQL &= State_ & State.ToString & " "
        SQL &= WhAutorID & AuthorID.ToString
        Dim CT As New SqlCommand(SQL, DB)
            CT.Transaction = T
            CT.ExecuteNonQuery()
            If CT IsNot Nothing Then CT.Dispose()

        ' The row count from ExecuteNonQuery is not checked, so an AuthorID that matches no row
        ' still returns True.
        SS = True
Err_:
        Return SS
    End Function
    Friend Function UpdBooks(ByRef BookID As Integer, ByRef AuthorID As Integer, ByRef Name As String, ByRef Seria As String, ByRef Part As String, ByVal Year As Short, ByVal Genre As Short, ByVal Genre2 As Short, ByVal Genre3 As Short, ByRef Annotation As Byte, ByVal LastIns As Date, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim SS As Boolean = False

        On Error GoTo Err_

        ' Year, the three genres and Annotation are written as bare numbers, and the text fields
        ' are escaped by SqlText.
        Dim SQL = UpdBook
        SQL &= AutorID & AuthorID.ToString & ","
        SQL &= BookName & SqlText(Name) & NS5
        SQL &= SeriaName & SqlText(Seria) & NS6
        SQL &= PartName & SqlText(Part) & NS7
        SQL &= Year_ & Year.ToString & ","
        SQL &= Genre_ & Genre.ToString & ","
        SQL &= Genre2_ & Genre2.ToString & ","
        SQL &= Genre3_ & Genre3.ToString & ","
        SQL &= Annot_ & Annotation.ToString & ","
        ' LastIns is written as text in year-month-day order with a 24-hour clock, so its meaning
        ' does not depend on the machine's day-month order.
        SQL &= LastInsert & LastIns.ToString("yyyy-MM-dd HH:mm:ss") & NS1
        SQL &= W_ & BookID.ToString
        Dim CT As New SqlCommand(SQL, DB)
            CT.Transaction = T
            CT.ExecuteNonQuery()
            If CT IsNot Nothing Then CT.Dispose()

        SS = True
Err_:
        Return SS

    End Function
    Friend Function UpdBooksInsDate(ByRef BookID As Integer, ByVal LastIns As Date, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim SS As Boolean = False

        On Error GoTo Err_
        Dim Sql As String
        Sql = UpdBook
        Sql &= LastInsPar & W_ & BookID.ToString

        Dim CT As New SqlCommand(Sql, DB)
            ' LastIns is sent as a command parameter, not pasted into the text, so it needs no
            ' formatting or escaping, and SqlClient infers a date-time type from the Date value.
            CT.Parameters.AddWithValue("1", LastIns)

            CT.Transaction = T
            CT.ExecuteNonQuery()
            If CT IsNot Nothing Then CT.Dispose()

        SS = True
Err_:
        Return SS

    End Function
    Friend Function UpdYear(ByRef BookID As Integer, ByVal Year As String, Optional ByRef T As SqlTransaction = Nothing) As Boolean
        Dim SS As Boolean = False

        On Error GoTo Err_
        Dim Sql As String
        Sql = UpdBook
        Sql &= YearPar & W_ & BookID.ToString

        Dim CT As New SqlCommand(Sql, DB)
            ' Here Year is a String sent as a parameter, so it reaches the server as text, unlike
            ' UpdBooks, which writes a Short as a bare number.
            CT.Parameters.AddWithValue("1", Year)

            CT.Transaction = T
            CT.ExecuteNonQuery()
            If CT IsNot Nothing Then CT.Dispose()

        SS = True
Err_:
        Return SS

    End Function

    'экранирование апострофов в строковом значении запроса
    Private Function SqlText(ByVal S As String) As String
        ' Each apostrophe is doubled, so D'Artagnan becomes D''Artagnan. Every text value pasted
        ' into SQL in this file goes through here, while the parameter-based updates do not need
        ' it.
        Return Replace(S, "'", "''")
    End Function
End Module
