' Stand-in for the maker's shared library clsSNAME (not available outside the maker): members its callers use.

Namespace clsSNAME

    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mudtSNAME(0) As mclsSNAME.Data

        '---------------------------------------------------------------------
        '機能      : その他名取得
        '引数      : なし(mudtSNAME(0)の会社,MAIN,SUBがキー)
        '返り値    : True = 該当あり、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fncその他名_get() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(VALUE1, 0) AS VALUE1, NVL(VALUE2, 0) AS VALUE2 FROM SNAME" &
                " WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", "KAISYA", mudtSNAME(0).mintKAISYA, "MAIN", mudtSNAME(0).mintMAIN, "SUB", mudtSNAME(0).mlngSUB).ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSNAME(0).mdecVALUE1 = rdr("VALUE1")
                mudtSNAME(0).mdecVALUE2 = rdr("VALUE2")
            End Using
            Return True
        End Function

        '---------------------------------------------------------------------
        '機能      : その他名一覧(MAIN,SUB,NM)をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(Main,Sub)を作ったDataTable
        '返り値    : True = 正常
        '備考      : NMは名称表示(GetNM_MySname,GetSNameNm)が読む
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT MAIN, SUB, NVL(NM, ' ') AS NM FROM SNAME WHERE KAISYA = :KAISYA ORDER BY MAIN, SUB", dtb, "KAISYA", mintKaisya)
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure
    End Class

End Namespace
