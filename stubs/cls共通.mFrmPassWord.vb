' Stand-in for the maker's shared password dialog (cls共通.mFrmPassWord, not available outside the maker).

Namespace cls共通

    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
    End Class

End Namespace
