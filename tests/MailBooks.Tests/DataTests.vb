Imports MailBooks

''' <summary>MailBooks' data layer (m_Common) against the MariaDB that stubs/start-servers.sh starts with the seed.</summary>
Public Class DataTests

    ''' <summary>Runs f while a timer closes any modal dialog the code opens (EHandler's message box).</summary>
    Private Shared Function ClosingDialogs(Of T)(ByVal f As Func(Of T)) As T
        ' Every 200 ms the timer closes whatever modal form is open, so a blocking message box
        ' cannot stop f from returning.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 ' ToList copies OpenForms first, because closing a form changes
                                 ' that collection while it is being walked.
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If frm.Modal Then frm.Close()
                                 Next
                             End Sub
        tmr.Start()
        Try
            Return f()
        Finally
            ' Disposing the timer in Finally stops the ticks even when f throws.
            tmr.Dispose()
        End Try
    End Function

    ' The data layer reads Users with OpenTable and saves a changed and a new row with UpdateTable.
    <Fact>
    Public Sub UpdateTable_SavesChangedAndNewRow()
        Assert.True(m_Common.OpenDataBase())
        Dim T As DataTable = Nothing
        Try
            ' Id 900 is not in the seed, so the table holds only row 2 at first, and Rows(0) is
            ' that row.
            Assert.True(m_Common.OpenTable(T, "SELECT * FROM Users WHERE Id IN (2, 900)"))
            T.TableName = "Users"
            T.Rows(0)("xName") = "Admin Two"
            Dim R As DataRow = T.NewRow
            R("Id") = 900 : R("UserName") = "Newcomer" : R("UserPass") = "p" : R("UserEMail") = "e" : R("IsManager") = 0
            T.Rows.Add(R)
            Assert.True(m_Common.UpdateTable(T, ""))

            ' ORDER BY Id puts row 2 at index 0 and the new row 900 at index 1.
            Assert.True(m_Common.OpenTable(T, "SELECT * FROM Users WHERE Id IN (2, 900) ORDER BY Id"))
            Assert.Equal("Admin Two", T.Rows(0)("xName"))
            ' The test never sets UpCUserName, so the upper-case value is filled in on the
            ' database side when the row is saved.
            Assert.Equal("NEWCOMER", T.Rows(1)("UpCUserName"))
        Finally
            ' Cleanup deletes row 900 and restores the seed name, so the test can run again.
            m_Common.ExecuteNonQueryCommand("DELETE FROM Users WHERE Id = 900")
            m_Common.ExecuteNonQueryCommand("UPDATE Users SET xName = 'Administrator' WHERE Id = 2")
            m_Common.CloseDataBase(m_Common.DB)
        End Try
    End Sub

    <Fact>
    Public Sub ExecuteNonQueryForTrans_IsUndoneByRollback()
        Assert.True(m_Common.OpenDataBase())
        Dim Tr = m_Common.DB.BeginTransaction()
        Try
            ' The result is the count of affected rows: both 4 and 5.
            Assert.Equal(2, m_Common.ExecuteNonQueryCommandForTrans(m_Common.DB, "UPDATE Users SET Deleted = 1 WHERE Id IN (4, 5)", Tr))
            Dim T As DataTable = Nothing, DA As Object = Nothing
            ' Reading through the same transaction shows its uncommitted change.
            Assert.True(m_Common.OpenTableForTrans(m_Common.DB, T, "Users", DA, Tr))
            Assert.Equal(2, T.Select("Deleted = 1").Length)
            Assert.True(m_Common.RollbackTransaction(Tr))
            ' Outside the transaction, no user is left deleted, so the rollback undid the update
            ' and the seed had none to begin with.
            Assert.True(m_Common.OpenTable(T, "SELECT * FROM Users WHERE Deleted = 1"))
            Assert.Equal(0, T.Rows.Count)
        Finally
            m_Common.CloseTransaction(Tr)
            m_Common.CloseDataBase(m_Common.DB)
        End Try
    End Sub

    <Fact>
    Public Sub ExecuteNonQueryCommand_FailedStatementGivesMinusOne()
        Assert.True(m_Common.OpenDataBase())
        Try
            ' A statement on a missing table returns -1 instead of throwing.
            Assert.Equal(-1, m_Common.ExecuteNonQueryCommand("UPDATE NoSuchTable SET x = 1"))
        Finally
            m_Common.CloseDataBase(m_Common.DB)
        End Try
    End Sub

    <Fact>
    Public Sub OpenDataBase_WrongPasswordReturnsFalse()
        Dim Saved As String = m_Common.UserPassSys
        m_Common.UserPassSys = "wrong_pw"
        Try
            ' A failed sign-in shows a message box, and ClosingDialogs closes it so OpenDataBase
            ' can return False.
            Assert.False(ClosingDialogs(Function() m_Common.OpenDataBase()))
        Finally
            m_Common.UserPassSys = Saved
            m_Common.CloseDataBase(m_Common.DB)
        End Try
    End Sub

    ''' <summary>
    ''' The query counts requests with ReqID up to 2 that have no AllBooks row for the same book,
    ''' owned by the asked user and addressed to the asker. Zero means each of these requests has
    ''' its copy in the sending list.
    ''' </summary>
    <Fact>
    Public Sub SeededRequests_WaitInTheirOwnersSendingLists()
        ' Each request of the seed has its copy in the owner's sending list, as a request saved by the program gets.
        Assert.Equal(0, Query("SELECT * FROM Requests r WHERE r.ReqID <= @p0 AND NOT EXISTS (SELECT * FROM AllBooks a " &
                              "JOIN Descriptions d ON d.DescID = a.DescID WHERE d.BookID = r.BookID AND d.UserID = r.ToUser AND a.ToUser = r.FromUser)", 2).Rows.Count)
    End Sub

End Class
