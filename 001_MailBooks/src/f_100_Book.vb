''' <summary>
''' A book of my library, by m_Common.WorkMode: Add a new book and my entry of it, Copy the selected entry into a
''' new entry of the same book (in another format), Edit the selected book and entry. Opened by f_000_Main
''' (OpenEditForm, AskForFindBook), which reads RefreshGrid afterwards. DGVR is the selected row of my list; when
''' the caller leaves it unset, the main window's current row is used.
''' </summary>
Public Class f_100_Book

    ''' <summary>
    ''' True - something was saved, so the caller refreshes its grid.
    ''' </summary>
    Friend RefreshGrid As Boolean = False

    ''' <summary>
    ''' The row of my list (DT_Full) to copy or edit.
    ''' </summary>
    Friend DGVR As DataGridViewRow = Nothing

    Dim BookID As Integer = 0
    Dim DescID As Integer = 0
    Dim SeriaCode As String = "0"
    Dim Genre As Short = 0
    Dim HasAnnot As Byte = 0

    ''' <summary>
    ''' Copy and Edit fill the fields from the entry (DT_Full) and its book (DT_Main); any failure closes the
    ''' form.
    ''' </summary>
    Private Sub f_100_Book_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim Rows() As DataRow
        On Error GoTo L1
        RefreshGrid = False
        If WorkMode = eModes.Add Then Exit Sub

        If DGVR Is Nothing Then DGVR = f_000_Main.dgvBooks.CurrentRow
        DescID = CInt(Val(DGVR.Cells(_SourceID).Value))
        BookID = CInt(Val(DGVR.Cells(_DescID).Value))

        Rows = DT_Full.Select("DescID = " & DescID.ToString)
        If Rows.Length = 0 Then GoTo L1
        With Rows(0)
            txtAuthor.Text = .Item("Author").ToString
            txtName.Text = .Item("Name").ToString
            txtSeria.Text = .Item("NameOfSeria").ToString
            SeriaCode = .Item("CodeOfSeria").ToString
            txtPart.Text = .Item("Part").ToString
            txtLang.Text = .Item("Lang").ToString
            txtFormat.Text = .Item("Fmt").ToString
            txtWorkers.Text = .Item("Workers").ToString
            txtNotes.Text = .Item("Notes").ToString
        End With
        Rows = DT_Main.Select("BookID = " & BookID.ToString)
        If Rows.Length > 0 Then
            With Rows(0)
                txtYear.Text = .Item("Year").ToString
                Genre = CShort(Val(.Item("Genre").ToString))
                HasAnnot = CByte(Val(.Item("HasAnnot").ToString))
            End With
        End If
        If WorkMode = eModes.Edit Then txtLink.Text = ReadLink(DescID)
        Exit Sub
L1:
        MsgEx("BookDataNotFound", enmMsgTypes.mStop, FCX, FCY, "", enmColorTheme.Metalic)
        Close()
    End Sub

    ''' <summary>
    ''' The link of an entry (Links), "" when it has none.
    ''' </summary>
    Private Function ReadLink(ByVal ID As Integer) As String
        Dim Res As String = ""
        On Error GoTo L0
        If DB Is Nothing OrElse DB.State <> ConnectionState.Open Then
            If Not OpenDataBase(FCX, FCY) Then GoTo L0
        End If
        Using xCom As New SqlClient.SqlCommand("SELECT Link FROM Links WHERE DescID = @DescID", DB)
            xCom.Parameters.AddWithValue("@DescID", ID)
            Res = If(xCom.ExecuteScalar(), "").ToString
        End Using
L0:
        Return Res
    End Function

    Private Sub btnLang_Click(sender As Object, e As System.EventArgs) Handles btnLang.Click
        On Error Resume Next
        Dim Res As Object = SelectLang(FCX, FCY, Me)
        If Res IsNot Nothing Then txtLang.Text = CStr(Res(2))
        txtLang.Focus()
    End Sub

    Private Sub btnFormat_Click(sender As Object, e As System.EventArgs) Handles btnFormat.Click
        On Error Resume Next
        Dim Res As Object = SelectFormat(FCX, FCY, Me)
        If Res IsNot Nothing Then txtFormat.Text = CStr(Res(2))
        txtFormat.Focus()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As System.EventArgs) Handles btnExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' The author is the one already there (AuthorExists: by its Latin name, its other spellings or a like
    ''' name) or a new one. Add writes a new book and entry; Copy a new entry of the same book, refused when I
    ''' already have it in that format; Edit the book and the entry. A banned book is refused. Everything is
    ''' written in one transaction: any failure rolls it back and leaves the form open (L8, L9).
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
        Dim T As SqlClient.SqlTransaction = Nothing
        Dim AutID As String = "0"
        Dim A_Name As String = RepairName(txtAuthor.Text.Trim, eChkNames.Author)
        Dim B_Name As String = RepairName(txtName.Text.Trim, eChkNames.Book)
        Dim Fmt As String = txtFormat.Text.Trim
        Dim Year As String = txtYear.Text.Trim
        Dim Link As String = txtLink.Text.Trim
        Dim LinkPointer As Byte = 0
        Dim LinkExists As String = ""

        On Error GoTo L9
        If A_Name.Length = 0 OrElse B_Name.Length = 0 OrElse Fmt.Length = 0 Then
            MsgEx("AuthorNameFormatRequired", enmMsgTypes.mWarning, FCX, FCY, "", enmColorTheme.Metalic)
            GoTo L9
        End If
        If Year.Length = 0 Then Year = "0"
        If Link.Length > 0 Then LinkPointer = 1 : LinkExists = yc_OK
        If txtAnnotation.Text.Trim.Length > 0 Then HasAnnot = 1

        If DB Is Nothing OrElse DB.State <> ConnectionState.Open Then
            If Not OpenDataBase(FCX, FCY) Then GoTo L9
        End If
        PlsEnable(FCX, FCY, True, ms_GeneralFunctions.enmColorThemes.Blue)

        If Not AuthorExists(A_Name, AutID, FCX, FCY, Me) Then AutID = "0"
        If WorkMode <> eModes.Add Then
            If BookIsNotAllowInMainList(BookID, B_Name, Text, True, FCX, FCY) <> eExists.None Then GoTo L9
        End If
        If WorkMode = eModes.Copy Then
            If BookExistInDetailList(BookID, Fmt, True, FCX, FCY) Then GoTo L9
        End If

        T = DB.BeginTransaction
        On Error GoTo L8
        If Val(AutID) = 0 Then AutID = AddNewAuthor(A_Name, CyrToLat(A_Name, True), T).ToString
        If Val(AutID) = 0 Then GoTo L8

        Select Case WorkMode
            Case eModes.Add
                If Not AddNewBook(CInt(AutID), BookID, B_Name, SeriaCode, txtPart.Text.Trim, Year, txtLang.Text.Trim,
                                  CyrToLat(B_Name, True), Genre.ToString, HasAnnot.ToString, T) Then GoTo L8
                If Not AddNewDesc(DescID, BookID, Fmt, txtWorkers.Text.Trim, txtNotes.Text.Trim, LinkPointer, T) Then GoTo L8
                If LinkPointer > 0 Then
                    If Not AddNewLink(DescID, Link, T) Then GoTo L8
                End If
            Case eModes.Copy
                DescID = 0
                If Not AddOrEditDesc(DescID, BookID, Fmt, Year, , , txtWorkers.Text.Trim, txtNotes.Text.Trim, LinkExists, T) Then GoTo L8
                If LinkPointer > 0 Then
                    If Not AddNewLink(DescID, Link, T) Then GoTo L8
                End If
            Case eModes.Edit
                If Not UpdBooks(BookID, CInt(AutID), B_Name, SeriaCode, txtPart.Text.Trim, CShort(Val(Year)), Genre, 0, 0, HasAnnot, Now, T) Then GoTo L8
                If Not AddOrEditDesc(DescID, BookID, Fmt, Year, , , txtWorkers.Text.Trim, txtNotes.Text.Trim, LinkExists, T) Then GoTo L8
                If Not UpdLinks(DescID, Link, T) Then GoTo L8
        End Select
        ' The entry's part and language.
        If Not UpdOwners(DescID, txtPart.Text.Trim, txtLang.Text.Trim, Fmt, txtWorkers.Text.Trim, txtNotes.Text.Trim, LinkPointer, 0, 0, T) Then GoTo L8
        If txtAnnotation.Text.Trim.Length > 0 Then
            If Not AddAnnotaion(BookID, txtAnnotation.Text.Trim, T) Then GoTo L8
        End If

        T.Commit()
        CloseTransaction(T)
        RefreshGrid = True
        PlsDisable()
        DataActionMsg(enmDataTypes.Data, enmOperTypes.WRITE, enmSuccess.YES, 1, FCX, FCY)
        Close()
        Exit Sub

L8:
        On Error Resume Next
        T.Rollback()
        CloseTransaction(T)
        PlsDisable()
        DataActionMsg(enmDataTypes.Data, enmOperTypes.WRITE, enmSuccess.NO, 1, FCX, FCY)
        Exit Sub
L9:
        PlsDisable()
    End Sub

End Class
