' Links the Descriptions row chosen by CodeOfSeria to a book. Load copies codes and texts from the
' caller's grid row DGVR and checks that the Descriptions row exists. The three search buttons
' open a book list through ShowAuthorBooks and copy the picked book's codes into the form's
' fields. btnSave then writes those codes in one transaction and mirrors them into DT_Main and
' DT_Full. CodeOfBook, CodeOfAuth and CodeOfSeria carry the choice from the search to the save.
Imports System.Data.SqlClient

''' <summary>
''' Форма для редактирования данных книг
''' </summary>
Public Class f_107_OwnerBook

    ''' <summary>
    ''' Ссылка на строку в DataGridView, используемую для формирования данных
    ''' </summary>
    Friend DGVR As DataGridViewRow = Nothing

    ''' <summary>
    ''' True - в окне внесены какие-либо изменения, значит нужно обновить содержимое DataGrid на окне вызывающем форму с описанием книг
    ''' </summary>
    Friend RefreshGrid As Boolean = False

    ''' <summary>
    ''' Код книги
    ''' </summary>
    Dim CodeOfBook As Integer = 0
    ''' <summary>
    ''' Код автора текущей книги
    ''' </summary>
    Dim CodeOfAuth As Integer = 0
    Dim TmpCode As Integer = 0
    ''' <summary>
    ''' Код серии текущей книги
    ''' </summary>
    Dim CodeOfSeria As Integer = 0

    Dim ORGCodeOfAuth As Integer = 0

    Dim DT As DataTable = Nothing

    ''' <summary>
    ''' Set by a successful pick in ShowAuthorBooks, so btnSave writes even when txtName was not
    ''' edited.
    ''' </summary>
    Dim UseCurAuth As Boolean = False

    Private Sub f_107_OwnerBook_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        On Error GoTo L1

        ' Any failure here or below jumps to L1 and closes the form, and FormClosing then releases
        ' DT and the connection.
        If Not OpenDataBase(Nothing, 0) Then GoTo L1

        With DGVR.Cells
            ' Val turns an empty or non-numeric cell into 0, so a missing series code leads to a
            ' query for DescID = 0.
            CodeOfBook = Val(.Item(dgvPublisher.colCode).Value)
            ORGCodeOfAuth = CodeOfBook
            CodeOfAuth = Val(.Item(dgvPublisher.colCodeOfAuthor).Value)
            CodeOfSeria = Val(.Item(dgvPublisher.colCodeOfSeria).Value)

            txtName.Text = .Item(dgvPublisher.colName).Value
            txtAuthor.Text = .Item(dgvPublisher.colNameOfAuth).Value
            txtSeria.Text = .Item(dgvPublisher.colNameOfSeria).Value
            txtPart.Text = .Item(dgvPublisher.colPartNumber).Value
            txtLang.Text = .Item(dgvPublisher.colLanguage).Value
            txtFormat.Text = .Item(dgvPublisher.colFormat).Value
        End With

        ' Here the code only checks that the row exists; btnSave reloads it inside its transaction
        ' before writing.
        If Not OpenTable(DT, "SELECT * FROM Descriptions WHERE DescID = " & CodeOfSeria.ToString, e_ShowMsg.ShowErrors, FCX, FCY, Nothing) Then GoTo L1

        If DT.Rows.Count = 0 Then
            MsgEx("Данные серии не найдены!", enmMsgTypes.mStop, FCX, FCY, _
                           "Вероятно, база данных повреждена!", enmColorTheme.Metalic)
            GoTo L1
        End If
        DT.TableName = "CurSeria"

        ' Cleared after the boxes are filled, so btnSave's check counts only edits the user makes
        ' afterwards.
        txtName.Modified = False
        Exit Sub
L1:
        Me.Close()
    End Sub

    Private Sub f_107_OwnerBook_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the close from Load's error path.
        CloseTable(DT)
        CloseDataBase(DB)
    End Sub

    ''' <summary>
    ''' WhatList selects the query: 1 lists books whose Authors equals CodeOfAuth, 2 matches
    ''' TrngAuthors against the typed author name or its CyrToLat form, and any other value lists
    ''' all books.
    ''' </summary>
    Private Sub ShowAuthorBooks(ByVal WhatList As Byte)
        Dim Author As Object
        On Error GoTo L1

        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)

        If WhatList = 1 Then
            sTmp = "Select * FROM BooksList WHERE Authors = " & CodeOfAuth.ToString & " ORDER by Authors, Seria, PartNumber, Name, Year"
        ElseIf WhatList = 2 Then
            Dim S As String = txtAuthor.Text
            Dim T As String = CyrToLat(S, True, 0, 0)

            ' Each single quote is doubled so the text stays inside the SQL literal; a name with
            ' one apostrophe is sent with two.
            sTmp = "SELECT * FROM BooksList WHERE (TrngAuthors='" & Replace(S, "'", "''") & "' or TrngAuthors='" _
                   & Replace(T, "'", "''") & "' or TrngAuthors LIKE '" & Replace(T, "'", "''") & "') ORDER by Authors, Seria, PartNumber, Name, Year"
        Else
            sTmp = "SELECT * FROM BooksList ORDER by Authors, Seria, PartNumber, Name, Year"
        End If

        If Not OpenTable(m_Common.DT, sTmp, e_ShowMsg.ShowErrors, FCX, FCY, Nothing) Then GoTo L1

        ' Nothing means the list was closed without a choice, and the form's codes and text boxes
        ' then stay as they were.
        Author = SelectBookForAuthor(m_Common.DT, FCX, FCY, "Список книг автора", Me)
        If Author Is Nothing Then GoTo L1

        ' The picked row's fields are read by position: 6 gives the book code, 7 the author code,
        ' and 1 to 5 fill the text boxes.
        CodeOfBook = Val(Author(6))
        CodeOfAuth = Val(Author(7))
        txtName.Text = Author(2)
        txtAuthor.Text = Author(1)
        txtSeria.Text = Author(3)
        txtPart.Text = Author(4)
        txtLang.Text = Author(5)

        UseCurAuth = True
' Reached on success and on failure, so each pass closes the table and calls PlsDisable after
' PlsEnable.
L1:
        CloseTable(m_Common.DT)
        PlsDisable()
    End Sub

    Private Sub btnBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBook.Click
        ShowAuthorBooks(1)
    End Sub

    Private Sub btnSimilar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSimilar.Click
        ShowAuthorBooks(2)
    End Sub

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAll.Click
        ShowAuthorBooks(3)
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ORGSeria As String
        Dim DT1 As DataTable = Nothing
        Dim SelRows() As DataRow = Nothing
        Dim TmpMod As String
        Dim Tran As SqlTransaction = Nothing
        Dim ErrorDuringSelectDataTable As Boolean

        ' With no edit and no pick, nothing is written, but the form still shows the success
        ' message at L2 and closes.
        If Not txtName.Modified AndAlso Not UseCurAuth Then GoTo L2

        ErrorDuringSelectDataTable = False

        On Error GoTo L1
        ' Every read and write up to Commit uses Tran, so a failure at any step rolls all of them
        ' back at L1.
        Tran = DB.BeginTransaction

        If Not OpenTable(DT, "SELECT * FROM Descriptions WHERE DescID = " & CodeOfSeria.ToString, e_ShowMsg.ShowErrors, FCX, FCY, Tran) Then
            GoTo L1
        End If

        If DT.Rows.Count = 0 Then
            MsgEx("Данные серии не найдены!", enmMsgTypes.mStop, FCX, FCY, _
                           "Вероятно, база данных повреждена!", enmColorTheme.Metalic)
            GoTo L1
        End If
        DT.TableName = "Descriptions"

        ' AcceptChanges marks the freshly loaded row Unchanged, so after the edit the row is in
        ' Modified state with only BookID changed.
        DT.AcceptChanges()
        With DT.Rows(0)
            .BeginEdit()
            .Item("BookID") = CodeOfBook
            .EndEdit()
        End With

        If Not UpdateTable(DT, "", e_ShowMsg.ShowErrors, FCX, FCY, Tran) Then GoTo L1

        ' The book row is looked up by CodeOfBook, which ShowAuthorBooks may have changed since
        ' Load.
        If Not OpenTable(DT1, "SELECT * FROM Books WHERE Code = " & CodeOfBook.ToString, e_ShowMsg.ShowErrors, FCX, FCY, Tran) Then GoTo L1

        If DT1.Rows.Count = 0 Then
            MsgEx("Данные серии не найдены!", enmMsgTypes.mStop, FCX, FCY, _
                           "Вероятно, база данных повреждена!", enmColorTheme.Metalic)
            GoTo L1
        End If
        DT1.TableName = "Books"

        ' Both timestamps use a fixed-width, zero-padded, year-first layout, so comparing the
        ' strings orders them the same way as the times.
        ORGSeria = Format(DT.Rows(0).Item("FDate"), "yyyy.MM.dd HH:mm:ss:fff")
        TmpMod = Format(DT1.Rows(0).Item("Modified"), "yyyy.MM.dd HH:mm:ss:fff")
        ' The Auth link is copied only when the entry is newer than the book row.
        If ORGSeria > TmpMod Then
            DT1.AcceptChanges()
            With DT1.Rows(0)
                .BeginEdit()
                .Item("Auth") = CodeOfAuth
                .EndEdit()
            End With

            If Not UpdateTable(DT1, "", e_ShowMsg.ShowErrors, FCX, FCY, Tran) Then GoTo L1
        End If

        Tran.Commit()

        ' Errors no longer reach L1 from here, because the database change is already committed.
        ' Failures while mirroring into DT_Main and DT_Full only set ErrorDuringSelectDataTable
        ' and end in a warning.
        On Error Resume Next
        ' DT_Main is updated only when Auth was written to Books above, which keeps the two in
        ' step.
        If ORGSeria > TmpMod Then
            SelRows = DT_Main.Select("Code = " & CodeOfBook.ToString)

            If SelRows.Length = 0 Then
                ErrorDuringSelectDataTable = True
            Else
                With SelRows(0)
                    .BeginEdit()
                    .Item("CodeOfAuth") = CodeOfAuth
                    .EndEdit()
                End With

                If Err.Number <> 0 Then
                    ErrorDuringSelectDataTable = True
                    Err.Clear()
                End If
            End If
        End If

        ' Every save that gets this far gives the DT_Full row for CodeOfSeria the new BookID and
        ' the current txtName text.
        SelRows = DT_Full.Select("DescID = " & CodeOfSeria.ToString)
        If SelRows.Length = 0 Then
            ErrorDuringSelectDataTable = True
        Else
            With SelRows(0)
                .BeginEdit()
                .Item("BookID") = CodeOfBook
                .Item("Name") = txtName.Text
                .EndEdit()
            End With

            If Err.Number <> 0 Then
                ErrorDuringSelectDataTable = True
                Err.Clear()
            End If
        End If

        If ErrorDuringSelectDataTable Then
            MsgEx("Ошибка при обновлении информации открытого каталога!", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
        End If

        RefreshGrid = True

L2:
        CloseTransaction(Tran)
        ' Reached both after a save and when nothing needed saving, so the success message shows
        ' in both cases.
        DataActionMsg(enmDataTypes.Data, enmOperTypes.WRITE, enmSuccess.YES, 1.0F, FCX, FCY)
        Me.Close()
        Exit Sub

L1:
        ' After a failed save the form stays open and RefreshGrid is not set.
        Tran.Rollback()
        CloseTransaction(Tran)
    End Sub
End Class
