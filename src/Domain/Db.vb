Namespace Cylaza.Mediware.CAS.Domain
    Friend Module Db
        ''' <summary>Runs a query on the CAS database; the values are its parameters @p0, @p1, ...</summary>
        Function Query(ByVal sSql As String, ByVal ParamArray oValues() As Object) As DataTable
            Dim dt As New DataTable
            Using cn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString), cmd As New NpgsqlCommand(sSql, cn)
                For i As Integer = 0 To oValues.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, oValues(i))
                Next
                Dim da As New NpgsqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        End Function
    End Module
End Namespace
