' Stand-in for the maker's shared library ClsLASTSIIRE (not available outside the maker): members its callers use.

Namespace ClsLASTSIIRE

    Public Class mclsLastSiire
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
    End Class

End Namespace
