' Stand-in for the maker's shared library clsSYOHN配列 (not available outside the maker): members its callers use.

Namespace clsSYOHN配列

    Public Class mclsSYOHN配列
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mtrnOracle As OracleTransaction
        Public gintKAISYA As Integer
        Public gintTENPO As Integer
        Public gintTNMTNO As Integer
        Public gintMax As Integer
        Public mintPR_MODE As Integer
        Public mintPR_TNMTNO As Integer
        Public mlngPR_TANTO As Long
        Public mstrPR_PGMID As String
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer
        Public mbln有効(121) As Boolean
        Public mintKAISYA As Integer()
        Public mintTENPO As Integer()
        Public mintTNMTNO As Integer()
        Public mintTTENPO As Integer()
        Public mintTBUMON As Integer()
        Public mlngTJAN As Long()
        Public mintTYOU As Integer()
        Public mintTANA As Integer()
        Public mlngCD As Long()
        Public mlngSCD As Long()
        Public mstrNM As String()
        Public mstrKANA As String()
        Public mstrKIKAKU As String()
        Public mintBUMON As Integer()
        Public mintMAKER As Integer()
        Public mintCLASS As Integer()
        Public mintREPOT As Integer()
        Public mstrHINBAN As String()
        Public mstrCOLOR As String()
        Public mstrSSIZE As String()
        Public mintURITAX As Integer()
        Public mintSIRTAX As Integer()
        Public mintITAK As Integer()
        Public mintSETKUB As Integer()
        Public mintNKUBN1 As Integer()
        Public mintNKUBN2 As Integer()
        Public mintPBAISU As Integer()
        Public mintMIX As Integer()
        Public mintTANABAN As Integer()
        Public mlngTANTO As Long()
        Public mintSYUKYU As Integer()
        Public mdecDOSUU As Decimal()
        Public mdecYOURYOU As Decimal()
        Public mdecIRISUU As Decimal()
        Public mintTANI As Integer()
        Public mdecTEIKA As Decimal()
        Public mdecIDKIN As Decimal()
        Public mintSIIRE As Integer()
        Public mdecUKINS As Decimal()
        Public mdecUKIN As Decimal()
        Public mdecDKINS As Decimal()
        Public mdecDKIN As Decimal()
        Public mdecTUKINS As Decimal()
        Public mdecTUKIN As Decimal()
        Public mdecTDKINS As Decimal()
        Public mdecTDKIN As Decimal()
        Public mintSIIRE1 As Integer()
        Public mdecUKINS1 As Decimal()
        Public mdecUKIN1 As Decimal()
        Public mdecDKINS1 As Decimal()
        Public mdecDKIN1 As Decimal()
        Public mintSIIRE2 As Integer()
        Public mdecUKINS2 As Decimal()
        Public mdecUKIN2 As Decimal()
        Public mdecDKINS2 As Decimal()
        Public mdecDKIN2 As Decimal()
        Public mdecKUKIN1 As Decimal()
        Public mdecKUKIN2 As Decimal()
        Public mdecKUKIN3 As Decimal()
        Public mintUDATE As Integer()
        Public mintSSDATE As Integer()
        Public mintESDATE As Integer()
        Public mintCOLONO As Integer()
        Public mintSIZENO As Integer()
        Public mintKISETU As Integer()
        Public mintGENKA As Integer()
        Public mintPRES As Integer()
        Public mintKIKAKCD1 As Integer()
        Public mintKIKAKCD2 As Integer()
        Public mintKIKAKCD3 As Integer()
        Public mintKIKAKCD4 As Integer()
        Public mintKIKAKCD5 As Integer()
        Public mintKIKAKCD6 As Integer()
        Public mintHINKUBN1 As Integer()
        Public mintHINKUBN2 As Integer()
        Public mdecZKOSU As Decimal()
        Public mdecZDKEI As Decimal()
        Public mdecZUKEI As Decimal()
        Public mstrOPEN1 As String()
        Public mintKINKYU As Integer()
        Public mintKDATE As Integer()
        Public mdecHUkin1 As Decimal()
        Public mdecHUkin1S As Decimal()
        Public mdecHUkin2 As Decimal()
        Public mdecHUkin2S As Decimal()
        Public mdecHUkin3 As Decimal()
        Public mdecHUkin3S As Decimal()
        Public mdecHUkin4 As Decimal()
        Public mdecHUkin4S As Decimal()
        Public mdecHUkin5 As Decimal()
        Public mdecHUkin5S As Decimal()
        Public mdecHUkin6 As Decimal()
        Public mdecHUkin6S As Decimal()
        Public mdecHUkin7 As Decimal()
        Public mdecHUkin7S As Decimal()
        Public mdecHUkin8 As Decimal()
        Public mdecHUkin8S As Decimal()
        Public mdecHUkin9 As Decimal()
        Public mdecHUkin9S As Decimal()
        Public mdecHUkin10 As Decimal()
        Public mdecHUkin10S As Decimal()
        Public mintHTDATE As Integer()
        Public mintSMDATE As Integer()
        Public mstrMEMO As String()
        Public mintNBRitu As Integer()
        Public mintHMINSUU As Integer()
        Public mintHMAXSUU As Integer()
        Public mstrGAZOU As String()
        Public mintHINBAN_N As Integer()
        Public mintCOLOR_N As Integer()
        Public mintHKOSU As Integer()
        Public mintHCDATE As Integer()
        Public mintBHDATE As Integer()
        Public mintMenKubn As Integer()
        Public mintFPOINT As Integer()
        Public mintSETDATE As Integer()
        Public mintHENDATE As Integer()
        Public mintDELDATE As Integer()
        Public mintKOSDATE As Integer()
        Public mintKOSTIME As Integer()
        Public mstrPGMID As String()
        Public mintDATE As Integer()
        Public mintHKUBN As Integer()
        Public mintHATEN As Integer()
        Public mdecHALOT As Decimal()
        Public mdecTZAIKO As Decimal()
        Public mintZHADATE As Integer()
        Public mintHATDATE As Integer()
        Public Sub SubSyohn配列_Clear()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ReDim(intMax As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ClearHinban()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ReDimHinban(intMax As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ClearLastSiire()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ReDimLastSiire(intMax As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_ClearSyohnH()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub SubSyohn配列_RedimSyohnH(intMax As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Function FncTanakan_Delete() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncTanakan_Insert配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohn_Select_F1280MTA(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohnH_Select_F1280MTA(ByRef dtb As DataTable) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohn_InSert配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohn_UpDate配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSSyohn_Delete配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSSyohn_InsertSelect配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSSyohn_InsertSelect配列_Ten0() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohnPR_InsertSelect配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncHinban_Insert配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohnH_Insert配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncSyohnH_Update配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncLastSiire_Delete配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncLasrSiire_Insert配列() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
    End Class

End Namespace
