Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    'Runs the data classes' SQL on the PostgreSQL database that the EMR connection string names; values go as parameters @p0, @p1, ...
    Friend Module Db
        Private ReadOnly Property ConnectionString As String
            Get
                Return ConfigurationManager.ConnectionStrings("EMR").ConnectionString
            End Get
        End Property

        Private Function NewCommand(ByVal sql As String, ByVal values As IList(Of Object), ByVal connection As NpgsqlConnection) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Count - 1
                command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return command
        End Function

        Friend Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable
            Using connection As New NpgsqlConnection(ConnectionString), adapter As New NpgsqlDataAdapter(NewCommand(sql, values, connection))
                adapter.Fill(table)
            End Using
            Return table
        End Function

        'Runs each statement (its SQL, then its values) in one transaction: True, or the message of the failure.
        Friend Function Execute(ByVal statements As List(Of Object())) As Object
            Try
                Using connection As New NpgsqlConnection(ConnectionString)
                    connection.Open()
                    Using transaction As NpgsqlTransaction = connection.BeginTransaction()
                        For Each statement As Object() In statements
                            NewCommand(statement(0), statement.Skip(1).ToList(), connection).ExecuteNonQuery()
                        Next
                        transaction.Commit()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Module
End Namespace
