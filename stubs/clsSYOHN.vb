' Stand-in for the maker's shared library clsSYOHN (not available outside the maker): members its callers use.

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mintSyohnTenpoLock As Integer
        Public mbln有効(121) As Boolean
        Public mudtSYOHN(0) As mclsSYOHN.Data

        ' 最後に自動払出したＪＡＮ(同じ取込内で同じコードを二度出さない)
        Private mlngAuto_JAN_Last As Long

        '---------------------------------------------------------------------
        '機能      : 商品データ初期化
        '---------------------------------------------------------------------
        Public Sub sub商品_Clear_All()
            ReDim mudtSYOHN(0)
        End Sub

        '---------------------------------------------------------------------
        '機能      : 商品取得
        '引数      : なし(mudtSYOHN(0)の会社,店舗,CDがキー)
        '返り値    : True = 該当あり(商品データをセット)、False = 該当なし
        '---------------------------------------------------------------------
        Public Function fnc商品_get() As Boolean
            Dim strSQL As String
            strSQL = ""
            strSQL = strSQL & " SELECT "
            strSQL = strSQL & "  NVL(DKIN   ,0)   AS DKIN "
            strSQL = strSQL & " ,NVL(DKINS  ,0)   AS DKINS "
            strSQL = strSQL & " ,NVL(TEIKA  ,0)   AS TEIKA "
            strSQL = strSQL & " ,NVL(UKIN   ,0)   AS UKIN "
            strSQL = strSQL & " ,NVL(UKINS  ,0)   AS UKINS "
            strSQL = strSQL & " ,NVL(BUMON  ,0)   AS BUMON "
            strSQL = strSQL & " ,NVL(COLONO ,0)   AS COLONO "
            strSQL = strSQL & " ,NVL(ITAK   ,0)   AS ITAK "
            strSQL = strSQL & " ,NVL(KISETU ,0)   AS KISETU "
            strSQL = strSQL & " ,NVL(MAKER  ,0)   AS MAKER "
            strSQL = strSQL & " ,NVL(SIIRE  ,0)   AS SIIRE "
            strSQL = strSQL & " ,NVL(SIRTAX ,0)   AS SIRTAX "
            strSQL = strSQL & " ,NVL(SIZENO ,0)   AS SIZENO "
            strSQL = strSQL & " ,NVL(TANABAN,0)   AS TANABAN "
            strSQL = strSQL & " ,NVL(TANTO  ,0)   AS TANTO "
            strSQL = strSQL & " ,NVL(COLOR  ,' ') AS COLOR "
            strSQL = strSQL & " ,NVL(HINBAN ,' ') AS HINBAN "
            strSQL = strSQL & " ,NVL(NM     ,' ') AS NM "
            strSQL = strSQL & " ,NVL(SSIZE  ,' ') AS SSIZE "
            strSQL = strSQL & " FROM SYOHN "
            strSQL = strSQL & " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD "

            Using rdr As OracleDataReader = fncSQL_Command(mcnnMate, strSQL, "KAISYA", mudtSYOHN(0).mintKAISYA, "TENPO", mudtSYOHN(0).mintTENPO, "CD", mudtSYOHN(0).mlngCD).ExecuteReader()
                If Not rdr.Read() Then Return False
                With mudtSYOHN(0)
                    .mdecDKIN = rdr("DKIN")
                    .mdecDKINS = rdr("DKINS")
                    .mdecTEIKA = rdr("TEIKA")
                    .mdecUKIN = rdr("UKIN")
                    .mdecUKINS = rdr("UKINS")
                    .mintBUMON = rdr("BUMON")
                    .mintCOLONO = rdr("COLONO")
                    .mintITAK = rdr("ITAK")
                    .mintKISETU = rdr("KISETU")
                    .mintMAKER = rdr("MAKER")
                    .mintSIIRE = rdr("SIIRE")
                    .mintSIRTAX = rdr("SIRTAX")
                    .mintSIZENO = rdr("SIZENO")
                    .mintTANABAN = rdr("TANABAN")
                    .mlngTANTO = rdr("TANTO")
                    .mstrCOLOR = rdr("COLOR")
                    .mstrHINBAN = rdr("HINBAN")
                    .mstrNM = rdr("NM")
                    .mstrSSIZE = rdr("SSIZE")
                End With
            End Using
            Return True
        End Function

        '---------------------------------------------------------------------
        '機能      : インストアＪＡＮ自動払出
        '引数      : intJAN_Head = ＪＡＮ先頭２桁
        '返り値    : 先頭２桁がintJAN_Headの１３桁ＪＡＮ(チェックデジット付)
        '機能説明  : 会社(mintKaisya)の商品マスターで同じ先頭の最大コードの次の番号
        '---------------------------------------------------------------------
        Public Function FncAuto_JAN_Get(intJAN_Head As Integer) As Long
            Dim lngFrom As Long = CLng(intJAN_Head) * 100000000000L
            Dim lngBody As Long

            Dim lngMax As Long = CLng(fncSQL_Command(mcnnMate, "SELECT NVL(MAX(CD), 0) AS CD FROM SYOHN WHERE KAISYA = :KAISYA AND CD BETWEEN :FROM_CD AND :TO_CD",
                "KAISYA", mintKaisya, "FROM_CD", lngFrom, "TO_CD", lngFrom + 99999999999L).ExecuteScalar())
            ' 取込の各行は登録前に払い出すので、前回払い出した番号より先へ進める
            If mlngAuto_JAN_Last \ 100000000000L = intJAN_Head AndAlso mlngAuto_JAN_Last > lngMax Then
                lngMax = mlngAuto_JAN_Last
            End If

            ' チェックデジットを除いた１２桁の次の番号
            If lngMax = 0 Then
                lngBody = lngFrom \ 10 + 1
            Else
                lngBody = lngMax \ 10 + 1
            End If
            mlngAuto_JAN_Last = lngBody * 10 + fncCheckDigit(lngBody)
            Return mlngAuto_JAN_Last
        End Function

        ' １２桁のチェックデジット(モジュラス10/ウェイト3・1、右から3,1,3…)
        Private Function fncCheckDigit(lngBody As Long) As Integer
            Dim intSum As Integer = 0
            Dim intWeight As Integer = 3
            Do While lngBody > 0
                intSum += CInt(lngBody Mod 10) * intWeight
                intWeight = 4 - intWeight
                lngBody \= 10
            Loop
            Return (10 - intSum Mod 10) Mod 10
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecTEIKA As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
            Public mintBUMON As Integer
            Public mintCOLONO As Integer
            Public mintITAK As Integer
            Public mintKISETU As Integer
            Public mintMAKER As Integer
            Public mintSIIRE As Integer
            Public mintSIRTAX As Integer
            Public mintSIZENO As Integer
            Public mintTANABAN As Integer
            Public mlngTANTO As Long
            Public mstrCOLOR As String
            Public mstrHINBAN As String
            Public mstrNM As String
            Public mstrSSIZE As String
        End Structure
    End Class

End Namespace
