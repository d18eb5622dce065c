Namespace H0291MT
    ''' <summary>
    ''' 発注CSV定義の変更画面。
    ''' </summary>
    Public Class FrmH0291MT_変更
        Inherits System.Windows.Forms.Form

        Public mXml画面定義 As mFrmH0291MT.XmlData
        Public gblnRead_only As Boolean
        Public gblnSetFlag As Boolean
    End Class
End Namespace
