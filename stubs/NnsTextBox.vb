' Stand-in for the maker's shared library NnsTextBox (not available outside the maker): members its callers use.

Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox
    End Class

End Namespace
