' Stand-in for the maker's shared library cls共通 (not available outside the maker): members its callers use.

Namespace cls共通

    Public Class mClsＪＡＮ管理
        Public mlngInJAN As Long

        '---------------------------------------------------------------------
        '機能      : ＪＡＮチェック
        '引数      : なし(mlngInJAN)
        '返り値    : True = 正しいＪＡＮ、False = 誤り
        '機能説明  : ＪＡＮ１３桁/８桁のチェックデジット(モジュラス10/ウェイト3・1)を検査する
        '備考      : 数値で渡るので先頭の0は落ちている。左を0で埋めても右から数えるウェイトは
        '            変わらないので、１３桁以下の値をそのまま検査する
        '---------------------------------------------------------------------
        Public Function fncＪＡＮ_Chk() As Boolean
            Dim lngBody As Long
            Dim intSum As Integer = 0
            Dim intWeight As Integer = 3

            If mlngInJAN < 0 OrElse mlngInJAN > 9999999999999L Then
                Return False
            End If
            lngBody = mlngInJAN \ 10
            Do While lngBody > 0
                intSum += CInt(lngBody Mod 10) * intWeight
                intWeight = 4 - intWeight
                lngBody \= 10
            Loop
            Return (10 - intSum Mod 10) Mod 10 = CInt(mlngInJAN Mod 10)
        End Function
    End Class

    Public Class mclsTAX
        Public mintInKeta As Integer
        Public mintInType As Integer
        Public mintTAX As Decimal
        Public mdecTAXInData As Decimal
        Public mdecTAXOutData As Decimal

        '---------------------------------------------------------------------
        '機能      : 内税計算(税抜 mdecTAXOutData → 税込 mdecTAXInData)
        '引数      : なし(mintTAX = 税率%、mintInType = 端数区分、mintInKeta = 小数桁数)
        '---------------------------------------------------------------------
        Public Sub subTAXIN()
            mdecTAXInData = fnc端数処理(mdecTAXOutData * (100 + mintTAX) / 100)
        End Sub

        '---------------------------------------------------------------------
        '機能      : 外税計算(税込 mdecTAXInData → 税抜 mdecTAXOutData)
        '引数      : なし(mintTAX = 税率%、mintInType = 端数区分、mintInKeta = 小数桁数)
        '---------------------------------------------------------------------
        Public Sub subTAXOut()
            mdecTAXOutData = fnc端数処理(mdecTAXInData * 100 / (100 + mintTAX))
        End Sub

        ' 端数処理(システムの端数区分: 0 = 切捨て、1 = 四捨五入、2 = 切上げ)を小数mintInKeta桁で行う
        Private Function fnc端数処理(decData As Decimal) As Decimal
            Dim decKeta As Decimal = CDec(10 ^ mintInKeta)
            Select Case mintInType
                Case 1
                    Return Math.Round(decData, mintInKeta, MidpointRounding.AwayFromZero)
                Case 2
                    Return Math.Sign(decData) * Math.Ceiling(Math.Abs(decData) * decKeta) / decKeta
                Case Else
                    Return Math.Truncate(decData * decKeta) / decKeta
            End Select
        End Function
    End Class

End Namespace
