Namespace Passwordstate

    ' Runs SQL against the PostgreSQL database that web.config's connection string names.
    ' The values go in as parameters, given as name, value, name, value...
    Friend Module Database

        Private Function CreateCommand(ByVal connection As NpgsqlConnection, ByVal sql As String, ByVal parameters() As Object) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To parameters.Length - 1 Step 2
                command.Parameters.AddWithValue(CStr(parameters(i)), If(parameters(i + 1), DBNull.Value))
            Next
            Return command
        End Function

        Private Function Connect() As NpgsqlConnection
            ' Each call opens its own connection from the PasswordsDB connection string, so no two
            ' calls share a transaction.
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("PasswordsDB").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Function Query(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
            Dim dt As New DataTable
            ' The reader and connection are closed at End Using, so dt.Load must read every row
            ' first; the filled table outlives them.
            Using connection As NpgsqlConnection = Connect(), reader As NpgsqlDataReader = CreateCommand(connection, sql, parameters).ExecuteReader()
                dt.Load(reader)
            End Using
            Return dt
        End Function

        Function Scalar(ByVal sql As String, ByVal ParamArray parameters() As Object) As Object
            Using connection As NpgsqlConnection = Connect()
                Return CreateCommand(connection, sql, parameters).ExecuteScalar()
            End Using
        End Function

        Sub Execute(ByVal sql As String, ByVal ParamArray parameters() As Object)
            Using connection As NpgsqlConnection = Connect()
                CreateCommand(connection, sql, parameters).ExecuteNonQuery()
            End Using
        End Sub

    End Module

End Namespace
