' Stand-in for the maker's shared library clsTENPO (not available outside the maker): members its callers use.

Namespace clsTENPO

    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

End Namespace
