' Stand-in for the maker's shared library clsTAXMF (not available outside the maker): members its callers use.

Namespace clsTAXMF

    Public Class mclsTAXMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mintZDATE As Integer
        Public mdecRITU1 As Decimal
        Public mdecRITU2 As Decimal

        '---------------------------------------------------------------------
        '機能      : 消費税マスターチェック
        '引数      : なし(mintKAISYA,mintCDがキー)
        '返り値    : True = 登録あり(切替日,税率1,税率2をセット)、False = 未登録
        '---------------------------------------------------------------------
        Public Function fncTAXMF_Check() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(ZDATE, 0) AS ZDATE, NVL(RITU1, 0) AS RITU1, NVL(RITU2, 0) AS RITU2" &
                " FROM TAXMF WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mintKAISYA, "CD", mintCD).ExecuteReader()
                If Not rdr.Read() Then Return False
                mintZDATE = rdr("ZDATE")
                mdecRITU1 = rdr("RITU1")
                mdecRITU2 = rdr("RITU2")
            End Using
            Return True
        End Function
    End Class

End Namespace
