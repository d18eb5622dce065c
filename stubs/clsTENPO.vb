' Stand-in for the maker's shared library clsTENPO (not available outside the maker): members its callers use.

Namespace clsTENPO

    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer

        '---------------------------------------------------------------------
        '機能      : 店舗一覧をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '備考      : 列名は大文字小文字を区別せずに呼出側の列へ入る
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Dim cmd As OracleCommand = mcnnMate.CreateCommand()
            cmd.CommandText = "SELECT CD FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD"
            cmd.Parameters.Add(New OracleParameter With {.ParameterName = "KAISYA", .Value = mintKAISYA})
            Using rdr As OracleDataReader = cmd.ExecuteReader()
                dtb.Clear()
                dtb.Load(rdr, LoadOption.OverwriteChanges)
            End Using
            Return True
        End Function
    End Class

End Namespace
