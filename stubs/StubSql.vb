' Shared by the stand-ins of the maker's libraries: parameterised queries on the connection the
' form hands them.
Friend Module StubSql

    ''' <summary>A command for strSQL on cnn; objParams are the :NAME parameters as name, value pairs.</summary>
    Friend Function fncSQL_Command(cnn As OracleConnection, strSQL As String, ParamArray objParams() As Object) As OracleCommand
        Dim cmd As OracleCommand = cnn.CreateCommand()
        cmd.CommandText = strSQL
        For intI As Integer = 0 To objParams.Length - 1 Step 2
            subSQL_Parameter(cmd, objParams(intI), objParams(intI + 1))
        Next
        Return cmd
    End Function

    ''' <summary>Adds the :strName parameter with objValue to cmd.</summary>
    Friend Sub subSQL_Parameter(cmd As OracleCommand, strName As String, objValue As Object)
        cmd.Parameters.Add(New OracleParameter With {.ParameterName = strName, .Value = objValue})
    End Sub

    ''' <summary>Loads the rows of strSQL into dtb, whose key columns the caller made.</summary>
    Friend Function fncSQL_Load(cnn As OracleConnection, strSQL As String, dtb As DataTable, ParamArray objParams() As Object) As Boolean
        Using rdr As OracleDataReader = fncSQL_Command(cnn, strSQL, objParams).ExecuteReader()
            dtb.Clear()
            dtb.Load(rdr, LoadOption.OverwriteChanges)
        End Using
        Return True
    End Function

End Module
