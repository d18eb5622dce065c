' Stand-in for the maker's shared library cntHaedPanel (not available outside the maker): members its callers use.

Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl
        Public mcntHP_NAME As String()
        Public Sub mcntHP_Init()
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub mcntHP_Disp()
            Throw New NotImplementedException("TODO")
        End Sub
    End Class

End Namespace
