Imports Npgsql

Friend Module modDB

    ''' <summary>Runs one query into dtb; values are bound in order to @p0, @p1, ….</summary>
    Friend Function fncSQL_Fill(ByVal cnn As NpgsqlConnection, ByVal dtb As DataTable, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As Integer
        Using cmd As New NpgsqlCommand(strSQL, cnn)
            For intI As Integer = 0 To objValues.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, objValues(intI))
            Next
            Using adp As New NpgsqlDataAdapter(cmd)
                Return adp.Fill(dtb)
            End Using
        End Using
    End Function

End Module
