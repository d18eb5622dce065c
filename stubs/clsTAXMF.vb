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
        Public Function fncTAXMF_Check() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

End Namespace
