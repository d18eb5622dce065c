' Stand-in for the maker's shared library clsTANTO (not available outside the maker): members its callers use.

Namespace clsTANTO

    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mintPassWord As Integer
        Public mstrTANTO_Name As String
        Public mintLevel As Integer
        Public Function fncTANTO_Check() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

End Namespace
