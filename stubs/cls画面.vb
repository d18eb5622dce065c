' Stand-in for the maker's shared library cls画面 (not available outside the maker): members its callers use.

Namespace cls画面

    Public Class mcls画面
        Public Property Pint画面解像度 As Integer
        Public Property PintStartPosition As Integer
        Public Property PintFrmWidth As Integer
        Public Property PintFrmHeight As Integer
        Public Property PintVewWidth As Integer
        Public Property PintVewHeight As Integer
        Public Property PdecZoom As Decimal

        '************************************************************************************************
        '* 画面解像度(0 = 1024x768, 1 = 1280x1024, 2 = 1920x1080)から印刷プレビュー画面の大きさを決める
        '************************************************************************************************
        Public Sub sub画面Check()
            Select Case Pint画面解像度
                Case 1
                    PintFrmWidth = 1280 : PintFrmHeight = 1024
                Case 2
                    PintFrmWidth = 1920 : PintFrmHeight = 1080
                Case Else
                    PintFrmWidth = 1024 : PintFrmHeight = 768
            End Select
            PintStartPosition = 1                       '左上に表示
            PintVewWidth = PintFrmWidth - 16            '枠の分
            PintVewHeight = PintFrmHeight - 38          '枠とタイトルの分
            PdecZoom = PintFrmWidth / 1024D
        End Sub
    End Class

End Namespace
