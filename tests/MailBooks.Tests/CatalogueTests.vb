Imports MailBooks

''' <summary>
''' The catalogue in the main window: f_000_Main started signed in through the saved login, its lists, search,
''' filters, sort, levels, own-book marks and hide/show, driven through the events the program joins.
''' </summary>
Public Class CatalogueTests
    Implements IDisposable

    ''' <summary>What the answered dialogs showed: "Msg" for a question (answered Yes), the note's text for fs_Busy.</summary>
    Private ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' Polls every 100 ms while a test waits in a modal dialog: ShowDialog runs its own message
    ''' loop, which still raises this timer's Tick, so the handler can answer the dialog.
    ''' </summary>
    Private ReadOnly Answer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' The main window of the current test; StartMain takes it from My.Forms after closing any
    ''' earlier one.
    ''' </summary>
    Private F As f_000_Main

    Public Sub New()
        AddHandler Answer.Tick, Sub()
                                    ' OpenForms is copied with ToList first, because closing a
                                    ' form inside the loop changes the collection being
                                    ' enumerated.
                                    For Each Frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        ' Only visible modal dialogs are handled; the main window
                                        ' and other modeless forms are left for the test to drive.
                                        If Not Frm.Modal OrElse Not Frm.Visible Then Continue For
                                        If TypeOf Frm Is fs_Messages Then
                                            ' A question is answered Yes through its button's
                                            ' click and recorded as "Msg", so a test can check
                                            ' that one was asked.
                                            Seen.Add("Msg") : CType(Frm, fs_Messages).btnYes.RaiseEventClick()
                                        ElseIf TypeOf Frm Is fs_Busy Then
                                            ' A busy note is recorded by its mText, which the
                                            ' search test checks for "bcl" after a search finds
                                            ' nothing.
                                            Seen.Add(CType(Frm, fs_Busy).mText) : Frm.Close()
                                        Else
                                            ' Any other modal dialog is recorded by its type name
                                            ' and closed unanswered.
                                            Seen.Add(Frm.GetType.Name) : Frm.Close()
                                        End If
                                    Next
                                End Sub
        Answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test, closing its window so the next StartMain gets a new form whose
        ' Load runs again.
        If F IsNot Nothing AndAlso Not F.IsDisposed Then F.Close()
        Answer.Dispose()
    End Sub

    ''' <summary>Starts the main window as a developer account whose login is saved (SaveRegData), so LogUser signs in.</summary>
    Private Sub StartMain(ByVal Id As Integer)
        ' A closed default instance is disposed, so My.Forms below hands out a new f_000_Main and
        ' its sign-in runs from the start.
        If F IsNot Nothing AndAlso Not F.IsDisposed Then F.Close()
        m_Common.UserID = Id
        m_Common.UserName = "Developer" & Id
        m_Common.UserPass = "Dev" & Id & "Pass"
        m_Common.UserMail = "dev" & Id & "@mailbooks.test"
        m_Common.SaveRegData()
        ' UserID is set back to 0 after the login is saved, so the assert at the end proves the
        ' window's own sign-in put Id back, not this method.
        m_Common.UserID = 0
        ' A fresh start, as a new process: the lists are read from the database again.
        m_Common.DT_Main = Nothing : m_Common.DT_Full = Nothing
        F = MailBooks.My.MyProject.Forms.f_000_Main
        F.Show()
        ' Lets messages queued by Show, such as the Shown event, be handled before the check.
        Application.DoEvents()
        Assert.True(F.Visible AndAlso m_Common.UserID = Id)
    End Sub

    ''' <summary>Raises a protected On* event method of a control, as the user's action does.</summary>
    Private Shared Sub Raise(ByVal C As Control, ByVal OnEvent As String, ByVal e As EventArgs)
        Dim M As MethodInfo = Nothing
        Dim T As Type = C.GetType
        ' Searches the control's type and then its base types for the named method taking e's
        ' type; a name found nowhere leaves T as Nothing, and the next GetMethod call throws.
        Do While M Is Nothing
            M = T.GetMethod(OnEvent, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {e.GetType}, Nothing)
            T = T.BaseType
        Loop
        ' Calling OnX raises the X event, so the form's handlers run as for a real user action;
        ' DoEvents then handles anything they posted.
        M.Invoke(C, New Object() {e})
        Application.DoEvents()
    End Sub

    Private Shared Function Mouse(ByVal Col As Integer, ByVal Row As Integer) As DataGridViewCellMouseEventArgs
        ' A single left click at the given cell; row -1 is the header row, which the sort test
        ' uses.
        Return New DataGridViewCellMouseEventArgs(Col, Row, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
    End Function

    Private Function Column(ByVal Name As String) As List(Of String)
        ' Values come in the grid's display order, so assertions follow its current sort and
        ' filter.
        Return F.dgvBooks.Rows.Cast(Of DataGridViewRow)().Select(Function(R) R.Cells(Name).Value.ToString).ToList()
    End Function

    Private Sub Search(ByVal Radio As RadioBtn, ByVal Text As String)
        ' Checking the radio button picks the field searched; btnEnter's click then runs the
        ' search.
        Radio.Checked = True
        F.txtFind.Text = Text
        F.btnEnter.RaiseEventClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Count(ByVal Sql As String) As Integer
        ' Takes the first cell of the first row, so Sql is expected to return a single count.
        Return CInt(Query(Sql).Rows(0)(0))
    End Function

    <Fact>
    Public Sub Lists_ShowTheirRows()
        StartMain(1)
        Assert.True(F.optMainList.Checked)
        ' The main list has one row per book in Books.
        Assert.Equal(Count("SELECT COUNT(*) FROM Books"), F.dgvBooks.Rows.Count)
        F.optFullList.Checked = True
        ' The full list counts descriptions that are not hidden plus all of user 1's own, and
        ' shows the main list's panel of buttons.
        Assert.Equal(Count("SELECT COUNT(*) FROM Descriptions WHERE Hidden = 0 OR UserID = 1"), F.dgvBooks.Rows.Count)
        Assert.True(F.pnlMainButtons.Visible AndAlso Not F.pnlButtons.Visible)
        F.optMyList.Checked = True
        ' My list holds only user 1's descriptions, each owned by Developer1, with the other panel
        ' of buttons shown.
        Assert.Equal(Count("SELECT COUNT(*) FROM Descriptions WHERE UserID = 1"), F.dgvBooks.Rows.Count)
        Assert.All(Column("Owner"), Sub(O) Assert.Equal("Developer1", O))
        Assert.True(F.pnlButtons.Visible AndAlso Not F.pnlMainButtons.Visible)
    End Sub

    <Fact>
    Public Sub Search_ByTitleAuthorSeries_AndNothingFoundNote()
        StartMain(1)
        Search(F.optName, "murder")
        Assert.Contains("The A.B.C. Murders", Column("Name"))
        Assert.Equal(Count("SELECT COUNT(*) FROM Books WHERE Name LIKE '%murder%'"), F.dgvBooks.Rows.Count)
        Search(F.optAutor, "verne")
        Assert.All(Column("Author"), Sub(A) Assert.Equal("Jules Verne", A))
        Assert.Equal(Count("SELECT COUNT(*) FROM Books WHERE Auth = 5"), F.dgvBooks.Rows.Count)
        ' A prefix search, started by Enter in the search box.
        F.chkFullFind.Checked = False
        F.optSeria.Checked = True
        F.txtFind.Text = "hercule"
        ' Chr(13) is Enter, sent to the TextBox held in TxtEx's private field _T, where a real key
        ' press would arrive.
        Raise(CType(GetType(TxtEx).GetField("_T", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F.txtFind), Control), "OnKeyPress", New KeyPressEventArgs(Chr(13)))
        Assert.All(Column("NameOfSeria"), Sub(N) Assert.Equal("Hercule Poirot", N))
        Assert.Equal(Count("SELECT COUNT(*) FROM Books WHERE Seria = 2"), F.dgvBooks.Rows.Count)
        ' The label LN begins with the number of rows shown.
        Assert.StartsWith(F.dgvBooks.Rows.Count.ToString, F.LN.Text)
        Seen.Clear()
        Search(F.optName, "no such title")
        Assert.Equal(0, F.dgvBooks.Rows.Count)
        ' A search with no rows raises the busy note whose text is "bcl".
        Assert.Contains("bcl", Seen)
    End Sub

    <Fact>
    Public Sub FormatAndLanguageFilters_NarrowTheUsersList()
        StartMain(1)
        F.optFullList.Checked = True
        F.txtFormat.Text = "PDF"
        ' The filter applies on Validated, which is raised directly because no focus change
        ' happens here.
        Raise(F.txtFormat, "OnValidated", EventArgs.Empty)
        Assert.Equal(Count("SELECT COUNT(*) FROM Descriptions WHERE Fmt = 'PDF'"), F.dgvBooks.Rows.Count)
        Assert.All(Column("Fmt"), Sub(V) Assert.Equal("PDF", V))
        ' The language is picked with a click on its row in the drop-down ("..." beside the box).
        F.btnLang.RaiseEventClick()
        ' Single() also checks that exactly one drop-down and one grid in it are open.
        Dim Pop As DataGridView = Application.OpenForms.OfType(Of DropDown)().Single().Controls.OfType(Of DataGridView)().Single()
        ' Column 1 of the drop-down holds the language code; clicking the BG row writes it into
        ' txtLang.
        ClickCell(Pop, 1, Pop.Rows.Cast(Of DataGridViewRow)().Single(Function(R) R.Cells(1).Value.ToString = "BG").Index)
        Application.DoEvents()
        Assert.Equal("BG", F.txtLang.Text)
        Raise(F.txtLang, "OnValidated", EventArgs.Empty)
        Assert.Equal({"Под игото"}, Column("Name"))
        ' Letters typed in the drop-down's own box leave the rows that start with them.
        F.btnLang.RaiseEventClick()
        Dim Drop As DropDown = Application.OpenForms.OfType(Of DropDown)().Single()
        ' The drop-down's own filter box sits inside a child control, so it is searched for one
        ' level down.
        Drop.Controls.Cast(Of Control)().SelectMany(Function(C) C.Controls.OfType(Of TextBox)()).Single().Text = "b"
        Pop = Drop.Controls.OfType(Of DataGridView)().Single()
        Assert.Equal({"BG"}, Pop.Rows.Cast(Of DataGridViewRow)().Select(Function(R) R.Cells(1).Value.ToString))
        Drop.Close()
    End Sub

    <Fact>
    Public Sub GenresPickedAsText_ShowInTheList()
        ' f_600_Genres and f_105 save a book's genres as their names; a genre saved by number shows its name.
        Exec("UPDATE Books SET Genre = @p0 WHERE BookID = @p1", "Classic;Novel", 8)
        Try
            StartMain(1)
            Dim Genres As List(Of String) = Column("GenreName")
            Assert.Equal("Classic;Novel", Genres(Column("Name").IndexOf("Around the World in Eighty Days")))
            Assert.Equal("Adventure", Genres(Column("Name").IndexOf("Twenty Thousand Leagues Under the Seas")))
        Finally
            Exec("UPDATE Books SET Genre = @p0 WHERE BookID = @p1", "3", 8)
        End Try
    End Sub

    <Fact>
    Public Sub HeaderClick_Sorts_AndTheOrderSurvivesRefresh()
        StartMain(1)
        Dim Before As List(Of String) = Column("Name")
        ' A click on the Name header, at row -1, sorts the grid by that column.
        Raise(F.dgvBooks, "OnColumnHeaderMouseClick", Mouse(F.dgvBooks.Columns("Name").Index, -1))
        Dim Sorted As List(Of String) = Column("Name")
        Assert.NotEqual(Before, Sorted)
        ' One click must leave the names in ascending order, ignoring case.
        Assert.Equal(Sorted.OrderBy(Function(N) N, StringComparer.CurrentCultureIgnoreCase), Sorted)
        F.btnRefresh.RaiseEventClick()
        ' Refresh reads the rows again but keeps the chosen sort.
        Assert.Equal(Sorted, Column("Name"))
    End Sub

    <Fact>
    Public Sub Back_ReturnsToThePreviousLevel()
        StartMain(1)
        ' Two searches make two levels: the first Back restores the author search with its text
        ' and radio button, and the second Back restores the whole main list.
        Search(F.optAutor, "verne")
        Search(F.optName, "murder")
        F.btnBack.RaiseEventClick()
        Assert.Equal("verne", F.txtFind.Text)
        Assert.True(F.optAutor.Checked)
        Assert.All(Column("Author"), Sub(A) Assert.Equal("Jules Verne", A))
        F.btnBack.RaiseEventClick()
        Assert.Equal(Count("SELECT COUNT(*) FROM Books"), F.dgvBooks.Rows.Count)
    End Sub

    <Fact>
    Public Sub OwnMark_PutsTheBookInMyLibrary_AndTakesItOut()
        ' Counts user 1's descriptions of book 7, that is, whether the book is in that user's
        ' library.
        Const Mine As String = "SELECT COUNT(*) FROM Descriptions WHERE BookID = 7 AND UserID = 1"
        StartMain(1)
        Dim Row As Integer = Column("Name").IndexOf("Twenty Thousand Leagues Under the Seas")
        Assert.Equal("No", F.dgvBooks.Rows(Row).Cells("Own").Value)
        ' In the main list the own mark is column 8; clicking it adds a description of the book
        ' for user 1.
        Raise(F.dgvBooks, "OnCellMouseUp", Mouse(8, Row))
        Assert.Equal(1, Count(Mine))
        F.optMyList.Checked = True
        Row = Column("Name").IndexOf("Twenty Thousand Leagues Under the Seas")
        ' In my list the same mark is column 10; its click removes the description, and with it
        ' the row.
        Raise(F.dgvBooks, "OnCellMouseUp", Mouse(10, Row))
        Assert.Equal(0, Count(Mine))
        Assert.DoesNotContain("Twenty Thousand Leagues Under the Seas", Column("Name"))
    End Sub

    <Fact>
    Public Sub HideAndShow_ChangeWhatOtherUsersListsShow()
        Try
            StartMain(1)
            F.optMyList.Checked = True
            F.btnHideBooks.RaiseEventClick()
            ' Hiding must mark every one of user 1's descriptions hidden and set the account's
            ' HideBooks flag; the two counts match only when none was missed.
            Assert.Equal(Count("SELECT COUNT(*) FROM Descriptions WHERE UserID = 1"),
                         Count("SELECT COUNT(*) FROM Descriptions d JOIN Users u ON u.Id = d.UserID WHERE d.UserID = 1 AND d.Hidden = 1 AND u.HideBooks = 1"))
            ' User 3's full list shows what another user sees, so none of Developer1's books may
            ' appear.
            StartMain(3)
            F.optFullList.Checked = True
            Assert.DoesNotContain("Developer1", Column("Owner"))
            ' Back as the owner: the button starts from the account's flag, and its click shows the books again.
            StartMain(1)
            F.optMyList.Checked = True
            ' Red text means the button started from the saved HideBooks flag.
            Assert.Equal(Color.Red, F.btnHideBooks.ForeColor)
            F.btnHideBooks.RaiseEventClick()
            StartMain(3)
            F.optFullList.Checked = True
            Assert.Contains("Developer1", Column("Owner"))
        Finally
            m_Common.OpenDataBase()
            ' The LEFT JOIN still clears the account's flag when it has no descriptions; resetting
            ' in Finally keeps a failed assertion from leaving books hidden for later tests.
            m_Common.ExecuteNonQueryCommand("UPDATE Users u LEFT JOIN Descriptions d ON d.UserID = u.Id SET u.HideBooks = 0, d.Hidden = 0 WHERE u.Id = 1")
            m_Common.CloseDataBase(m_Common.DB)
        End Try
    End Sub

End Class
