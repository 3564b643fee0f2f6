Imports MailBooks

Friend Module MainStart

    Private ReadOnly Accounts As New Dictionary(Of Integer, String()) From {
        {1, {"Developer1", "Dev1Pass", "dev1@mailbooks.test"}}, {3, {"Developer3", "Dev3Pass", "dev3@mailbooks.test"}}}

    ''' <summary>Starts the main window as the program does, signed in from the saved login of developer account Id.</summary>
    Function StartMain(ByVal Id As Integer) As f_000_Main
        m_Common.UserID = Id : m_Common.UserName = Accounts(Id)(0) : m_Common.UserPass = Accounts(Id)(1) : m_Common.UserMail = Accounts(Id)(2)
        m_Common.SaveRegData()
        m_Common.UserID = 0
        Dim F As f_000_Main = MailBooks.My.MyProject.Forms.f_000_Main
        F.Show()
        For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        Assert.True(F.Visible AndAlso m_Common.UserID = Id, "the main window did not start")
        Return F
    End Function

    ''' <summary>Clicks cell (Col, Row) of a grid as the mouse does: the grid's own mouse-down, up and clicks at its middle.</summary>
    Sub ClickCell(ByVal G As DataGridView, ByVal Col As Integer, ByVal Row As Integer)
        Dim Box As Rectangle = G.GetCellDisplayRectangle(Col, Row, False)
        Dim At As New MouseEventArgs(MouseButtons.Left, 1, Box.X + Box.Width \ 2, Box.Y + Box.Height \ 2, 0)
        For Each Name As String In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
            GetType(DataGridView).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(G, New Object() {At})
        Next
    End Sub

End Module
