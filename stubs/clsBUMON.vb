' Stand-in for the maker's shared library clsBUMON (not available outside the maker): members its callers use.

Namespace clsBUMON

    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mudtBUMON(0) As mclsBUMON.Data

        '---------------------------------------------------------------------
        '機能      : 部門データ初期化
        '---------------------------------------------------------------------
        Public Sub sub部門_Clear_All()
            ReDim mudtBUMON(0)
        End Sub

        '---------------------------------------------------------------------
        '機能      : 部門取得
        '引数      : なし(mudtBUMON(0)の会社,CDがキー)
        '返り値    : True = 該当あり、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fnc部門_get() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(TAXNO, 0) AS TAXNO, NVL(SIRTAX, 0) AS SIRTAX FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mudtBUMON(0).mintKAISYA, "CD", mudtBUMON(0).mintCD).ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtBUMON(0).mintTAXNO = rdr("TAXNO")
                mudtBUMON(0).mintSIRTAX = rdr("SIRTAX")
            End Using
            Return True
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintTAXNO As Integer
            Public mintSIRTAX As Integer
        End Structure
    End Class

End Namespace
