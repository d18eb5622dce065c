' Stand-in for the maker's shared library clsSIIRE (not available outside the maker): members its callers use.

Namespace clsSIIRE

    Public Class mclsSIIRE
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        Public mudtSIIRE(0) As mclsSIIRE.Data
        Public Sub sub_Clear_All()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Function fnc仕入先_get() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function fncSQL_DataTable_Index_Get(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintCYOUAI As Integer
        End Structure
    End Class

End Namespace
