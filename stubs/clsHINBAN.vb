' Stand-in for the maker's shared library clsHINBAN (not available outside the maker): members its callers use.

Namespace clsHINBAN

    Public Class mclsHINBAN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer

        '---------------------------------------------------------------------
        '機能      : 品番一覧(MAKER,HINBAN)をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(MAKER,HINBAN)を作ったDataTable
        '返り値    : True = 正常
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT MAKER, HINBAN FROM HINBAN WHERE KAISYA = :KAISYA ORDER BY MAKER, HINBAN", dtb, "KAISYA", mintKAISYA)
        End Function
    End Class

End Namespace
