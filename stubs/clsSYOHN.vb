' Stand-in for the maker's shared library clsSYOHN (not available outside the maker): members its callers use.

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mintSyohnTenpoLock As Integer
        Public mbln有効(121) As Boolean
        Public mudtSYOHN(0) As mclsSYOHN.Data
        Public Sub sub商品_Clear_All()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Function fnc商品_get() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncAuto_JAN_Get(intJAN_Head As Integer) As Long
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecTEIKA As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
            Public mintBUMON As Integer
            Public mintCOLONO As Integer
            Public mintITAK As Integer
            Public mintKISETU As Integer
            Public mintMAKER As Integer
            Public mintSIIRE As Integer
            Public mintSIRTAX As Integer
            Public mintSIZENO As Integer
            Public mintTANABAN As Integer
            Public mlngTANTO As Long
            Public mstrCOLOR As String
            Public mstrHINBAN As String
            Public mstrNM As String
            Public mstrSSIZE As String
        End Structure
    End Class

End Namespace
