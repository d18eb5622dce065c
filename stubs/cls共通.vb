' Stand-in for the maker's shared library cls共通 (not available outside the maker): members its callers use.

Namespace cls共通

    Public Class mClsＪＡＮ管理
        Public mlngInJAN As Long
        Public Function fncＪＡＮ_Chk() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

    Public Class mclsTAX
        Public mintInKeta As Integer
        Public mintInType As Integer
        Public mintTAX As Decimal
        Public mdecTAXInData As Decimal
        Public mdecTAXOutData As Decimal
        Public Sub subTAXIN()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub subTAXOut()
            Throw New NotImplementedException("TODO")
        End Sub
    End Class

End Namespace
