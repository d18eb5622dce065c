' Stand-in for the maker's shared library cntFkeyPanel (not available outside the maker): members its callers use.

Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl
        Public Event cntFkey_Mouse(e As Boolean, intI As Integer)
        Public Event cntFkey_Down(intI As Integer)
        Public mcntFPintF_FUNC As Boolean()
        Public mcntFPstrL_NAME As String()
        Public mcntFPstrB_NAME As String()
        Public mcntFPcolBColor As Color()
        Public mcntFPcolFColor As Color()
        Public mcntFPintPbar As Integer()
        Public mcntFPstrMsg As String
        Public Sub mcntFP_Init()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub cntsubFP_Disp(intMode As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub cntFkey_Down_Chk(intKey As Integer)
            Throw New NotImplementedException("TODO")
        End Sub
    End Class

End Namespace
