' Reads a product CSV line by line into the gudtSYOHN array, checks each mapped column against the
' per-item settings in gudt項目Data, and keeps global OK/NG counters. FncCSV読込処理 drives the loop and
' raises progress and footer events. Each line goes to FncCSV_Data_処理, which splits it, runs
' FncCSV_Data_Check_Main on each configured column, then runs a store/code duplicate check against
' earlier lines. CSV書出 must run after loading, because it builds its rows from the error records
' left in gudtSYOHN. sub確認 and sub変更 open the FrmH1280MTA_変更 dialog, read-only or editable, over
' the screen definition held in mXml画面定義.
Imports System.IO
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

Namespace H1280MTA
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no container components, so the check
        ' avoids a NullReferenceException before the base Dispose runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mFrmH1280MTA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMemo1)
        Me.KeyPreview = True
        Me.Name = "mFrmH1280MTA"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H1280MTA商品CSV取込"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblMemo1 As System.Windows.Forms.Label

#End Region

    Public Event ProgressInitialize As ProgressInitializeEventHandler
    Public Event ProgressChanged As ProgressChangedEventHandler
    Public Event FooterMessageChanged As FooterMessageChangedEventHandler

    Public mcnnMate As New OracleConnection
    Public mtrnOracle As OracleTransaction
    Public mcmdMate As New OracleCommand
    Public mdrdMate As OracleDataReader

    Public mXml画面定義 As XmlData = Nothing
    Public mstr画面定義_File As String = "\INI\H0291HO_商品CSV取込.xml"
    Public mstrXml画面定義_File As String
    ''' <summary>
    ''' FncByte_check creates its own Shift_JIS encoding and does not read this field.
    ''' </summary>
    Public Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public serializer As New XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' Opens the change dialog modally in read-only mode. Nothing is copied into it first, so it
    ''' shows only its own state, and it is disposed once closed.
    ''' </summary>
    Public Sub sub確認()
        Dim Frm As New FrmH1280MTA_変更

        Frm.gblnRead_only = True

        Frm.ShowDialog()
        Frm.Dispose()

    End Sub
    ''' <summary>
    ''' mXml画面定義 defaults to Nothing, so it must be assigned before this is called, or the first
    ''' copy below throws. The return value is whatever the dialog left in gblnSetFlag when it
    ''' closed.
    ''' </summary>
    Public Function sub変更() As Boolean
        Dim Frm As New FrmH1280MTA_変更

        ' The copy is done one member at a time. A member added to XmlData needs its own line
        ' here, or the dialog will not receive its value.
        Frm.mXml画面定義.Xml名称 = mXml画面定義.Xml名称
        Frm.mXml画面定義.Xmlタイトル = mXml画面定義.Xmlタイトル
        Frm.mXml画面定義.Xml種別 = mXml画面定義.Xml種別
        Frm.mXml画面定義.Xmlヘダー = mXml画面定義.Xmlヘダー
        Frm.mXml画面定義.Xml店舗 = mXml画面定義.Xml店舗
        Frm.mXml画面定義.Xml商品 = mXml画面定義.Xml商品
        Frm.mXml画面定義.Xmlサブ = mXml画面定義.Xmlサブ
        Frm.mXml画面定義.Xml漢字 = mXml画面定義.Xml漢字
        Frm.mXml画面定義.Xmlカナ = mXml画面定義.Xmlカナ
        Frm.mXml画面定義.Xml規格 = mXml画面定義.Xml規格
        Frm.mXml画面定義.Xml部門 = mXml画面定義.Xml部門
        Frm.mXml画面定義.Xmlメーカー = mXml画面定義.Xmlメーカー
        Frm.mXml画面定義.Xmlクラス = mXml画面定義.Xmlクラス
        Frm.mXml画面定義.Xmlレポ = mXml画面定義.Xmlレポ
        Frm.mXml画面定義.Xml品番 = mXml画面定義.Xml品番
        Frm.mXml画面定義.Xmlカラー = mXml画面定義.Xmlカラー
        Frm.mXml画面定義.Xmlサイズ = mXml画面定義.Xmlサイズ
        Frm.mXml画面定義.Xml税売上 = mXml画面定義.Xml税売上
        Frm.mXml画面定義.Xml税仕入 = mXml画面定義.Xml税仕入
        Frm.mXml画面定義.Xml委託 = mXml画面定義.Xml委託
        Frm.mXml画面定義.Xmlセット = mXml画面定義.Xmlセット
        Frm.mXml画面定義.Xml値引1 = mXml画面定義.Xml値引1
        Frm.mXml画面定義.Xml値引2 = mXml画面定義.Xml値引2
        Frm.mXml画面定義.Xmlポイント = mXml画面定義.Xmlポイント
        Frm.mXml画面定義.Xmlミックス = mXml画面定義.Xmlミックス
        Frm.mXml画面定義.Xml棚番 = mXml画面定義.Xml棚番
        Frm.mXml画面定義.Xml担当者 = mXml画面定義.Xml担当者
        Frm.mXml画面定義.Xml酒級 = mXml画面定義.Xml酒級
        Frm.mXml画面定義.Xml度数 = mXml画面定義.Xml度数
        Frm.mXml画面定義.Xml容量 = mXml画面定義.Xml容量
        Frm.mXml画面定義.Xml入り数 = mXml画面定義.Xml入り数
        Frm.mXml画面定義.Xml単位 = mXml画面定義.Xml単位
        Frm.mXml画面定義.Xml定価 = mXml画面定義.Xml定価
        Frm.mXml画面定義.Xml移動平均 = mXml画面定義.Xml移動平均
        Frm.mXml画面定義.Xml仕入先 = mXml画面定義.Xml仕入先
        Frm.mXml画面定義.Xml売価込 = mXml画面定義.Xml売価込
        Frm.mXml画面定義.Xml売価 = mXml画面定義.Xml売価
        Frm.mXml画面定義.Xml原価込 = mXml画面定義.Xml原価込
        Frm.mXml画面定義.Xml原価 = mXml画面定義.Xml原価
        Frm.mXml画面定義.Xml特売価込 = mXml画面定義.Xml特売価込
        Frm.mXml画面定義.Xml特売価 = mXml画面定義.Xml特売価
        Frm.mXml画面定義.Xml特原価込 = mXml画面定義.Xml特原価込
        Frm.mXml画面定義.Xml特原価 = mXml画面定義.Xml特原価
        Frm.mXml画面定義.Xml仕入先1 = mXml画面定義.Xml仕入先1
        Frm.mXml画面定義.Xml売価1込 = mXml画面定義.Xml売価1込
        Frm.mXml画面定義.Xml売価1 = mXml画面定義.Xml売価1
        Frm.mXml画面定義.Xml原価1込 = mXml画面定義.Xml原価1込
        Frm.mXml画面定義.Xml原価1 = mXml画面定義.Xml原価1
        Frm.mXml画面定義.Xml仕入先2 = mXml画面定義.Xml仕入先2
        Frm.mXml画面定義.Xml売価2込 = mXml画面定義.Xml売価2込
        Frm.mXml画面定義.Xml売価2 = mXml画面定義.Xml売価2
        Frm.mXml画面定義.Xml原価2込 = mXml画面定義.Xml原価2込
        Frm.mXml画面定義.Xml原価2 = mXml画面定義.Xml原価2
        Frm.mXml画面定義.Xml顧客単価1 = mXml画面定義.Xml顧客単価1
        Frm.mXml画面定義.Xml顧客単価2 = mXml画面定義.Xml顧客単価2
        Frm.mXml画面定義.Xml顧客単価3 = mXml画面定義.Xml顧客単価3
        Frm.mXml画面定義.Xml最終売上 = mXml画面定義.Xml最終売上
        Frm.mXml画面定義.Xml最初仕入 = mXml画面定義.Xml最初仕入
        Frm.mXml画面定義.Xml最終仕入 = mXml画面定義.Xml最終仕入
        Frm.mXml画面定義.Xmlカラー番 = mXml画面定義.Xmlカラー番
        Frm.mXml画面定義.Xmlサイズ番 = mXml画面定義.Xmlサイズ番
        Frm.mXml画面定義.Xml季節 = mXml画面定義.Xml季節
        Frm.mXml画面定義.Xml原価金額 = mXml画面定義.Xml原価金額
        Frm.mXml画面定義.Xmlプレス = mXml画面定義.Xmlプレス
        Frm.mXml画面定義.Xml企画1 = mXml画面定義.Xml企画1
        Frm.mXml画面定義.Xml企画2 = mXml画面定義.Xml企画2
        Frm.mXml画面定義.Xml企画3 = mXml画面定義.Xml企画3
        Frm.mXml画面定義.Xml企画4 = mXml画面定義.Xml企画4
        Frm.mXml画面定義.Xml企画5 = mXml画面定義.Xml企画5
        Frm.mXml画面定義.Xml企画6 = mXml画面定義.Xml企画6
        Frm.mXml画面定義.Xml品番1 = mXml画面定義.Xml品番1
        Frm.mXml画面定義.Xml品番2 = mXml画面定義.Xml品番2
        Frm.mXml画面定義.Xml在庫数量 = mXml画面定義.Xml在庫数量
        Frm.mXml画面定義.Xml在庫下代 = mXml画面定義.Xml在庫下代
        Frm.mXml画面定義.Xml在庫上代 = mXml画面定義.Xml在庫上代
        Frm.mXml画面定義.Xml自由1 = mXml画面定義.Xml自由1
        Frm.mXml画面定義.Xml緊急登録 = mXml画面定義.Xml緊急登録
        Frm.mXml画面定義.Xml決済日付 = mXml画面定義.Xml決済日付
        Frm.mXml画面定義.Xml顧客売価1 = mXml画面定義.Xml顧客売価1
        Frm.mXml画面定義.Xml顧客売価2 = mXml画面定義.Xml顧客売価2
        Frm.mXml画面定義.Xml顧客売価3 = mXml画面定義.Xml顧客売価3
        Frm.mXml画面定義.Xml顧客売価4 = mXml画面定義.Xml顧客売価4
        Frm.mXml画面定義.Xml顧客売価5 = mXml画面定義.Xml顧客売価5
        Frm.mXml画面定義.Xml顧客売価6 = mXml画面定義.Xml顧客売価6
        Frm.mXml画面定義.Xml顧客売価7 = mXml画面定義.Xml顧客売価7
        Frm.mXml画面定義.Xml顧客売価8 = mXml画面定義.Xml顧客売価8
        Frm.mXml画面定義.Xml顧客売価9 = mXml画面定義.Xml顧客売価9
        Frm.mXml画面定義.Xml顧客売価10 = mXml画面定義.Xml顧客売価10
        Frm.mXml画面定義.Xml顧客売価1S = mXml画面定義.Xml顧客売価1S
        Frm.mXml画面定義.Xml顧客売価2S = mXml画面定義.Xml顧客売価2S
        Frm.mXml画面定義.Xml顧客売価3S = mXml画面定義.Xml顧客売価3S
        Frm.mXml画面定義.Xml顧客売価4S = mXml画面定義.Xml顧客売価4S
        Frm.mXml画面定義.Xml顧客売価5S = mXml画面定義.Xml顧客売価5S
        Frm.mXml画面定義.Xml顧客売価6S = mXml画面定義.Xml顧客売価6S
        Frm.mXml画面定義.Xml顧客売価7S = mXml画面定義.Xml顧客売価7S
        Frm.mXml画面定義.Xml顧客売価8S = mXml画面定義.Xml顧客売価8S
        Frm.mXml画面定義.Xml顧客売価9S = mXml画面定義.Xml顧客売価9S
        Frm.mXml画面定義.Xml顧客売価10S = mXml画面定義.Xml顧客売価10S
        Frm.mXml画面定義.Xml発売日 = mXml画面定義.Xml発売日
        Frm.mXml画面定義.Xml締切日 = mXml画面定義.Xml締切日
        Frm.mXml画面定義.Xmlメモ = mXml画面定義.Xmlメモ
        Frm.mXml画面定義.Xml売上値引率 = mXml画面定義.Xml売上値引率
        Frm.mXml画面定義.Xml最小発注数 = mXml画面定義.Xml最小発注数
        Frm.mXml画面定義.Xml最大発注数 = mXml画面定義.Xml最大発注数
        Frm.mXml画面定義.Xml画像ファイル名 = mXml画面定義.Xml画像ファイル名
        Frm.mXml画面定義.Xml免税区分 = mXml画面定義.Xml免税区分
        Frm.mXml画面定義.Xml付与ポイント = mXml画面定義.Xml付与ポイント
        Frm.mXml画面定義.Xml発注区分 = mXml画面定義.Xml発注区分
        Frm.mXml画面定義.Xml発注単位 = mXml画面定義.Xml発注単位
        Frm.mXml画面定義.Xml発注停止 = mXml画面定義.Xml発注停止
        Frm.mXml画面定義.Xml発注点 = mXml画面定義.Xml発注点
        Frm.mXml画面定義.Xml適正在庫 = mXml画面定義.Xml適正在庫
        Frm.mXml画面定義.Xml読込ファイル = mXml画面定義.Xml読込ファイル
        Frm.mXml画面定義.Xml正常ファイル = mXml画面定義.Xml正常ファイル
        Frm.mXml画面定義.Xmlエラーファイル = mXml画面定義.Xmlエラーファイル
        Frm.mXml画面定義.Xml帳票ヘッダーA = mXml画面定義.Xml帳票ヘッダーA
        Frm.mXml画面定義.Xmlプリンター = mXml画面定義.Xmlプリンター

        ' With read-only off, the same dialog used by sub確認 accepts edits.
        Frm.gblnRead_only = False

        Frm.ShowDialog()
        Frm.Dispose()
        Return Frm.gblnSetFlag
    End Function

    ''' <summary>
    ''' The list holds the title line first, then the column header row, then one row for each line
    ''' that failed, in that order.
    ''' </summary>
    Public Function CSV書出() As List(Of String)
        Dim Csvs As New List(Of String)

        fncCSV_Write_Head(Csvs)
        fncCSV_Write_Item(Csvs)

        Return csvs
    End Function

    Private Function fncCSV_Write_Head(ByVal csvs As IList(Of String)) As Boolean

        Dim strWork As String

        ' Full-width and half-width spaces are removed from the title before the program ID is
        ' appended. For example "商品 取込" with ID "H1280MTA" gives "商品取込(H1280MTA)". Unlike the
        ' other entries, this one carries its own CRLF.
        strWork = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        csvs.Add(strWork)

        Call fncCSV_Write_Title(csvs)

    End Function

    Private Function fncCSV_Write_Title(ByVal csvs As IList(Of String)) As Boolean
        Dim strWork As String = ""
        With gudt帳票ヘッダー項目Data(0)
            strWork = strWork & .mstrHeaderNm1 & ","
            strWork = strWork & .mstrHeaderNm2 & ","
            ' The optional header columns use the same intFlag tests on items 2 and 8 as the
            ' detail rows at 265-266. Changing one side without the other shifts the columns out
            ' of line. Every row ends with a trailing comma.
            If gudt項目Data(2).intFlag = 1 Then strWork = strWork & .mstrHeaderNm3 & ","
            If gudt項目Data(8).intFlag = 1 Then strWork = strWork & .mstrHeaderNm4 & ","

            strWork = strWork & .mstrHeaderNm5 & ","
            strWork = strWork & .mstrHeaderNm6 & ","
            strWork = strWork & .mstrHeaderNm7 & ","

            csvs.Add(strWork)
        End With

    End Function

    Private Function fncCSV_Write_Item(ByVal csvs As IList(Of String)) As Boolean

        Dim i As Integer = 0
        fncCSV_Write_Item = True
        Dim strWork As String

        ' Index 0 is never filled, because the loader numbers lines from 1. Only records whose
        ' mintERR is non-zero become rows.
        For i = 1 To gudtSYOHN.Length - 1
            With gudtSYOHN(i)
                strWork = ""
                If .mintERR <> 0 Then
                    strWork = strWork & .mstrFileName & ","
                    strWork = strWork & .mintLinePerFile.ToString & ","
                    ' The "#0" format always prints at least one digit, so a store value of 0 is
                    ' written as "0".
                    If gudt項目Data(2).intFlag = 1 Then strWork = strWork & Format(.mintTENPO, "#0") & ","
                    If gudt項目Data(8).intFlag = 1 Then strWork = strWork & Format(.mintBUMON, "#0") & ","
                    strWork = strWork & Format(.mlngCD, "#0") & ","
                    strWork = strWork & .mstrNM & ","
                    strWork = strWork & .mstrErr & ","


                    csvs.Add(strWork)
                End If
            End With
        Next
    End Function
    ''' <summary>
    ''' JAN自動払出判定(XMLチェック)
    ''' </summary> 
    Public Function IsValidJanCdXml() As Boolean

        ' Only two combinations pass: auto issue on with no column assigned, or auto issue off
        ' with a positive flag. For example, auto 1 with flag 1 fails, auto 0 with flag 0 fails,
        ' and auto 0 with flag 1 passes.
        If gudt項目Data(3).intSyohnAuto = 1 AndAlso gudt項目Data(3).intFlag <> 0 Then
            '払い出し指定あり かつ 項目指定ありの場合エラー
            Return False
        ElseIf gudt項目Data(3).intSyohnAuto <> 1 AndAlso gudt項目Data(3).intFlag <= 0 Then
            '払い出し指定なし かつ 未指定の場合エラー
            Return False
        End If

        '正常
        Return True

    End Function


    ''' <summary>
    ''' Always returns True; the results are kept in gudtSYOHN and the counters. size must be at
    ''' least the number of lines in the file, because each line is stored at its 1-based line
    ''' number.
    ''' </summary>
    Public Function FncCSV読込処理(ByVal File_st As StreamReader, ByVal size As Integer) As Boolean

        FncCSV読込処理 = True

        gintOK_Co = 0
        gintNG_Co = 0
        Dim lngFile_Co As Integer = 0
        Dim strBuf As String

        RaiseEvent FooterMessageChanged("商品読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(size)

        ' ReDim without Preserve discards the records of any earlier load, and the counters are
        ' reset above for the same reason.
        ReDim gudtSYOHN(size)
        While File_st.Peek <> -1
            strBuf = File_st.ReadLine()
            lngFile_Co = lngFile_Co + 1

            FncCSV_Data_処理(strBuf, lngFile_Co)

            ' Progress is reported with the running line count, which is measured against the size
            ' given to ProgressInitialize.
            RaiseEvent ProgressChanged(lngFile_Co)
        End While
        gintCSV_File_Co = lngFile_Co

        RaiseEvent FooterMessageChanged("商品読込処理を終了しました。", False)

    End Function

    ''' <summary>
    ''' The first field is taken as the file name and the second as the line within that file. CInt
    ''' throws if the second field is not numeric. The remaining fields form strStr, and a setting
    ''' with intColam = n reads strStr(n-1).
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean
        FncCSV_Data_処理 = True

        Dim intColam As Integer                                             'カラム時数

        Dim i As Integer
        Dim intTENPOCD As Integer
        Dim lngWk_Jan_CD As Long

        Dim strStr() As String

        Dim lstSkltExtResult As List(Of String)
        lstSkltExtResult = New List(Of String)(Split(strData, ","))

        gudtSYOHN(intLine).mstrFileName = lstSkltExtResult(0)
        gudtSYOHN(intLine).mintLinePerFile = CInt(lstSkltExtResult(1))
        gudtSYOHN(intLine).mstrData = strData
        ' For example, "a.csv,5,4901,name" gives strStr = {"4901","name"}.
        strStr = lstSkltExtResult.GetRange(2, lstSkltExtResult.Count - 2).ToArray

        'ポイント変換メーカー　ADD 2018.03.27 BEGIN
        SubGobjSyohn_New(intLine)           '商品マスタクラス生成処理

        ' A line with too few columns is counted NG here and returns early. It therefore skips the
        ' column checks, the duplicate check and the tally at 405, so it is counted only once.
        If strStr.Length < gintMax_colam Then
            FncCSV_Data_Set(intLine, 192, "9")
            FncCSV_Data_Set(intLine, 191, FormatErrorMessage(strStr.Length))
            gintNG_Co = gintNG_Co + 1
            Return False
        End If

        'JAN自動払出対応    30/04/2013
        If gudt項目Data(3).intSyohnAuto = 1 Then
            ' With auto issue on, the code comes from FncAuto_JAN_Get after the company is set.
            ' IsValidJanCdXml requires item 3 to have no column flag in that case, so the loop
            ' below does not read it from the CSV.
            gudtSYOHN(intLine).mlngCD = 0
            With gobjSyohn
                .mintKaisya = gintIni会社
                gudtSYOHN(intLine).mlngCD = .FncAuto_JAN_Get(gintJAN_Head)
            End With
        End If

        'JAN自動払出対応    30/04/2013

        ''消費税処理    12/01/2015
        gintURITAX = 99
        ' These globals are reset for every line, so values set while handling the previous line
        ' do not carry over.
        gintSIRTAX = 99
        gintPBAISU = 99


        ' Each 1-based column is matched against items 2 to gintSyohn_Max. Every item whose flag
        ' is 1 and whose column number equals this column is checked, so two items mapped to the
        ' same column both receive its value.
        For intColam = 0 To gintMax_colam - 1               'カラム時数分作業域に移し変える

            For i = 2 To gintSyohn_Max
                If gudt項目Data(i).intFlag = 1 AndAlso gudt項目Data(i).intColam = intColam + 1 Then              '可変項目が設定されている場合
                    ' Double quotes are removed and spaces trimmed before the checks, so a quoted
                    ' field such as "abc" is checked as abc.
                    If FncCSV_Data_Check_Main(intLine, i, strStr(intColam).Replace("""", "").Trim()) = False Then
                        FncCSV_Data_処理 = False
                        Exit For
                    End If
                End If
            Next
            If FncCSV_Data_処理 = False Then Exit For
        Next

        'ポイント変換メーカー　ADD 2018.03.27 END

        'ポイント変換メーカー　ADD 2018.03.27 BEGIN
        SubSYOHN_TAXPBAISU_Set(intLine)                    '消費税/ポイント倍数他設定サブ
        'ポイント変換メーカー　ADD 2018.03.27 END

        If gudtSYOHN(intLine).mintERR = 0 Then
            '重複チェック
            For i = 1 To intLine - 1
                If gudtSYOHN(i).mintERR <> 1 Then
                    intTENPOCD = gudtSYOHN(i).mintTENPO
                    lngWk_Jan_CD = gudtSYOHN(i).mlngCD
                    If intTENPOCD = gudtSYOHN(intLine).mintTENPO And lngWk_Jan_CD = gudtSYOHN(intLine).mlngCD Then
                        gudtSYOHN(i).mintERR = 1
                        gudtSYOHN(i).mstrErr = gudtSYOHN(i).mstrErr + "," + DuplicateErrorMessage(intLine)
                        gintOK_Co = gintOK_Co - 1
                        gintNG_Co = gintNG_Co + 1
                        Exit For
                    End If
                End If
            Next
        End If

        If gudtSYOHN(intLine).mintERR = 0 Then
            'データ正常
            gintOK_Co = gintOK_Co + 1
        Else
            'データエラー
            gintNG_Co = gintNG_Co + 1
        End If

    End Function

    ''' <summary>
    ''' Always returns True; the result of the checks is recorded only through FncCSV_Data_Set. An
    ''' empty field becomes " " for text or "0" for numbers, so an empty numeric field with the zero
    ''' check on fails that check. The checks run in order: numeric, then zero, then bytes. The
    ''' first failure writes "1" under item 190 and its message under item 191. Only a value that
    ''' passes all three is stored under its own item.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        FncCSV_Data_Check_Main = True

        Dim intByte As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim strName As String

        strName = Trim(gudt項目Data(intXml).strName)
        intNumeric = gudt項目Data(intXml).intNumeric            '数値 or 文字 Check
        intZero = gudt項目Data(intXml).intZero                  'ゼロ Check
        intByte = gudt項目Data(intXml).intByte                  'バイト Check

        If strData = vbNullString Then
            If intNumeric = 0 Then                 '文字型の場合
                strData = " "
            Else
                strData = "0"
            End If
        End If
        If FncNumeric_check(strData, intNumeric) Then           '数値チェック
            If FncZero_check(strData, intZero, intNumeric) Then     'ゼロチェック
                If FncByte_check(strData, intByte, intNumeric) Then 'バイト数のチェック
                    ' FncByte_check takes strData ByRef, so with comma mode 1 the value stored
                    ' here already has its single quotes replaced.
                    Call FncCSV_Data_Set(intLine, intXml, strData)
                Else
                    Call FncCSV_Data_Set(intLine, 190, "1")
                    Call FncCSV_Data_Set(intLine, 191, ByteErrorMessage(strName))
                End If
            Else
                Call FncCSV_Data_Set(intLine, 190, "1")
                Call FncCSV_Data_Set(intLine, 191, ZeroErrorMessage(strName))
            End If
        Else
            Call FncCSV_Data_Set(intLine, 190, "1")
            Call FncCSV_Data_Set(intLine, 191, NumericErrorMessage(strName))
        End If

    End Function

    ''' <summary>
    ''' Text items (intNumeric 0) always pass. Numeric items must satisfy VB IsNumeric.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean
        FncNumeric_check = True
        If intNumeric = 1 Then
            If Not IsNumeric(strData) Then
                FncNumeric_check = False
            End If
        End If
    End Function

    ''' <summary>
    ''' CLng rounds fractional values, so "0.4" becomes 0 and fails when the zero check is on.
    ''' </summary>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean
        FncZero_check = True
        If intNumeric = 1 Then
            If intZero = 1 Then
                If CLng(strData) = 0 Then
                    FncZero_check = False
                End If
            End If
        End If
    End Function

    Private Function FncByte_check(ByRef strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        FncByte_check = True

        If intnumeric = 0 Then
            ' Shift_JIS counts a full-width character as two bytes, so "商品A" is 5 bytes and fails
            ' when intByte is 4.
            Dim intLen As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)
            If intLen > intByte Then
                FncByte_check = False
            Else
                'カンマ処理区分に応じて、文字列のシングルクォートをチェック
                Select Case gintUpCommaSyori
                    Case 0
                        If strData.Contains("'") Then
                            FncByte_check = False
                        End If

                    Case 1
                        strData = Replace(strData, "'", " ")

                End Select
            End If
        Else
            ' For numbers, intByte is a digit count, so 3 gives a limit of 999 and "1000" fails.
            ' Only the upper bound is tested, so negative values pass. CLng rounds "999.6" to
            ' 1000, which also fails.
            Dim maxValue As Long = CLng(Math.Pow(10, intByte) - 1)      '数値型の場合、数値の桁数チェック
            If CLng(strData) > maxValue Then
                FncByte_check = False
            End If
        End If
    End Function
End Class
End Namespace
