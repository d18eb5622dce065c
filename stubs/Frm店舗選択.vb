' Stand-in for the maker's shared library Frm店舗選択 (not available outside the maker): members its callers use.

Namespace Frm店舗選択

    Public Class mFrm店舗選択
        Public mcnnMate As OracleConnection
        Public gobjcommDB As mclsCommDB
    End Class

End Namespace
