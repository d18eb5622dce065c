' Stand-in for the maker's shared library clsCLASS (not available outside the maker): members its callers use.

Namespace clsCLASS

    Public Class mclsCLASS
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer

        '---------------------------------------------------------------------
        '機能      : クラス一覧をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT CD FROM CLASS WHERE KAISYA = :KAISYA ORDER BY CD", dtb, "KAISYA", mintKaisya)
        End Function
    End Class

End Namespace
