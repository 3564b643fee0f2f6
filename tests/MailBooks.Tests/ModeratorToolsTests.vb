Imports MailBooks

''' <summary>
''' The moderator's tools: the main window signed in as a developer (UserID 1, who has every right),
''' its grid's context menu and the editors f_105_MainBooks, f_107_OwnerBook and f_600_Genres it opens, answered
''' by <see cref="Dialogs"/> as a user would.
''' </summary>
Public Class ModeratorToolsTests
    Implements IClassFixture(Of ModeratorToolsTests.MainWindow)

    ''' <summary>The main window, shown once for the tests of this class with the saved login of developer 1.</summary>
    Public NotInheritable Class MainWindow
        Implements IDisposable
        ''' <summary>
        ''' Shared by every test of the class through the fixture; tests change its list and
        ''' selection in turn.
        ''' </summary>
        Friend ReadOnly M As f_000_Main

        Public Sub New()
            ' The developer's login is saved, then UserID is cleared, so the assertion on the
            ' start relies on the window signing in from the saved login.
            m_Common.UserID = 1 : m_Common.UserName = "Developer1" : m_Common.UserPass = "Dev1Pass" : m_Common.UserMail = "dev1@mailbooks.test"
            m_Common.SaveRegData()
            m_Common.UserID = 0
            ' Clearing both cached tables makes the start read the catalogue again.
            m_Common.DT_Main = Nothing : m_Common.DT_Full = Nothing
            M = MailBooks.My.MyProject.Forms.f_000_Main
            M.Show()
            ' The start is finished once the grid has rows; WaitFor keeps the message loop running
            ' meanwhile.
            WaitFor(Function() M.dgvBooks.Rows.Count > 0)
        End Sub

        ''' <summary>Closes the window and puts back the seed rows the tests changed.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            M.Close()
            ' Lets the closing finish before the database is restored.
            Application.DoEvents()
            ' Each statement undoes one test's edits to seed rows; rows 60 and 61 are those the
            ' move and similar-author tests insert.
            For Each Sql As String In {"UPDATE Books SET Name = 'Три сестры', LatName = 'TRISESTRY', SeriaName = '' WHERE BookID = 3",
                                       "DELETE FROM Seria WHERE Name IN ('Пьесы', 'Пьесы Чехова')", "UPDATE Annotations SET Annot = '' WHERE BookID = 3",
                                       "UPDATE Names SET FullName = 'Антон Чехов', LatName = 'ANTON''EHOV' WHERE Code = 2",
                                       "UPDATE Books SET Genre = '3' WHERE BookID = 7", "UPDATE Books SET Auth = 5 WHERE BookID = 8",
                                       "UPDATE Descriptions SET BookID = 5 WHERE DescID = 6",
                                       "DELETE FROM Books WHERE BookID IN (60, 61)", "DELETE FROM Names WHERE Code IN (60, 61)"}
                Exec(Sql)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Acts on the modal dialogs the code opens, in order: each step acts on the next dialog of its type; a message
    ''' box that no step waits for is answered with its Yes (else Go) button and its text is kept in Messages.
    ''' </summary>
    Private NotInheritable Class Dialogs
        Implements IDisposable
        ''' <summary>
        ''' A WinForms timer ticks from whatever message loop runs, including a modal dialog's, so
        ''' it can answer dialogs while the calling code is blocked in ShowDialog.
        ''' </summary>
        Private ReadOnly Tmr As New Timer With {.Interval = 100}
        ''' <summary>
        ''' Steps run first in, first out; each one names the dialog type it waits for.
        ''' </summary>
        Private ReadOnly Steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
        ''' <summary>
        ''' Forms already handled, so no tick acts on the same dialog twice.
        ''' </summary>
        Private ReadOnly Done As New HashSet(Of Form)
        ''' <summary>
        ''' When each dialog was first seen, for the delay before acting.
        ''' </summary>
        Private ReadOnly Seen As New Dictionary(Of Form, Date)
        ''' <summary>
        ''' Only the first exception from a step is kept; Dispose raises it.
        ''' </summary>
        Private Failure As Exception = Nothing
        ''' <summary>
        ''' The text of each message box answered without a step, and a note for each dialog closed
        ''' on timeout.
        ''' </summary>
        Friend ReadOnly Messages As New List(Of String)

        Public Sub New()
            AddHandler Tmr.Tick, AddressOf Tick
            ' The timer starts here, so the object must exist before the click that opens the
            ' first dialog.
            Tmr.Start()
        End Sub

        Public Function Act(Of T As Form)(ByVal Action As Action(Of T)) As Dialogs
            ' The typed action is wrapped as an Action(Of Form); DirectCast is safe there because
            ' the step runs only on a form of type T.
            Steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) Action(DirectCast(f, T))))
            ' Returns Me so steps can be chained.
            Return Me
        End Function

        Private Sub Tick(sender As Object, e As EventArgs)
            ' The last open, visible, modal form not yet handled, which is the one most recently
            ' opened; Nothing when none is waiting.
            Dim F As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not Done.Contains(x))
            If F Is Nothing Then Return
            ' The act is posted, not run here: what it opens runs its own message loop, in which this timer
            ' must tick again.
            If Steps.Count > 0 AndAlso Steps.Peek.Key Is F.GetType Then
                ' The user acts once the dialog is on screen: a box's text set before its first paint does not
                ' count as typed (TxtEx.Modified).
                If Not Seen.ContainsKey(F) Then Seen(F) = Now
                ' Seen at time t, the step runs on the first tick at or after t + 400 ms, about
                ' the fifth tick at 100 ms.
                If Now < Seen(F).AddMilliseconds(400) Then Return
                ' Marked done before posting, so the next tick cannot run the step a second time.
                Done.Add(F)
                Dim S As Action(Of Form) = Steps.Dequeue().Value
                F.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        ' A failing step closes its dialog, so the code
                                                        ' blocked on it returns and the test can end; the
                                                        ' error is raised in Dispose.
                                                        S(F)
                                                    Catch ex As Exception
                                                        If Failure Is Nothing Then Failure = ex
                                                        F.Close()
                                                    End Try
                                                End Sub))
            ElseIf TypeOf F Is fs_Messages Then
                ' A message box no step waits for is recorded and answered, so unexpected
                ' questions show up in Messages.
                Done.Add(F)
                Dim Box As fs_Messages = DirectCast(F, fs_Messages)
                Messages.Add(Box.MsgText)
                ' Yes is pressed when shown; otherwise the box's Go button is.
                F.BeginInvoke(New MethodInvoker(Sub() If Box.btnYes.Visible Then Box.btnYes.RaiseEventClick() Else Box.btnGo.RaiseEventClick()))
            Else
                ' A dialog no step waits for is closed after a while, so that a test fails instead of waiting.
                If F.Tag Is Nothing Then F.Tag = Now
                ' Only a Tag this code set to a Date starts the 5-second count; a dialog whose Tag
                ' already held something else is never closed here.
                If TypeOf F.Tag Is Date AndAlso Now > CDate(F.Tag).AddSeconds(5) Then
                    Done.Add(F)
                    Messages.Add("unexpected " & F.GetType.Name)
                    ' The test's later assertions then fail instead of waiting forever on a
                    ' dialog.
                    F.Close()
                End If
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The timer is stopped first, so no step runs after the checks.
            Tmr.Dispose()
            ' A failed step is raised before the check on unused steps, since a failure can leave
            ' later steps in the queue.
            If Failure IsNot Nothing Then Throw New Exception("A dialog step failed", Failure)
            ' Every queued step must have run; the answered messages are listed to show what
            ' appeared instead.
            Assert.True(Steps.Count = 0, "dialogs not shown; messages: " & String.Join(" | ", Messages))
        End Sub
    End Class

    Private ReadOnly M As f_000_Main

    Public Sub New(ByVal W As MainWindow)
        ' xUnit passes the one shared MainWindow; each test takes its main window from it.
        M = W.M
    End Sub

    ''' <summary>
    ''' Polls every 20 ms while pumping messages, so the window keeps loading; it gives up after
    ''' Seconds, 20 by default.
    ''' </summary>
    Friend Shared Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20)
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Condition() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' The condition is checked once more, so a timeout fails the test with "timed out".
        Assert.True(Condition(), "timed out")
    End Sub

    ''' <summary>Selects the grid's row of a book (main list) or of an entry (users' list), as a click on it does.</summary>
    Private Function SelectRow(ByVal Column As String, ByVal Id As Integer) As DataGridViewRow
        ' First throws when no row of the grid holds Id in that column.
        Dim R As DataGridViewRow = M.dgvBooks.Rows.Cast(Of DataGridViewRow)().First(Function(x) CInt(x.Cells(Column).Value) = Id)
        M.dgvBooks.ClearSelection()
        ' The current cell is set before Selected, because it drives which row the window's edit
        ' commands act on.
        M.dgvBooks.CurrentCell = R.Cells(Column)
        R.Selected = True
        Return R
    End Function

    ''' <summary>Picks the row of a list dialog whose column Column holds Value, and accepts it.</summary>
    Private Shared Sub Pick(ByVal L As fs_ListerEx, ByVal Column As String, ByVal Value As String)
        ' CStr turns the cell into text, so Value is passed as text, e.g. "2" for the id 2.
        Dim R As DataGridViewRow = L.DGV.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells(Column).Value) = Value)
        L.DGV.ClearSelection()
        ' The first visible cell, since the grid refuses a hidden cell as its current one.
        L.DGV.CurrentCell = R.Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
        R.Selected = True
        L.btnOK.RaiseEventClick()
    End Sub

    <Fact>
    Public Sub EditBook_TitleSeriesAndAuthorAreSavedAndShown()
        M.optMainList.Checked = True
        SelectRow("BookID", 3)
        ' No message box is expected: any answered one lands in Messages and fails the assertion.
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           f.txtName.Text = "Четыре сестры"
                                           f.txtSeria.Text = "Пьесы"
                                           f.txtAnnotation.Text = "Драма"
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            M.mnuEditBook.PerformClick()
            Assert.Empty(D.Messages)
        End Using
        ' The inner joins need the book's series and its annotation row to exist; Rows(0) fails
        ' otherwise.
        Dim B As DataTable = Query("SELECT b.Name, s.Name AS S, a.Annot FROM Books b JOIN Seria s ON s.Code = b.Seria JOIN Annotations a ON a.BookID = b.BookID WHERE b.BookID = 3")
        Assert.Equal("Четыре сестры", B.Rows(0)("Name"))
        Assert.Equal("Пьесы", B.Rows(0)("S"))
        Assert.Equal("Драма", B.Rows(0)("Annot"))
        Dim R As DataGridViewRow = SelectRow("BookID", 3)
        Assert.Equal("Четыре сестры", R.Cells("Name").Value)
        Assert.Equal("Пьесы", R.Cells("NameOfSeria").Value)

        ' The series renamed for all its books.
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           ' Checked and then clicked, so the form's own click
                                           ' handler switches it to series mode.
                                           f.optSeria.Checked = True
                                           f.optSeria.RaiseEventClick()
                                           f.txtOldSeria.Text = "Пьесы"
                                           f.txtNewSeria.Text = "Пьесы Чехова"
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            M.mnuEditBook.PerformClick()
            Assert.Empty(D.Messages)
        End Using
        ' After the rename, book 3's series is the new name.
        Assert.Equal("Пьесы Чехова", Query("SELECT s.Name FROM Books b JOIN Seria s ON s.Code = b.Seria WHERE b.BookID = 3").Rows(0)(0))
        Assert.Equal("Пьесы Чехова", SelectRow("BookID", 3).Cells("NameOfSeria").Value)

        ' The author: picked in the list of authors and renamed.
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           f.optAuthor.Checked = True
                                           f.optAuthor.RaiseEventClick()
                                           ' Opens the list of authors; the step queued after this
                                           ' one picks author 2 from it.
                                           f.btnAuthor.RaiseEventClick()
                                           f.txtAuthor.Text = "Антон Павлович Чехов"
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            ' Queued second: the list opens from inside the editor's step, and the timer ticks
            ' again in the list's own message loop.
            D.Act(Of fs_ListerEx)(Sub(L) Pick(L, "ID", "2"))
            M.mnuEditBook.PerformClick()
        End Using
        Assert.Equal("Антон Павлович Чехов", Query("SELECT FullName FROM Names WHERE Code = 2").Rows(0)(0))
        Assert.Equal("Антон Павлович Чехов", SelectRow("BookID", 3).Cells("Author").Value)
    End Sub

    <Fact>
    Public Sub EditBook_GenresPickedInF600AreSaved()
        M.optMainList.Checked = True
        SelectRow("BookID", 7)
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           ' Opens the genre window that the next queued step
                                           ' answers.
                                           f.btnGenre.RaiseEventClick()
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            ' Genres by name: Adventure, Detective (Mystery), Fiction (Classic, Novel); a click on a genre lists its subjects.
            D.Act(Of f_600_Genres)(Sub(g)
                                        ' The genre grid is private to the form, so it is found by
                                        ' name among its child controls.
                                        Dim Genres As DataGridView = CType(g.Controls.Find("dgvG", True)(0), DataGridView)
                                        For Each i As Integer In {1, 2}
                                            Genres.ClearSelection()
                                            ' One genre row at a time is selected and added.
                                            Genres.Rows(i).Selected = True
                                            g.btnAdd.RaiseEventClick()
                                        Next
                                        g.btnSave.RaiseEventClick()
                                    End Sub)
            M.mnuEditBook.PerformClick()
        End Using
        ' The picked genres are saved as one text, separated by semicolons.
        Assert.Equal("Mystery;Classic", Query("SELECT Genre FROM Books WHERE BookID = 7").Rows(0)(0))
        Assert.Equal("Mystery;Classic", SelectRow("BookID", 7).Cells("Genre").Value)
    End Sub

    <Fact>
    Public Sub MoveBook_ToAnotherAuthorIsSaved()
        ' Book 8 (Jules Verne, 1872) goes to the author of another book of its year.
        Exec("INSERT INTO Names (Code, FullName, LatName) VALUES (60, 'Jules Gabriel Verne', 'JULESGABRIELVERNE')")
        ' A book of the same year by the new author, so that the book list offers it.
        Exec("INSERT INTO Books (BookID, Auth, Name, LatName, Year, Lang) VALUES (60, 60, 'Le Tour du monde', 'LETOURDUMONDE', 1872, 'FR')")
        M.optMainList.Checked = True
        SelectRow("BookID", 8)
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           f.optMove.Checked = True
                                           f.optMove.RaiseEventClick()
                                           ' Opens the list of books the next step picks from.
                                           f.btnAll.RaiseEventClick()
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            D.Act(Of fs_ListerEx)(Sub(L) Pick(L, "Name", "Le Tour du monde"))
            D.Act(Of fs_Messages)(Sub(q) q.btnYes.RaiseEventClick())    ' move the book
            D.Act(Of fs_Messages)(Sub(q) q.btnNo.RaiseEventClick())     ' and keep its row
            M.mnuEditBook.PerformClick()
        End Using
        ' Book 8 now belongs to the new author.
        Assert.Equal(60, CInt(Query("SELECT Auth FROM Books WHERE BookID = 8").Rows(0)(0)))
        ' The catalogue was read again: the list shows the new author once refreshed.
        M.btnRefresh.RaiseEventClick()
        ' Only after a refresh does the grid show the new author.
        Assert.Equal("Jules Gabriel Verne", SelectRow("BookID", 8).Cells("Author").Value)
    End Sub

    <Fact>
    Public Sub SimilarAuthors_ListsTheBooksOfAuthorsWithSimilarNames()
        ' Agatha Christie's book 4: AGATHACHRISTIE is one letter from AGATHACRISTIE and far from every other name.
        Exec("INSERT INTO Names (Code, FullName, LatName) VALUES (61, 'Agatha Cristie', 'AGATHACRISTIE')")
        ' The similar author needs a book of its own to appear in the list.
        Exec("INSERT INTO Books (BookID, Auth, Name, LatName, Year, Lang) VALUES (61, 61, 'Similar', 'SIMILAR', 1950, 'EN')")
        M.optMainList.Checked = True
        SelectRow("BookID", 4)
        Dim Found As New List(Of String)
        Using D As New Dialogs
            D.Act(Of f_105_MainBooks)(Sub(f)
                                           f.optMove.Checked = True
                                           f.optMove.RaiseEventClick()
                                           ' Opens the list of books by authors with similar
                                           ' names; Exit then leaves the editor without saving.
                                           f.btnSimilar.RaiseEventClick()
                                           f.btnExit.RaiseEventClick()
                                       End Sub)
            D.Act(Of fs_ListerEx)(Sub(L)
                                      ' The list's AuthorName column holds each listed book's
                                      ' author.
                                      Found.AddRange(L.DGV.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("AuthorName").Value)))
                                      L.btnExit.RaiseEventClick()
                                  End Sub)
            M.mnuEditBook.PerformClick()
        End Using
        ' Exactly one similar author is found.
        Assert.Equal({"Agatha Cristie"}, Found)
    End Sub

    <Fact>
    Public Sub OwnerBook_RelinksAnEntryToAnotherBook()
        ' Entry 6 (Reader4's copy of book 5) is linked to book 4.
        M.optFullList.Checked = True
        SelectRow("DescID", 6)
        Using D As New Dialogs
            D.Act(Of f_107_OwnerBook)(Sub(f)
                                           ' Opens the list of books; the next step picks book 4
                                           ' by its Code.
                                           f.btnAll.RaiseEventClick()
                                           f.btnSave.RaiseEventClick()
                                       End Sub)
            D.Act(Of fs_ListerEx)(Sub(L) Pick(L, "Code", "4"))
            M.mnuEditBook.PerformClick()
            Assert.Empty(D.Messages)
        End Using
        ' The entry now points to book 4, in the database and in the grid's row.
        Assert.Equal(4, CInt(Query("SELECT BookID FROM Descriptions WHERE DescID = 6").Rows(0)(0)))
        Dim R As DataGridViewRow = SelectRow("DescID", 6)
        Assert.Equal(4, CInt(R.Cells("BookID").Value))
        Assert.Equal("Murder on the Orient Express", R.Cells("Name").Value)
    End Sub

    <Fact>
    Public Sub ContextMenu_OpensOnARightPressWithTheEditItemsOfTheList()
        M.optMainList.Checked = True
        Dim R As DataGridViewRow = SelectRow("BookID", 2)
        ' The grid's protected OnCellMouseDown is called with a right button press on column 1 of
        ' the row, as a right click does.
        M.dgvBooks.GetType.GetMethod("OnCellMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(M.dgvBooks,
            {New DataGridViewCellMouseEventArgs(1, R.Index, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))})
        ' The right press attaches the window's menu to the grid.
        Assert.Same(M.CM, M.dgvBooks.ContextMenuStrip)
        M.CM.Show(M.dgvBooks, 10, 10)
        ' For the main list both edit items are enabled and the separator shown.
        Assert.True(M.mnuEditBook.Enabled AndAlso M.mnuDelBook.Enabled AndAlso M.Sep3.Visible)
        Assert.Equal("g_07g", M.mnuEditBook.Text)
        M.CM.Close()
        ' Lets the menu's closing events run before the check.
        Application.DoEvents()
        ' Closing the menu detaches it from the grid again.
        Assert.Null(M.dgvBooks.ContextMenuStrip)
    End Sub

    <Fact>
    Public Sub DeleteBook_RemovesAnUnusedBookAndRefusesAUsedOne()
        ' Book 62 has no entries, so it can be deleted.
        Exec("INSERT INTO Books (BookID, Auth, Name, LatName, Year, Lang) VALUES (62, 1, 'Unused', 'UNUSED', 1900, 'BG')")
        M.optMainList.Checked = True
        ' Reloads the list so the new row is in the grid.
        M.btnLoad.RaiseEventClick()
        SelectRow("BookID", 62)
        Using D As New Dialogs
            M.mnuDelBook.PerformClick()
            ' One message box, answered by Dialogs with Yes or Go, and the book is gone.
            Assert.Equal({"g_085"}, D.Messages)
        End Using
        Assert.Equal(0, Query("SELECT BookID FROM Books WHERE BookID = 62").Rows.Count)
        Assert.DoesNotContain(62, M.dgvBooks.Rows.Cast(Of DataGridViewRow)().Select(Function(x) CInt(x.Cells("BookID").Value)))

        ' Book 1 has entries (Descriptions): a warning, and the book stays.
        SelectRow("BookID", 1)
        Using D As New Dialogs
            M.mnuDelBook.PerformClick()
            ' A different message box for the used book, and its row stays in the database.
            Assert.Equal({"g_083"}, D.Messages)
        End Using
        Assert.Equal(1, Query("SELECT BookID FROM Books WHERE BookID = 1").Rows.Count)
    End Sub

    <Fact>
    Public Sub BannedBooksAndActiveUsers_OpenWithTheirRows()
        Dim Banned As New List(Of String), Active As New List(Of String)
        Using D As New Dialogs
            D.Act(Of fs_ListerEx)(Sub(L)
                                      Banned.AddRange(L.DGV.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Book").Value)))
                                      L.btnExit.RaiseEventClick()
                                  End Sub)
            M.mnuBanBooks.PerformClick()
        End Using
        ' The banned list's rows, in the order the list shows them.
        Assert.Equal({"The A.B.C. Murders", "Пиковая дама"}, Banned)
        ' The start logged the signed-in developer today.
        Using D As New Dialogs
            D.Act(Of fs_ListerEx)(Sub(L)
                                      Active.AddRange(L.DGV.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("UserName").Value)))
                                      L.btnExit.RaiseEventClick()
                                  End Sub)
            M.mnuActiveUsers.PerformClick()
        End Using
        ' The main window's start recorded the developer among the day's active users.
        Assert.Contains("Developer1", Active)
    End Sub

    <Fact>
    Public Sub Locations_OpenFromTheirFileAndADeleteRewritesIt()
        ' Two entries' locations, written by the program's own SaveLocation into StartPath's file.
        Dim XmlFile As String = m_Common.StartPath & "Data.XML"
        Try
            ' SaveLocation returns True when it stores the location for that entry.
            Assert.True(m_Common.SaveLocation(1, "Shelf A"))
            Assert.True(m_Common.SaveLocation(4, "Shelf B"))
            Dim Shown As New List(Of String)
            Using D As New Dialogs
                D.Act(Of fs_ListerEx)(Sub(L)
                                          ' Each row is read as Location/Name before anything is
                                          ' deleted.
                                          Shown.AddRange(L.DGV.Rows.Cast(Of DataGridViewRow)().Select(Function(x) CStr(x.Cells("Location").Value) & "/" & CStr(x.Cells("Name").Value)))
                                          Dim Row As DataGridViewRow = L.DGV.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("Location").Value) = "Shelf A")
                                          L.DGV.ClearSelection()
                                          Row.Selected = True
                                          ' Deletes the selected Shelf A row, then closes the
                                          ' list.
                                          L.btnDel.RaiseEventClick()
                                          L.btnExit.RaiseEventClick()
                                      End Sub)
                M.mnuLocations.PerformClick()
            End Using
            ' Sorted, so the check does not depend on the list's order.
            Assert.Equal({"Shelf A/Под игото", "Shelf B/Три сестры"}, Shown.OrderBy(Function(x) x))
            Dim DS As New DataSet
            ' ReadSchema reads the schema stored in the file along with the rows.
            DS.ReadXml(XmlFile, XmlReadMode.ReadSchema)
            ' The delete rewrote the file, and only Shelf B is left.
            Assert.Equal({"Shelf B"}, DS.Tables("tblLocations").Rows.Cast(Of DataRow)().Select(Function(x) CStr(x("Location"))))
        Finally
            IO.File.Delete(XmlFile)
        End Try
    End Sub

End Class
