Namespace H1280MTA
    ''' <summary>
    ''' 商品CSV定義の変更画面。
    ''' </summary>
    Public Class FrmH1280MTA_変更
        Inherits System.Windows.Forms.Form

        Public hXml画面定義 As mFrmH1280MTA.XmlData
        Public gblnRead_only As Boolean
        Public gblnSetFlag As Boolean
    End Class
End Namespace
