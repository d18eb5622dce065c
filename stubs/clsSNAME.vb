' Stand-in for the maker's shared library clsSNAME (not available outside the maker): members its callers use.

Namespace clsSNAME

    Public Class mclsSNAME
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mudtSNAME(0) As mclsSNAME.Data
        Public Function fncその他名_get() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure
    End Class

End Namespace
