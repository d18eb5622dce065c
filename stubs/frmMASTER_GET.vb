' Stand-in for the maker's shared library frmMASTER_GET (not available outside the maker): members its callers use.

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form
        Public mobjCmn As mclsCommDB
        Public mcnnMate As OracleConnection
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
    End Class

End Namespace
