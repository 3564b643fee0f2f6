' Stands in for System.Data.SqlClient, SQL Server's ADO.NET provider (not served here): only the classes and
' members MailBooks calls, each handing its work on to MySqlConnector (NuGet) against the MariaDB server that
' stubs/start-servers.sh starts with --sql-mode=MSSQL (square-bracket names) and --lower-case-table-names=1.
' SQL text is passed on as it is, except for what MariaDB cannot take even in MSSQL mode:
'   - a batch that is only a procedure name and its arguments ("DT_UserData 5"), which SQL Server runs as that
'     procedure, becomes "CALL DT_UserData(5)";
'   - GETDATE() needs nothing here: it is a stored function in the schema (001_MailBooks/src/Data/01_schema.sql).
' Not translated (the code uses none of them): TOP n, + as string concatenation, ISNULL(a, b), EXEC.
Imports MySqlConnector

Namespace Global.System.Data.SqlClient

    Public NotInheritable Class SqlConnection
        Implements IDisposable

        Friend ReadOnly Inner As MySqlConnection

        Public Sub New(ByVal connectionString As String)
            Inner = New MySqlConnection(connectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function BeginTransaction() As SqlTransaction
            Return New SqlTransaction(Inner.BeginTransaction())
        End Function

        Public Shared Sub ClearAllPools()
            MySqlConnection.ClearAllPools()
        End Sub

        Public Shared Sub ClearPool(ByVal connection As SqlConnection)
            MySqlConnection.ClearPool(connection.Inner)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class SqlTransaction
        Implements IDisposable

        Friend ReadOnly Inner As MySqlTransaction

        Friend Sub New(ByVal transaction As MySqlTransaction)
            Inner = transaction
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class SqlCommand
        Implements IDisposable

        Friend ReadOnly Inner As MySqlCommand
        Private m_Transaction As SqlTransaction

        Public Sub New(ByVal cmdText As String, ByVal connection As SqlConnection)
            Inner = New MySqlCommand(SqlBatch.ForMariaDB(cmdText), If(connection Is Nothing, Nothing, connection.Inner))
        End Sub

        Friend Sub New(ByVal command As MySqlCommand)
            Inner = command
        End Sub

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = SqlBatch.ForMariaDB(value)
            End Set
        End Property

        Public Property Transaction As SqlTransaction
            Get
                Return m_Transaction
            End Get
            Set(ByVal value As SqlTransaction)
                m_Transaction = value
                Inner.Transaction = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public ReadOnly Property Parameters As MySqlParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class SqlDataAdapter
        Implements IDisposable

        Friend ReadOnly Inner As MySqlDataAdapter
        Private ReadOnly m_SelectCommand As SqlCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As SqlConnection)
            m_SelectCommand = New SqlCommand(selectCommandText, selectConnection)
            Inner = New MySqlDataAdapter(m_SelectCommand.Inner)
        End Sub

        Public ReadOnly Property SelectCommand As SqlCommand
            Get
                Return m_SelectCommand
            End Get
        End Property

        Public Property ContinueUpdateOnError As Boolean
            Get
                Return Inner.ContinueUpdateOnError
            End Get
            Set(ByVal value As Boolean)
                Inner.ContinueUpdateOnError = value
            End Set
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return Inner.Fill(dataTable)
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Inner.Fill(dataSet, srcTable)
        End Function

        Public Function Update(ByVal dataTable As DataTable) As Integer
            Return Inner.Update(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public NotInheritable Class SqlCommandBuilder
        Implements IDisposable

        Friend ReadOnly Inner As MySqlCommandBuilder

        Public Sub New(ByVal adapter As SqlDataAdapter)
            Inner = New MySqlCommandBuilder(adapter.Inner)
        End Sub

        Public Property ConflictOption As ConflictOption
            Get
                Return Inner.ConflictOption
            End Get
            Set(ByVal value As ConflictOption)
                Inner.ConflictOption = value
            End Set
        End Property

        Public Function GetDeleteCommand() As SqlCommand
            Return New SqlCommand(Inner.GetDeleteCommand())
        End Function

        Public Function GetUpdateCommand() As SqlCommand
            Return New SqlCommand(Inner.GetUpdateCommand())
        End Function

        Public Function GetInsertCommand() As SqlCommand
            Return New SqlCommand(Inner.GetInsertCommand())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    ''' <summary>Turns the SQL Server batch forms MariaDB cannot run into MariaDB's.</summary>
    Friend NotInheritable Class SqlBatch
        Private Const Literal As String = "(?:-?\d+(?:\.\d+)?|'(?:[^']|'')*')"
        ' A procedure name alone, or followed by its arguments: "DT_UserData 5".
        Private Shared ReadOnly ProcCall As New Text.RegularExpressions.Regex(
            "^\s*(?<name>\[?[A-Za-z_][A-Za-z0-9_]*\]?)(?:\s+(?<args>" & Literal & "(?:\s*,\s*" & Literal & ")*))?\s*;?\s*$")
        ' Statements that may also stand alone or with a literal after them.
        Private Shared ReadOnly Keywords() As String = {"SELECT", "CALL", "DO", "BEGIN", "COMMIT", "ROLLBACK", "SHOW", "SET", "USE", "HELP"}

        Friend Shared Function ForMariaDB(ByVal text As String) As String
            If text Is Nothing Then Return text
            Dim m As Text.RegularExpressions.Match = ProcCall.Match(text)
            If Not m.Success OrElse Array.IndexOf(Keywords, m.Groups("name").Value.ToUpperInvariant()) >= 0 Then Return text
            Return "CALL " & m.Groups("name").Value & "(" & m.Groups("args").Value & ")"
        End Function
    End Class

End Namespace
