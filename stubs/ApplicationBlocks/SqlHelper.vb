' Stand-in for the Data Access Application Block's SqlHelper, which no package registry serves.
' SQL Server cannot run on these machines: MariaDB stands in for it, reached through MySqlConnector.
' Each call opens a connection, runs one command and closes the connection.
Imports MySqlConnector

Public NotInheritable Class SqlHelper
    Private Sub New()
    End Sub

    Public Shared Function ExecuteScalar(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As Object
        Using cmd As MySqlCommand = Open(connectionString, commandType, commandText)
            Try
                Return cmd.ExecuteScalar()
            Finally
                cmd.Connection.Close()
            End Try
        End Using
    End Function

    Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As Integer
        Using cmd As MySqlCommand = Open(connectionString, commandType, commandText)
            Try
                Return cmd.ExecuteNonQuery()
            Finally
                cmd.Connection.Close()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The SQL Server connection string is handed on as it is, less Trusted_Connection, which
    ''' MySqlConnector does not take.
    ''' </summary>
    Private Shared Function Open(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As MySqlCommand
        Dim builder As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
        builder.Remove("Trusted_Connection")
        Dim conn As New MySqlConnection(builder.ConnectionString)
        conn.Open()
        Return New MySqlCommand(commandText, conn) With {.CommandType = commandType}
    End Function
End Class
