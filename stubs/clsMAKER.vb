' Stand-in for the maker's shared library clsMAKER (not available outside the maker): members its callers use.

Namespace clsMAKER

    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer

        '---------------------------------------------------------------------
        '機能      : メーカー一覧(CD,NM)をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '備考      : NMは名称表示(GetNM_MyTable)が読む
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT CD, NVL(NM, ' ') AS NM FROM MAKER WHERE KAISYA = :KAISYA ORDER BY CD", dtb, "KAISYA", mintKaisya)
        End Function
    End Class

End Namespace
