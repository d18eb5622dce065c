' Stand-in for the maker's shared library clsSYOHNPR (not available outside the maker): members its callers use.

Namespace clsSYOHNPR

    Public Class mclsSYOHNPR
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
    End Class

End Namespace
