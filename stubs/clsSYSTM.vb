' Stand-in for the maker's shared library clsSYSTM (not available outside the maker): members its callers use.

Namespace clsSYSTM

    Public Class mclsSYSTM
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mudtSYSTM(0) As mclsSYSTM.Data

        '---------------------------------------------------------------------
        '機能      : システムデータ初期化
        '---------------------------------------------------------------------
        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        '---------------------------------------------------------------------
        '機能      : システム取得
        '引数      : なし(mudtSYSTM(0)の会社がキー)
        '返り値    : True = 該当あり、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fncシステム_get() As Boolean
            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, "SELECT NVL(HASU, 0) AS HASU, NVL(HADENGYO, 0) AS HADENGYO FROM SYSTM WHERE KAISYA = :KAISYA", "KAISYA", mudtSYSTM(0).mintKAISYA).ExecuteReader()
                If Not rdr.Read() Then Return False
                mudtSYSTM(0).mintHASU = rdr("HASU")
                mudtSYSTM(0).mintHADENGYO = rdr("HADENGYO")
            End Using
            Return True
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintHASU As Integer
            Public mintHADENGYO As Integer
        End Structure
    End Class

End Namespace
