Imports MailBooks

''' <summary>
''' My library: the main window, signed in as Developer1, shows My library; its buttons Add, Copy, Edit
''' and Del are clicked, a timer acting for the user in the dialogs they open (f_100_Book, the message boxes);
''' the results are read back from the database and the grid. (FormsTests' AskForFindBook test covers the book
''' of an author who is already there.)
''' </summary>
Public Class MyLibraryTests
    Implements IClassFixture(Of MyLibraryTests.MainWindow)

    ''' <summary>
    ''' The main window, started once for these tests: signed in as Developer1 through the saved login, the way
    ''' the program starts.
    ''' </summary>
    Public Class MainWindow
        Implements IDisposable
        Public ReadOnly F As f_000_Main

        Public Sub New()
            m_Common.UserID = 1 : m_Common.UserName = "Developer1" : m_Common.UserPass = "Dev1Pass" : m_Common.UserMail = "dev1@mailbooks.test"
            m_Common.SaveRegData()
            m_Common.UserID = 0
            F = MailBooks.My.MyProject.Forms.f_000_Main
            F.Show()
            For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(50) : Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            F.Close()
        End Sub
    End Class

    Private ReadOnly F As f_000_Main

    ''' <summary>The texts of the message boxes answered during the last Click, and "f_100_Book" when it opened.</summary>
    Private ReadOnly Said As New List(Of String)

    Public Sub New(ByVal Main As MainWindow)
        F = Main.F
    End Sub

    ''' <summary>My library, its tables read again (SetDataGrid, as the window's Shown does for its start list).</summary>
    Private Sub ShowMyLibrary()
        Dim SetDataGrid As MethodInfo = GetType(f_000_Main).GetMethod("SetDataGrid", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim P() As ParameterInfo = SetDataGrid.GetParameters()
        SetDataGrid.Invoke(F, New Object() {[Enum].ToObject(P(0).ParameterType, 3), [Enum].ToObject(P(1).ParameterType, 0), True})
        Application.DoEvents()
        Assert.True(F.pnlButtons.Visible)
    End Sub

    ''' <summary>
    ''' Clicks a button of the main window. Meanwhile a timer acts for the user: f_100_Book is filled and saved
    ''' by Book (closed when Book is Nothing), every message box is answered with Yes.
    ''' </summary>
    Private Sub Click(ByVal Btn As BtnEx, Optional ByVal Book As Action(Of f_100_Book) = Nothing)
        Said.Clear()
        Dim Tmr As New Timer With {.Interval = 100}
        AddHandler Tmr.Tick, Sub()
                                 For Each M As fs_Messages In Application.OpenForms.OfType(Of fs_Messages)().Where(Function(x) x.Visible).ToList()
                                     Said.Add(M.MsgText)
                                     M.btnYes.RaiseEventClick()
                                 Next
                                 Dim B As f_100_Book = Application.OpenForms.OfType(Of f_100_Book)().FirstOrDefault(Function(x) x.Visible)
                                 If B Is Nothing OrElse Said.Contains("f_100_Book") Then Return
                                 Said.Add("f_100_Book")
                                 Try
                                     If Book Is Nothing Then B.Close() Else Book(B)
                                 Catch ex As Exception
                                     Said.Add(ex.ToString)
                                     B.Close()
                                 End Try
                             End Sub
        Tmr.Start()
        Btn.RaiseEventClick()
        Application.DoEvents()
        Tmr.Dispose()
    End Sub

    ''' <summary>Selects the grid's row whose column Col holds Value; False when the list has none.</summary>
    Private Function SelectRow(ByVal Col As String, ByVal Value As Object) As Boolean
        For Each R As DataGridViewRow In F.dgvBooks.Rows
            If R.Cells(Col).Value.ToString = Value.ToString Then
                F.dgvBooks.CurrentCell = R.Cells("Name")
                R.Selected = True
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>An entry of user User in format Fmt of the book Title by Agatha Christie (added when missing); its DescID.</summary>
    Private Shared Function NewEntry(ByVal Title As String, ByVal User As Integer, ByVal Fmt As String) As Integer
        If Query("SELECT BookID FROM Books WHERE Name = @p0", Title).Rows.Count = 0 Then
            Exec("INSERT INTO Books (BookID, Auth, Name, Year, Lang) SELECT MAX(BookID) + 1, 3, @p0, 1950, 'EN' FROM Books", Title)
        End If
        Exec("INSERT INTO Descriptions (DescID, BookID, UserID, Fmt, Lang) SELECT MAX(DescID) + 1, " &
             "(SELECT BookID FROM Books WHERE Name = @p0), @p1, @p2, 'EN' FROM Descriptions", Title, User, Fmt)
        Return CInt(Query("SELECT MAX(DescID) AS D FROM Descriptions").Rows(0)("D"))
    End Function

    ''' <summary>The book Title with its entries (none: one row with a null DescID).</summary>
    Private Shared Function Entries(ByVal Title As String) As DataTable
        Return Query("SELECT d.DescID, d.UserID, d.Fmt, b.Year FROM Books b LEFT JOIN Descriptions d ON d.BookID = b.BookID WHERE b.Name = @p0 ORDER BY d.DescID", Title)
    End Function

    <Fact>
    Public Sub BtnAdd_NewBookOfANewAuthorIsInTheDatabaseAndInMyLibrary()
        Dim Title As String = "H11 ADD " & Now.Ticks.ToString
        Dim Author As String = "Zed Writer" & Now.Ticks.ToString.Substring(10)
        ShowMyLibrary()
        Click(F.btnAdd, Sub(B)
                            B.txtAuthor.Text = Author : B.txtName.Text = Title : B.txtYear.Text = "2001"
                            B.txtLang.Text = "EN" : B.txtFormat.Text = "PDF"
                            B.btnSave.RaiseEventClick()
                        End Sub)
        Assert.True(SelectRow("Name", Title), String.Join(" / ", Said))
        Dim T As DataTable = Query("SELECT n.FullName, b.Year, d.UserID FROM Books b JOIN Names n ON n.Code = b.Auth JOIN Descriptions d ON d.BookID = b.BookID WHERE b.Name = @p0", Title)
        Assert.Equal(1, T.Rows.Count)
        Assert.Equal(Author, T.Rows(0)("FullName"))                         ' a new author: AuthorExists found none
        Assert.Equal(2001, CInt(T.Rows(0)("Year")))
        Assert.Equal(1, CInt(T.Rows(0)("UserID")))
    End Sub

    <Fact>
    Public Sub BtnCopy_MakesASecondEntryOfTheBook()
        Dim Title As String = "H11 COPY " & Now.Ticks.ToString
        Dim DescID As Integer = NewEntry(Title, 1, "PDF")
        ShowMyLibrary()
        Assert.True(SelectRow("DescID", DescID))
        ' A copy in the entry's own format is refused; one in another format is saved (run after the timer's tick, so
        ' that it answers the refusal).
        Click(F.btnCopy, Sub(B) B.BeginInvoke(New MethodInvoker(Sub()
                                                                    B.btnSave.RaiseEventClick()
                                                                    B.txtFormat.Text = "FB2"
                                                                    B.btnSave.RaiseEventClick()
                                                                End Sub)))
        Assert.Contains("MsgDetailExists", Said)
        ' No "please wait" overlay is left on the screen.
        Assert.False(Application.OpenForms.OfType(Of fs_Busy)().Any(Function(B) B.Visible))
        Dim T As DataTable = Entries(Title)
        Assert.Equal(2, T.Rows.Count)
        Assert.Equal("FB2", T.Rows(1)("Fmt"))
        Assert.Equal(1, CInt(T.Rows(1)("UserID")))
        Assert.Equal(2, F.dgvBooks.Rows.Cast(Of DataGridViewRow).Count(Function(R) R.Cells("Name").Value.ToString = Title))
    End Sub

    <Fact>
    Public Sub BtnEdit_ChangesTheStoredTitleYearAndLink()
        Dim Title As String = "H11 EDIT " & Now.Ticks.ToString
        Dim DescID As Integer = NewEntry(Title, 1, "PDF")
        Exec("INSERT INTO Links (DescID, Link) VALUES (@p0, 'http://h22.test/')", DescID)
        ShowMyLibrary()
        Assert.True(SelectRow("DescID", DescID))
        Click(F.btnEdit, Sub(B)
                             B.txtName.Text = Title & " NEW"
                             B.txtYear.Text = "1977"
                             B.txtLink.Text = ""
                             B.btnSave.RaiseEventClick()
                         End Sub)
        Dim T As DataTable = Entries(Title & " NEW")
        Assert.Equal(1, T.Rows.Count)
        Assert.Equal(DescID, CInt(T.Rows(0)("DescID")))
        Assert.Equal(1977, CInt(T.Rows(0)("Year")))
        Assert.Equal(0, Query("SELECT * FROM Links WHERE DescID = @p0", DescID).Rows.Count)   ' the cleared link is gone
        Assert.True(SelectRow("Name", Title & " NEW"))
    End Sub

    <Fact>
    Public Sub BtnDel_RemovesMyEntryAndTheBookOnlyWhenNoOtherEntryHasIt()
        Dim Title As String = "H11 DEL " & Now.Ticks.ToString
        Dim Mine As Integer = NewEntry(Title, 1, "PDF")
        Dim MineShared As Integer = NewEntry(Title & " SHARED", 1, "PDF")
        NewEntry(Title & " SHARED", 3, "EPUB")
        ShowMyLibrary()
        Assert.True(SelectRow("DescID", Mine))
        Click(F.btnDel)
        Assert.Equal(0, Entries(Title).Rows.Count)                          ' the entry and its book
        Assert.False(SelectRow("DescID", Mine))

        Assert.True(SelectRow("DescID", MineShared))
        Click(F.btnDel)
        Dim T As DataTable = Entries(Title & " SHARED")
        Assert.Equal(1, T.Rows.Count)                                       ' the book stays, with user 3's entry
        Assert.Equal(3, CInt(T.Rows(0)("UserID")))
        Assert.False(SelectRow("DescID", MineShared))
    End Sub

    <Fact>
    Public Sub BtnDel_IsRefusedWhenTheEntryHasReviews()
        Dim Title As String = "H11 REVIEWED " & Now.Ticks.ToString
        Dim DescID As Integer = NewEntry(Title, 1, "PDF")
        Exec("INSERT INTO Descriptions (DescID, BookID, UserID, Orders, Notes) SELECT MAX(DescID) + 1, " &
             "(SELECT BookID FROM Books WHERE Name = @p0), 1, @p1, 'review' FROM Descriptions", Title, DescID)
        ShowMyLibrary()
        Assert.True(SelectRow("DescID", DescID))
        Click(F.btnDel)
        Assert.Equal(2, Entries(Title).Rows.Count)
        Assert.True(SelectRow("DescID", DescID))
    End Sub

    <Fact>
    Public Sub AddNeedsTheServersUpBooks_EditAlsoTheRight201010000()
        ShowMyLibrary()
        m_Common.UpBooks = False
        Try
            Click(F.btnAdd)
            Assert.DoesNotContain("f_100_Book", Said)                       ' refused (MsgCantEdit)
            Assert.Single(Said)
            Click(F.btnEdit)
            Assert.Contains("f_100_Book", Said)                             ' a developer holds every right
        Finally
            m_Common.UpBooks = True
        End Try
    End Sub

End Class
