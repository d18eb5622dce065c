' Stand-in for the maker's shared library clsMAKER (not available outside the maker): members its callers use.

Namespace clsMAKER

    Public Class mclsMAKER
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

End Namespace
