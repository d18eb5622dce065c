' Stand-in for the maker's shared library clsSYSTM (not available outside the maker): members its callers use.

Namespace clsSYSTM

    Public Class mclsSYSTM
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mudtSYSTM(0) As mclsSYSTM.Data
        Public Sub subシステム_Clear_All()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Function fncシステム_get() As Boolean
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintHASU As Integer
            Public mintHADENGYO As Integer
        End Structure
    End Class

End Namespace
