' Stand-in for the maker's shared library clsTANTO (not available outside the maker): members its callers use.

Namespace clsTANTO

    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mintPassWord As Integer
        Public mstrTANTO_Name As String
        Public mintLevel As Integer

        '---------------------------------------------------------------------
        '機能      : 担当者チェック
        '引数      : なし(mintKAISYA,mlngCDがキー)
        '返り値    : True = 登録あり(名称,パスワード,レベルをセット)、False = 未登録
        '---------------------------------------------------------------------
        Public Function fncTANTO_Check() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(NM, ' ') AS NM, NVL(PASSWORD, 0) AS PASSWORD, NVL(LEVEL, 0) AS LEVEL" &
                " FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mintKAISYA, "CD", mlngCD).ExecuteReader()
                If Not rdr.Read() Then Return False
                mstrTANTO_Name = rdr("NM")
                mintPassWord = rdr("PASSWORD")
                mintLevel = rdr("LEVEL")
            End Using
            Return True
        End Function

        '---------------------------------------------------------------------
        '機能      : 担当者一覧をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT CD FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD", dtb, "KAISYA", mintKAISYA)
        End Function
    End Class

End Namespace
