''' <summary>
''' 配分CSV定義の変更画面。
''' </summary>
Public Class FrmH0291HO_変更
    Inherits System.Windows.Forms.Form

    Public mXml画面定義 As XmlData
    Public gblnRead_only As Boolean
    Public gblnSetFlag As Boolean
End Class
