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
        Public Sub sub画面Check()
            Throw New NotImplementedException("TODO")
        End Sub
    End Class

End Namespace
