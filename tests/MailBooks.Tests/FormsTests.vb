Imports MailBooks

''' <summary>
''' The forms f_100..f_600, each opened by its own caller as the program does and answered by a timer that acts
''' as the user once the form is on screen.
''' </summary>
Public Class FormsTests

    ''' <summary>Runs a private method of the main window, as its button does.</summary>
    Private Shared Sub RunMain(ByVal Name As String)
        GetType(f_000_Main).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MailBooks.My.MyProject.Forms.f_000_Main, Nothing)
    End Sub

    <Fact>
    Public Sub AskForFindBook_AddsMyBookThroughF100Book()
        Dim Title As String = "H6 TEST BOOK " & Now.Ticks.ToString
        m_Common.UserID = 1
        m_Common.WorkMode = m_Common.eModes.Add
        Try
            Using New WhenShown(Of f_100_Book)(Sub(f)
                                                   f.txtAuthor.Text = "Agatha Christie"
                                                   f.txtName.Text = Title
                                                   f.txtYear.Text = "1939"
                                                   f.txtLang.Text = "EN"
                                                   f.txtFormat.Text = "PDF"
                                                   f.btnSave.RaiseEventClick()
                                               End Sub)
                RunMain("AskForFindBook")
            End Using

            Dim T As DataTable = Query("SELECT b.BookID, b.Auth, b.Year, d.UserID, d.Fmt, d.Lang FROM Books b JOIN Descriptions d ON d.BookID = b.BookID WHERE b.Name = @p0", Title)
            Assert.Equal(1, T.Rows.Count)
            Assert.Equal(3, CInt(T.Rows(0)("Auth")))          ' the author already there (AuthorExists), not a new one
            Assert.Equal(1939, CInt(T.Rows(0)("Year")))
            Assert.Equal(1, CInt(T.Rows(0)("UserID")))
            Assert.Equal("PDF", T.Rows(0)("Fmt"))
            Assert.Equal("EN", T.Rows(0)("Lang"))
        Finally
            Exec("DELETE FROM Descriptions WHERE BookID IN (SELECT BookID FROM Books WHERE Name = @p0)", Title)
            Exec("DELETE FROM Books WHERE Name = @p0", Title)
        End Try
    End Sub

End Class
