' Test helper: the test database that tests/run.sh loads with stubs/db/pg.sh (H0291HO_PGPORT,
' default 5432; H0291HO_DB, default mate_test, so that the program's own database keeps its seed).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestDb
    Public ReadOnly Property ConnectionString As String
        Get
            Dim port = If(Environment.GetEnvironmentVariable("H0291HO_PGPORT"), "5432")
            Dim db = If(Environment.GetEnvironmentVariable("H0291HO_DB"), "mate_test")
            Return "User Id=mate;Password=mate;Data Source=127.0.0.1:" & port & "/" & db
        End Get
    End Property

    ''' <summary>Opens gobjCommDB.mcnnMate on the test database and empties the tables named.</summary>
    Public Function Open(ParamArray tables() As String) As Oracle.DataAccess.Client.OracleConnection
        If gobjCommDB.mcnnMate Is Nothing OrElse gobjCommDB.mcnnMate.State <> ConnectionState.Open Then
            gobjCommDB.mcnnMate = New Oracle.DataAccess.Client.OracleConnection With {.ConnectionString = ConnectionString}
            gobjCommDB.mcnnMate.Open()
        End If
        For Each table In tables
            Exec("DELETE FROM " & table)
        Next
        Return gobjCommDB.mcnnMate
    End Function

    ''' <summary>Runs one statement of test set-up or check and returns the first value it reads.</summary>
    Public Function Exec(strSQL As String) As Object
        Using cmd = gobjCommDB.mcnnMate.CreateCommand()
            cmd.CommandText = strSQL
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
