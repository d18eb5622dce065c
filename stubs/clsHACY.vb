' Stand-in for the maker's shared library clsHACY (not available outside the maker): members its callers use.

Namespace clsHACY

    Public Class ClsHACY
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        Public mintTNMTNO As Integer
        Public mudtM(0) As ClsHACY.Data_M
        Public mintM_udt_Max As Integer
        Public mudtKey As ClsHACY.Data_Key
        Public Function FncHACYU_Overwrite() As Boolean
            Throw New NotImplementedException("TODO")
        End Function

        Public Structure Data_M
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public decKOSU As Decimal
            Public decTAGKOSU As Decimal
            Public decTAGTEIKA As Decimal
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public intBUMON As Integer
            Public intCOLONO As Integer
            Public intGYO As Integer
            Public intHAHOU As Integer
            Public intHAKUBN As Integer
            Public intIRISUU As Integer
            Public intITAK As Integer
            Public intKISETU As Integer
            Public intLABELNO As Integer
            Public intLine As Integer
            Public intMAKER As Integer
            Public intNDATE As Integer
            Public intNDATE1 As Integer
            Public intSIZENO As Integer
            Public intTAG_Flag As Integer
            Public intTAXKUBN As Integer
            Public intTOKUBAI As Integer
            Public lngJAN As Long
            Public lngTANTO As Long
            Public strBumonNm As String
            Public strCOLONAME As String
            Public strHINBAN As String
            Public strHINKUBNNM As String
            Public strKISETUNM As String
            Public strMEMO1 As String
            Public strMEMO2 As String
            Public strNAME As String
            Public strSIZENAME As String
        End Structure

        Public Structure Data_Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer
            Public intTENPO As Integer
            Public intKUBN As Integer
            Public intSIIRE As Integer
            Public intDENP As Integer
        End Structure
    End Class

End Namespace
