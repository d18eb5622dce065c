' Stand-in for the maker's shared library clsSYOHN_H (not available outside the maker): members its callers use.

Namespace clsSYOHN_H

    Public Class mclsSYOHN_H
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
    End Class

End Namespace
