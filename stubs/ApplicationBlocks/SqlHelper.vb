' Stand-in for the Data Access Application Block's SqlHelper, which no package registry serves.
' SQL Server cannot run on these machines: MariaDB stands in for it, reached through MySqlConnector.
' Each call opens a connection, runs one command and closes the connection.
Imports MySqlConnector

Public NotInheritable Class SqlHelper
    Private Sub New()
    End Sub

    Public Shared Function ExecuteScalar(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As Object
        Return Execute(connectionString, commandType, commandText, Function(cmd) cmd.ExecuteScalar())
    End Function

    Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As Integer
        Return Execute(connectionString, commandType, commandText, Function(cmd) cmd.ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' The SQL Server connection string is handed on as it is, less Trusted_Connection, which
    ''' MySqlConnector does not take.
    ''' </summary>
    Private Shared Function Execute(Of T)(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String, ByVal run As Func(Of MySqlCommand, T)) As T
        Dim builder As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
        builder.Remove("Trusted_Connection")
        Using conn As New MySqlConnection(builder.ConnectionString), cmd As New MySqlCommand(commandText, conn) With {.CommandType = commandType}
            conn.Open()
            Return run(cmd)
        End Using
    End Function
End Class
