Namespace Cylaza.Mediware.CAS.SqlDataLayer

    ''' <summary>
    ''' Runs SQL against the database named by the "ConnectionString" connection string in web.config.
    ''' Values are passed as parameters @p0, @p1, ... in the order given.
    ''' </summary>
    Public Class DataAccess

        Private Shared Function GetConnection() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("ConnectionString").ConnectionString)
            conn.Open()
            Return conn
        End Function

        Private Shared Function NewCommand(ByVal conn As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using conn = GetConnection(), adapter As New NpgsqlDataAdapter(NewCommand(conn, sql, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>Runs the statement once for each set of values, all in one transaction.</summary>
        Public Shared Sub ExecuteInTransaction(ByVal sql As String, ByVal rows As IEnumerable(Of Object()))
            Using conn = GetConnection(), trans = conn.BeginTransaction()
                For Each values In rows
                    Using cmd = NewCommand(conn, sql, values)
                        cmd.Transaction = trans
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                trans.Commit()
            End Using
        End Sub

    End Class

    Public Class UserProfileDAL
    End Class

End Namespace
