Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    Friend Module DataAccess
        ''' <summary>
        ''' Runs the query on the database of the LabDB connection string. The values are its parameters @p0, @p1, ...
        ''' </summary>
        Friend Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDB").ConnectionString),
                  cmd As New NpgsqlCommand(sql, con)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                Dim dt As New DataTable
                con.Open()
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Function
    End Module
End Namespace
