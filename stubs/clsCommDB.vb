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

        '共通設定ファイル(プログラムフォルダ基準)
        Private Const mstr共通設定_File As String = "\INI\共通設定.xml"
        '設定ファイル・ログ・CSV は Shift_JIS
        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlIni))

        'メッセージ(FncGET_MSG)
        Private Shared ReadOnly mdicMSG As New Dictionary(Of Integer, String) From {
            {20, "ファイルの書出しでエラーが発生しました。"},
            {21, "ファイルの書出しを中止しました。"},
            {22, "ＰＤＦファイルの拡張子が正しくありません。(.PDF)"},
            {23, "ＣＳＶファイルの拡張子が正しくありません。(.CSV)"},
            {26, "ＣＳＶファイルの書出しを開始します。"},
            {27, "ＣＳＶファイルの書出しが終了しました。"},
            {28, "ＰＤＦファイルの書出しを開始します。"},
            {29, "ＰＤＦファイルを書出しました。"},
            {90, "定義ファイルの読込でエラーが発生しました。"}}

        '************************************************************************************************
        '* 共通開始: 共通設定ファイルを Xml初期設定 に読込み、システムフォルダを決める
        '************************************************************************************************
        Public Function pfc共通開始() As Boolean
            gintSYS_TYPE = 0                '0 = プログラムフォルダを使う
            mstrSYSTEM_DIR = mstrPATH
            Try
                Using sr As New StreamReader(mstrPATH & mstr共通設定_File, Shift_JIS)
                    Xml初期設定 = serializer.Deserialize(sr)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '************************************************************************************************
        '* DB接続: Xmlオラクル の接続文字列で mcnnMate を開く
        '************************************************************************************************
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate = New OracleConnection
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcDBOpen", "", ex)
                Return False
            End Try
        End Function

        '************************************************************************************************
        '* DBの日付・時刻(yyyyMMdd / HHmmss)
        '************************************************************************************************
        Public Function pfcGetSysdate() As Boolean
            Dim strSQL As String = "SELECT TO_CHAR(sysdate, 'YYYYMMDDHH24MISS') FROM DUAL"
            Try
                Dim strNow As String
                Using cmd = mcnnMate.CreateCommand()
                    cmd.CommandText = strSQL
                    strNow = cmd.ExecuteScalar()
                End Using
                mintSYSDATE = CInt(Left(strNow, 8))
                mintSYSDATE_Time = CInt(Mid(strNow, 9))
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcGetSysdate", strSQL, ex)
                Return False
            End Try
        End Function

        '************************************************************************************************
        '* 文書管理連番(シーケンス PRINTSEQ_999)
        '************************************************************************************************
        Public Function pfcGetRrinrSEQ_999() As Boolean
            Dim strSQL As String = "SELECT PRINTSEQ_999.NEXTVAL FROM DUAL"
            Try
                Using cmd = mcnnMate.CreateCommand()
                    cmd.CommandText = strSQL
                    mintPrintSEQ_999 = CInt(cmd.ExecuteScalar())
                End Using
                Return True
            Catch ex As Exception
                psbログ出力ERR("pfcGetRrinrSEQ_999", strSQL, ex)
                Return False
            End Try
        End Function

        '************************************************************************************************
        '* 書出しファイル選択: mintCSV_Write_Status 0 = 選択, 1 = 中止, 2 = 拡張子違い
        '************************************************************************************************
        Public Function pfcCSV_Write_Main() As Boolean
            mstrCSV_Write_File_Name = ""
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = fncFullPath(mstrCSV_Write_Path)
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                ElseIf String.Compare(Path.GetExtension(dlg.FileName), mstrCSV_Write_Filter_Chk, True) <> 0 Then
                    mintCSV_Write_Status = 2
                Else
                    mintCSV_Write_Status = 0
                    mstrCSV_Write_File_Name = dlg.FileName
                    mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
                End If
            End Using
            Return mintCSV_Write_Status = 0
        End Function

        '************************************************************************************************
        '* mstrCSV_Write_File_Name へ書出し(blnAppend = False)/1行追加(True)
        '************************************************************************************************
        Public Function pfcCSV_Write_Item(strPGMID As String, blnAppend As Boolean, strData As String) As Boolean
            Try
                Dim strFile As String = fncFullPath(mstrCSV_Write_File_Name)
                Directory.CreateDirectory(Path.GetDirectoryName(strFile))
                If blnAppend Then
                    File.AppendAllText(strFile, strData & vbCrLf, Shift_JIS)
                Else
                    File.WriteAllText(strFile, strData, Shift_JIS)
                End If
                Return True
            Catch ex As Exception
                psbログ出力ERR(strPGMID, mstrCSV_Write_File_Name, ex)
                Return False
            End Try
        End Function

        '************************************************************************************************
        '* メッセージ intFrom～intTo を mstrMsg_1 へ
        '************************************************************************************************
        Public Function FncGET_MSG(intFrom As Integer, intTo As Integer) As Boolean
            Dim lstMsg As New List(Of String)
            For intNo As Integer = intFrom To intTo
                If Not mdicMSG.ContainsKey(intNo) Then Return False
                lstMsg.Add(mdicMSG(intNo))
            Next
            mstrMsg_1 = String.Join(vbCrLf, lstMsg)
            Return True
        End Function

        '************************************************************************************************
        '* ログ出力: 設定のログフォルダのログファイルへ日時付きで1行追加(書けなくても処理は続ける)
        '************************************************************************************************
        Public Sub psbログ出力(strMsg As String)
            Try
                Dim strDir As String = fncFullPath(Xml初期設定.XmlLOG_PATH)
                Directory.CreateDirectory(strDir)
                File.AppendAllText(Path.Combine(strDir, Xml初期設定.XmlLOG), Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strMsg & vbCrLf, Shift_JIS)
            Catch ex As Exception
            End Try
        End Sub

        Public Sub psbログ出力ERR(strPGMID As String, strSQL As String, Optional objEx As Object = Nothing)
            Dim strMsg As String = strPGMID & ",ERR," & strSQL
            If objEx IsNot Nothing Then
                strMsg = strMsg & "," & CType(objEx, Exception).Message
            End If
            psbログ出力(strMsg)
        End Sub

        '************************************************************************************************
        '* 共通終了: Xml初期設定(担当者・最終パス等)を共通設定ファイルへ書戻す
        '************************************************************************************************
        Public Sub psb共通終了()
            Try
                Using sw As New StreamWriter(mstrPATH & mstr共通設定_File, False, Shift_JIS)
                    serializer.Serialize(sw, Xml初期設定)
                End Using
            Catch ex As Exception
                psbログ出力ERR("psb共通終了", mstrPATH & mstr共通設定_File, ex)
            End Try
        End Sub

        ''' <summary>プログラムフォルダ基準のパス(\ 区切りも可)をこの機械のフルパスにする。</summary>
        Private Function fncFullPath(strPath As String) As String
            Return Path.Combine(mstrPATH, strPath.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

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
