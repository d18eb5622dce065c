' Stand-in for the maker's shared library clsSIIRE (not available outside the maker): members its callers use.

Namespace clsSIIRE

    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mudtSIIRE(0) As mclsSIIRE.Data

        '---------------------------------------------------------------------
        '機能      : 仕入先データ初期化
        '---------------------------------------------------------------------
        Public Sub sub_Clear_All()
            ReDim mudtSIIRE(0)
        End Sub

        '---------------------------------------------------------------------
        '機能      : 仕入先取得
        '引数      : なし(mudtSIIRE(0)の会社,CDがキー)
        '返り値    : True = 該当あり、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fnc仕入先_get() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(CYOUAI, 0) AS CYOUAI FROM SIIRE WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mudtSIIRE(0).mintKAISYA, "CD", mudtSIIRE(0).mintCD).ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSIIRE(0).mintCYOUAI = rdr("CYOUAI")
            End Using
            Return True
        End Function

        '---------------------------------------------------------------------
        '機能      : 仕入先一覧をDataTableへ読込
        '引数      : dtb = 呼出側がキー列(CD)を作ったDataTable
        '返り値    : True = 正常
        '---------------------------------------------------------------------
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Return fncSQL_Load(mcnnMate, "SELECT CD FROM SIIRE WHERE KAISYA = :KAISYA ORDER BY CD", dtb, "KAISYA", mintKAISYA)
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintCYOUAI As Integer
        End Structure
    End Class

End Namespace
