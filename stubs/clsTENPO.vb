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
            Return fncSQL_Load(mcnnMate, "SELECT CD FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD", dtb, "KAISYA", mintKAISYA)
        End Function
    End Class

End Namespace
