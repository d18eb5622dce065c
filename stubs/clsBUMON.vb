' Stand-in for the maker's shared library clsBUMON (not available outside the maker): members its callers use.

Namespace clsBUMON

    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mudtBUMON(0) As mclsBUMON.Data
        Public Sub sub部門_Clear_All()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Function fnc部門_get() As Boolean
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintTAXNO As Integer
            Public mintSIRTAX As Integer
        End Structure
    End Class

End Namespace
