' Stand-in for the maker's shared library clsCommDB (not available outside the maker): members its callers use.

Namespace clsCommDB

    Public Class mclsCommDB
        Public mstrPATH As String
        Public mcnnMate As OracleConnection
        Public Xml初期設定 As mclsCommDB.XmlIni
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintPrintSEQ_999 As Integer
        Public gintSYS_TYPE As Integer
        Public mstrSYSTEM_DIR As String
        Public mstrMsg_1 As String
        Public mstrCSV_Write_Title As String
        Public mstrCSV_Write_Path As String
        Public mstrCSV_Write_Name As String
        Public mstrCSV_Write_Filter As String
        Public mstrCSV_Write_Filter_Chk As String
        Public mstrCSV_Write_File_Name As String
        Public mintCSV_Write_Status As Integer
        Public Function pfc共通開始() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function pfcDBOpen() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function pfcGetSysdate() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function pfcCSV_Write_Main() As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function pfcCSV_Write_Item(strPGMID As String, blnAppend As Boolean, strData As String) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Function FncGET_MSG(intFrom As Integer, intTo As Integer) As Boolean
            Throw New NotImplementedException("TODO")
        End Function
        Public Sub psbログ出力(strMsg As String)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub psbログ出力ERR(strPGMID As String, strSQL As String, Optional objEx As Object = Nothing)
            Throw New NotImplementedException("TODO")
        End Sub
        Public Sub psb共通終了()
            Throw New NotImplementedException("TODO")
        End Sub

        Public Structure XmlIni
            Public Xml会社 As Integer
            Public Xml店舗 As Integer
            Public Xml名称 As String
            Public Xml端末 As Integer
            Public Xml端末名称 As String
            Public Xml担当者 As Long
            Public Xml複数起動 As Integer
            Public Xmlオラクル As String
            Public XmlCSV_READ_PATH As String
            Public XmlCSV_READ_PATHLast As String
            Public XmlCSV_READ_Last As Integer
            Public XmlCSV_WRITE_PATH As String
            Public XmlCSV_WRITE_PATHLast As String
            Public XmlCSV_WRITE_Last As Integer
            Public XmlEXCEL_PATH As String
            Public XmlPDF_PATH As String
            Public XmlLOG_PATH As String
            Public XmlLOG As String
            Public Xml端末Level As Integer
            Public Xml担当Level As Integer
            Public XmlメンテMode As Integer
            Public Xml実行チェック As Boolean
            Public XmlSuperPassWord As Integer
            Public XmlPrintNo As Integer
            Public Xml検索 As Integer
            Public Xml処理店舗 As Integer
            Public Xmlプリンター As String
            Public Xml週開始曜日 As Integer
            Public Xml最終仕入Set As Integer
            Public Xml下代表示 As Integer
            Public XmlTotalPage As Integer
            Public Xml画面解像度 As Integer
        End Structure
    End Class

End Namespace
