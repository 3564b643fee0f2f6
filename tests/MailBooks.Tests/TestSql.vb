Imports MailBooks
Imports MySqlConnector

''' <summary>
''' The tests' own reads and writes of the database, beside the program's: each opens a connection with the program's
''' connection string (m_Common.OpenDataBase's) and passes its values as parameters @p0, @p1... in their order.
''' </summary>
Friend Module TestSql

    Private Function Command(ByVal Conn As MySqlConnection, ByVal Sql As String, ByVal Values() As Object) As MySqlCommand
        Dim Cmd As New MySqlCommand(Sql, Conn)
        For i As Integer = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@p" & i, Values(i))
        Next
        Return Cmd
    End Function

    Private Function Connect() As MySqlConnection
        Dim Conn As New MySqlConnection(HiddenStrings.ConnStr1 & m_Common.SqlServer & HiddenStrings.ConnStr2 & m_Common.UncPath & HiddenStrings.ConnStr3 &
                                        m_Common.UserNameSys & HiddenStrings.ConnStr4 & m_Common.UserPassSys & HiddenStrings.ConnStr5)
        Conn.Open()
        Return Conn
    End Function

    ''' <summary>The rows Sql reads.</summary>
    Friend Function Query(ByVal Sql As String, ParamArray Values() As Object) As DataTable
        Dim T As New DataTable
        Using Conn As MySqlConnection = Connect(), Cmd As MySqlCommand = Command(Conn, Sql, Values), DA As New MySqlDataAdapter(Cmd)
            DA.Fill(T)
        End Using
        Return T
    End Function

    ''' <summary>Runs Sql; the number of rows it changed.</summary>
    Friend Function Exec(ByVal Sql As String, ParamArray Values() As Object) As Integer
        Using Conn As MySqlConnection = Connect(), Cmd As MySqlCommand = Command(Conn, Sql, Values)
            Return Cmd.ExecuteNonQuery()
        End Using
    End Function

End Module
