' Shared state and helpers for a batch that checks incoming data against master tables: start-up
' settings, master access objects, master DataTables, screen colours and labels, field
' definitions, counters, lookup caches and error-message builders. Every check and name helper
' runs Rows.Find on one of the gdtb tables, so those tables must be filled and given primary keys
' before any of them is called. The old-file cleanup reads its folder, file head and retention
' days from entry 202 of this module's field definitions and of two other modules' field
' definitions. CheckSyohnMf fills the product caches through gobjSyohn, which is shared with any
' other caller.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports clsCommDB
Imports Oracle.DataAccess.Client
Imports clsTENPO
Imports clsBUMON
Imports clsTANTO
Imports clsSYSTM
Imports clsMAKER
Imports clsCLASS
Imports clsHINBAN
Imports clsSNAME
Imports clsSIIRE
Imports clsSYOHN
Imports clsTAXMF
Imports clsSYOHNPR
Imports ClsLASTSIIRE
Imports clsSYOHN_H
Imports clsSYOHN配列
Imports cls共通
Imports Frm店舗選択
Imports cls画面

''' <summary>
''' As a Module, every Public member here is a single process-wide instance that every form and
''' routine reads and writes directly.
''' </summary>
Module ModH0291HO_Main
    '共通宣言
    Public gstrName As String = "NNS_MATE"

    Public gobjReadFD As OpenFileDialog
    Public gobjWriteFD As SaveFileDialog

    Public gstrVER As String = ""
    Public gstrPGMID As String = "H0291HO"

    '初期情報
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String


    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni最終仕入Set As Integer

    '汎用データ
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '共通情報
    Public mintHasu As Integer

    Public gintKoteiSiire As Integer
    Public gintInI商品変更履歴 As Integer
    Public gintJAN_Head As Integer
    Public gintAutoTaxInOut_In As Integer
    Public gintAutoTaxInOut_Up As Integer
    Public gintUpCommaSyori As Integer
    Public gintHinban_Syori As Integer
    Public gintHinban_Update As Integer
    Public gintBUMON_TAX As Integer
    Public gintBUMON_PBAISU As Integer

    Public gint店舗固定 As Integer

    Public Gint処理区分 As Integer

    'DBテーブル宣言
    Public gobjCommDB As New mclsCommDB

    ''' <summary>
    ''' The connection is only created here; nothing in this module opens or closes it.
    ''' </summary>
    Public mcnnMate As New OracleConnection

    Public gobjTenpo As New mclsTENPO
    Public gobjBumon As New mclsBUMON
    Public gobjTanto As New mclsTANTO
    Public gobjSystm As New mclsSYSTM
    Public gobjMaker As New mclsMAKER
    Public gobjClass As New mclsCLASS
    Public gobjHinban As New mclsHINBAN
    Public gobjSname As New mclsSNAME
    Public gobjSiire As New mclsSIIRE
    Public gobjSyohn As New mclsSYOHN
    Public gobjTaxMF As New mclsTAXMF
    Public gobjSyohnpr As New mclsSYOHNPR

    Public gobjLastSiire As New mclsLastSiire
    Public gobjSyohn_H As New mclsSYOHN_H
    Public gobjSyohn配列 As New mclsSYOHN配列
    Public gobjPassWord As New mFrmPassWord
    Public gobjJan As New mClsＪＡＮ管理
    Public gFrm店舗選択 As New mFrm店舗選択
    Public gobj共通TAX As New mclsTAX
    Public gobjHACY As New clsHACY.ClsHACY

    Public gobj画面 As New mcls画面

    '画面色
    Public gcolFフリー As Color = System.Drawing.Color.Black
    ''' <summary>
    ''' Each mode has a foreground (gcolF) and a background (gcolB) colour; the gstr labels below
    ''' use the same mode names, free, new, change, delete and print, so the three sets are read
    ''' together.
    ''' </summary>
    Public gcolF新規 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF変更 As Color = Color.FromArgb(255, 130, 0)
    Public gcolF削除 As Color = Color.FromArgb(255, 0, 130)
    Public gcolF印字 As Color = Color.FromArgb(0, 130, 255)
    Public gcolBフリー As Color = Color.FromArgb(235, 235, 235)
    Public gcolB新規 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 190)
    Public gcolB削除 As Color = Color.FromArgb(255, 190, 255)
    Public gcolB印字 As Color = Color.FromArgb(190, 255, 255)
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 出力処理 ]"

    ''' <summary>
    ''' Each table is searched with Rows.Find, which needs a primary key set on the table; the name
    ''' helpers also read an "NM" column from the row found.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbHinban As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSname As New DataTable
    Public gdtbTax As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbSyohnH As New DataTable

    '帳票ヘッダー共通
    Public Structure 帳票ヘッダー項目
        ''' <summary>
        ''' Thirty header-name slots; gudt帳票ヘッダー項目Data below holds five of these structures, indexes
        ''' 0 to 4.
        ''' </summary>
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    '項目定義共通
    Public Structure 項目Data
        ''' <summary>
        ''' In entry 202 of the definition array, strDummy holds the folder, strName the file head
        ''' and intFlag the number of days to keep, as read by SubOK_FIle_Delete.
        ''' </summary>
        Dim strDummy As String
        Dim strName As String
        Dim intFlag As Integer
        Dim intColam As Integer
        Dim intCheck As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intByte As Integer
        Dim intNull As Integer
    End Structure

    ''' <summary>
    ''' Declared without bounds, so it holds no elements until it is ReDim'd.
    ''' </summary>
    Public gudtHAIBN() As Data

    Public Structure Data
        Dim mintKAISYA As Integer
        Dim mintMaker As Integer
        Dim mlngJAN As Long
        Dim mintTENPO As Integer
        Dim mintDENP As Integer
        Dim mstrHINBAN As String
        Dim mstrCOLOR As String
        Dim mstrSSIZE As String
        Dim mintCOLONO As Integer
        Dim mintSIZENO As Integer
        Dim mintBUMON As Integer
        Dim mintTANABAN As Integer
        Dim mdecUKIN As Decimal
        Dim mdecHacyuSuu As Decimal
        Dim mdecSiireSuu As Decimal
        Dim mdecKOSU As Decimal
        Dim mintSUMI As Integer
        Dim mintKOSINDATE As Integer
        Dim mintKOSIN As Integer
        Dim mintERR As Integer
        Dim mstrErr As String
        Dim mintSyoriDate As Integer
        Dim mintSyoriTime As Integer
        Dim mstrFileName As String
        Dim mintLinePerFile As Integer
        Dim mstrData As String
    End Structure

    '画面処理定数
    Public Const C_終了 As Integer = 1
    Public Const C_中止 As Integer = 3
    Public Const C_表示 As Integer = 5
    Public Const C_印字 As Integer = 6
    Public Const C_ＰＤＦ As Integer = 7
    Public Const C_ＣＳＶ As Integer = 8
    Public Const C_商品読込 As Integer = 9
    Public Const C_商品実行 As Integer = 10
    Public Const C_発配読込 As Integer = 11
    Public Const C_発配実行 As Integer = 12
    Public Const C_担当 As Integer = 13
    Public Const C_設定 As Integer = 17
    Public Const C_商品定義 As Integer = 21
    Public Const C_発注定義 As Integer = 22
    Public Const C_配分定義 As Integer = 23
    Public Const C_検索 As Integer = 24

    '項目定義
    Public gudt項目Data(210) As 項目Data
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目

    'ランタイムコントロール
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    ''' <summary>
    ''' Each control array has bound 80, giving 81 slots, 0 to 80; the slots stay Nothing until
    ''' controls are assigned.
    ''' </summary>
    Public glblM(80) As Label
    Public gChkT(80) As CheckBox
    Public gtxtC(80) As NnsTextBox.NnsTextBox
    Public gchkM(80) As CheckBox

    'コマンドボタン
    Public gudtCommandData(5) As Command項目
    Public Structure Command項目
        Dim mstrCommand As String
    End Structure
    ''' <summary>
    ''' Runs the cleanup three times, once for each of three definition tables: H1280MTA's,
    ''' H0291MT's and this module's, each using its own entry 202. The cutoff is today minus intFlag
    ''' days, written as yyyyMMdd.
    ''' </summary>
    Public Sub SubOK_FIle_Delete()

        Dim strFolder As String
        Dim strFileHead As String
        Dim intDelDate As Integer

        strFolder = H1280MTA.ModH1280MTA_Main.gudt項目Data(202).strDummy
        strFileHead = H1280MTA.ModH1280MTA_Main.gudt項目Data(202).strName
        ' Format returns a string; with Option Strict Off it is converted to Integer on
        ' assignment. An intFlag of 0 makes the cutoff today, so only files stamped before today
        ' are removed.
        intDelDate = Format(Now.AddDays(H1280MTA.ModH1280MTA_Main.gudt項目Data(202).intFlag * -1), "yyyyMMdd")
        SubOK_FIle_Delete(strFolder, strFileHead, intDelDate)


        strFolder = H0291MT.ModH0291MT_Main.gudt項目Data(202).strDummy
        strFileHead = H0291MT.ModH0291MT_Main.gudt項目Data(202).strName
        intDelDate = Format(Now.AddDays(H0291MT.ModH0291MT_Main.gudt項目Data(202).intFlag * -1), "yyyyMMdd")
        SubOK_FIle_Delete(strFolder, strFileHead, intDelDate)

        strFolder = gudt項目Data(202).strDummy
        strFileHead = gudt項目Data(202).strName
        intDelDate = Format(Now.AddDays(gudt項目Data(202).intFlag * -1), "yyyyMMdd")
        SubOK_FIle_Delete(strFolder, strFileHead, intDelDate)

    End Sub

    ''' <summary>
    ''' Does nothing when the folder is missing. Otherwise it lists only files matching head_*.csv
    ''' in that folder, without subfolders, and deletes those whose stamp is below the cutoff.
    ''' </summary>
    Public Sub SubOK_FIle_Delete(strFolder As String, strFileHead As String, intDelDate As Integer)

        Dim strFile As String
        Dim strDATE As String
        Dim intDATE As Integer

        If Not (Directory.Exists(strFolder)) Then
            Exit Sub
        End If

        For Each strFile In Directory.GetFiles(strFolder, strFileHead & "_*.csv")

            ' The file name is expected to be the head, an underscore, an eight-digit yyyyMMdd
            ' stamp and ".csv". Taking the file's own name without its extension and cutting the
            ' head and underscore from its start leaves only the stamp, whatever separator the
            ' folder path uses.
            strDATE = Mid(Path.GetFileNameWithoutExtension(strFile), Len(strFileHead & "_") + 1)
            ' A file whose text between the head and ".csv" is not a plain number is left alone.
            If Not Integer.TryParse(strDATE, intDATE) Then Continue For
            ' The comparison is strict, so a file stamped on the cutoff day itself is kept.
            If intDATE < intDelDate Then
                File.Delete(strFile)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns "" when the table is Nothing, "未登録" when no row has the given key, and otherwise the
    ''' row's NM text. The table must have a one-column primary key.
    ''' </summary>
    Public Function GetNM_MyTable(dtb As DataTable, objCD As Object) As String
        Dim objCDD(0) As Object
        Dim drRow As DataRow
        Dim strNM As String

        strNM = "未登録"
        If dtb Is Nothing Then
            Return ""
        End If

        ' Rows.Find takes an array of key values, so the single code is wrapped in a one-element
        ' array.
        objCDD(0) = objCD

        drRow = dtb.Rows.Find(objCDD)
        If Not (drRow Is Nothing) Then strNM = drRow("NM").ToString

        GetNM_MyTable = strNM
    End Function

    ''' <summary>
    ''' Looks up gdtbSname by the two-part key (intMain, intSub). An intSub of 0 yields "" without a
    ''' lookup, and a missing row yields "未登録". GetSNameNm below differs: it returns an empty string
    ''' in both cases.
    ''' </summary>
    Public Function GetNM_MySname(intMain As Integer, intSub As Integer) As String
        Dim objCD() As Object
        Dim drRow As DataRow
        Dim strNM As String

        strNM = "未登録"
        ReDim objCD(1)
        If intSub = 0 Then
            strNM = ""
        Else
            objCD(0) = intMain
            objCD(1) = intSub

            drRow = gdtbSname.Rows.Find(objCD)
            If Not (drRow Is Nothing) Then strNM = drRow("NM").ToString
        End If
        GetNM_MySname = strNM
    End Function

    ''' <summary>
    ''' Walks prefixes from the full length down and returns the longest one whose Shift_JIS byte
    ''' count fits in intWidth. Example: three full-width characters at 2 bytes each with width 5:
    ''' length 3 gives 6 bytes, which is too many; length 2 gives 4 bytes, which fits, so two
    ''' characters are returned.
    ''' </summary>
    Public Function fncTrimByteSize(strSource As String, intWidth As Integer) As String
        Dim intPosi As Integer
        Dim strKEEP As String
        Dim intLen As Integer

        ' Concatenating with "" turns Nothing into an empty string. The loop then never runs,
        ' intLen stays 0, and "" is returned.
        strKEEP = "" & strSource
        For intPosi = strKEEP.Length To 1 Step -1
            strKEEP = strSource.Substring(0, intPosi)
            intLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strKEEP)
            If intLen <= intWidth Then
                Exit For
            End If
        Next intPosi
        ' Not even the first character fits.
        If intLen > intWidth Then strKEEP = ""
        ' A width of 0 or less also ends here with "", because even a one-character prefix counts
        ' at least one byte.
        fncTrimByteSize = strKEEP
    End Function

    ''' <summary>
    ''' These builders return fixed Japanese message texts with the field name, value or line number
    ''' filled in, so validation code produces uniform error wording.
    ''' </summary>
    Public Function FormatErrorMessage(length As Integer) As String
        FormatErrorMessage = String.Format("項目数が違います({0})", length)
    End Function

    Public Function NullErrorMessage(name As String) As String
        NullErrorMessage = String.Format("{0}にデータがありません", name)
    End Function

    Public Function ByteErrorMessage(name As String) As String
        ByteErrorMessage = String.Format("{0}は最大桁を超えています", name)
    End Function

    Public Function ZeroErrorMessage(name As String) As String
        ZeroErrorMessage = String.Format("{0}に0が設定されています", name)
    End Function

    Public Function NumericErrorMessage(name As String) As String
        NumericErrorMessage = String.Format("{0}は無効な数値です", name)
    End Function

    Public Function DateErrorMessage(name As String) As String
        DateErrorMessage = String.Format("{0}は無効な日付です", name)
    End Function

    Public Function MasterErrorMessage(name As String, value As Object) As String
        MasterErrorMessage = String.Format("{0}マスタに存在しません({1})", name, value)
    End Function

    Public Function InvalidErrorMessage(name As String, value As Object) As String
        InvalidErrorMessage = String.Format("{0}は無効な値です({1})", name, value)
    End Function

    Public Function DuplicateErrorMessage(line As Integer) As String
        DuplicateErrorMessage = String.Format("{0}行目と重複しています", line)
    End Function

    ''' <summary>
    ''' A code of 0 counts as valid and is not looked up, so an empty optional field passes. Any
    ''' other code passes only if gdtbTenpo has a row with that key. The four checks that follow
    ''' keep the same rule for their own tables.
    ''' </summary>
    Public Function FncTenpo_Check(intCD As Integer) As Boolean

        FncTenpo_Check = True

        Dim objCD(0) As Object
        Dim drRow As DataRow

        If intCD = 0 Then
            Exit Function
        End If

        objCD(0) = intCD

        drRow = gdtbTenpo.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncTenpo_Check = False
            Exit Function
        End If

    End Function

    Public Function FncBumon_Check(intCD As Integer) As Boolean

        FncBumon_Check = True

        Dim objCD(0) As Object
        Dim drRow As DataRow

        If intCD = 0 Then
            Exit Function
        End If

        objCD(0) = intCD

        drRow = gdtbBumon.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncBumon_Check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Selects which master FncMakerSiireCheck validates against: 0 means the maker table, and any
    ''' other value means the supplier table.
    ''' </summary>
    Public gintSwitchMakerSiire As Integer
    Public Function FncMakerSiireCheck(intCD As Integer) As Boolean
        If gintSwitchMakerSiire = 0 Then
            FncMakerSiireCheck = FncMaker_Check(intCD)
        Else
            FncMakerSiireCheck = FncSiire_Check(intCD)
        End If
    End Function

    Public Function FncMaker_Check(intCD As Integer) As Boolean

        FncMaker_Check = True

        Dim objCD(0) As Object
        Dim drRow As DataRow

        If intCD = 0 Then
            Exit Function
        End If

        objCD(0) = intCD

        drRow = gdtbMaker.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncMaker_Check = False
            Exit Function
        End If

    End Function

    Public Function FncSiire_Check(intCD As Integer) As Boolean

        FncSiire_Check = True

        Dim objCD(0) As Object
        Dim drRow As DataRow

        If intCD = 0 Then
            Exit Function
        End If

        objCD(0) = intCD

        drRow = gdtbSiire.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncSiire_Check = False
            Exit Function
        End If

    End Function

    Public Function FncClass_Check(intCD As Integer) As Boolean

        FncClass_Check = True

        Dim objCD(0) As Object
        Dim drRow As DataRow

        If intCD = 0 Then
            Exit Function
        End If

        objCD(0) = intCD

        drRow = gdtbClass.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncClass_Check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' A blank or all-space item code passes. Otherwise the key is the maker plus the trimmed item
    ''' code, and a maker of 0 is still looked up rather than skipped.
    ''' </summary>
    Public Function FncHinban_Check(intMaker As Integer, strHinban As String) As Boolean

        FncHinban_Check = True

        Dim objCD(1) As Object
        Dim drRow As DataRow

        If Trim(strHinban) = "" Then
            Exit Function
        End If

        objCD(0) = intMaker
        objCD(1) = Trim(strHinban)

        drRow = gdtbHinban.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncHinban_Check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' The staff code is a Long, so the key is boxed as a Long; a Find against a key column of
    ''' another type may not match.
    ''' </summary>
    Public Function FncTanto_Check(lngCD As Long) As Boolean

        FncTanto_Check = True

        Dim objCD(0) As Object

        Dim drRow As DataRow

        If lngCD = 0 Then
            Exit Function
        End If

        objCD(0) = lngCD

        drRow = gdtbTanto.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncTanto_Check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Same two-part key and zero rule as GetNM_MySname, but it returns only whether the row
    ''' exists.
    ''' </summary>
    Public Function FncSName_Check(intMain As Integer, intSub As Integer) As Boolean

        FncSName_Check = True

        Dim objCD(1) As Object
        Dim drRow As DataRow

        If intSub = 0 Then
            Exit Function
        End If

        objCD(0) = intMain
        objCD(1) = intSub

        drRow = gdtbSname.Rows.Find(objCD)
        If drRow Is Nothing Then
            FncSName_Check = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Unlike GetNM_MySname, a missing row yields an empty string rather than "未登録", so callers
    ''' cannot tell a missing row from an unset one.
    ''' </summary>
    Public Function GetSNameNm(intMain As Integer, intSub As Integer) As String
        If intSub = 0 Then
            Return String.Empty
        End If

        Dim row = gdtbSname.Rows.Find(New Object() {intMain, intSub})
        If row Is Nothing Then
            Return String.Empty
        End If

        Return row("NM").ToString
    End Function

    ''' <summary>
    ''' The integer is laid out as yyyy/MM/dd and tested with IsDate. For example, 12345 formats as
    ''' "0001/23/45", which is not a date, so the result is False. Zero always passes.
    ''' </summary>
    Public Function FncDate_Check(intdate As Integer) As Boolean

        FncDate_Check = True

        If intdate <> 0 Then
            If Not IsDate(Format(intdate, "0000/00/00")) Then
                FncDate_Check = False
            End If
        End If


    End Function

    Public gint1LineFlag As Integer
    Public gstr種別 As String

    Public gint2LineFlag As Integer

    Public gintMax_Colam As Integer
    Public gintMax_HAIBNcolam As Integer
    Public gintMax_SITZTcolam As Integer

    Public gstrCSV_File_Name As String
    Public gintCSV_File_Co As Integer

    Public gintOK_Co As Integer
    Public gintOKNG_Co As Integer
    Public gintNG_Co As Integer
    Public gintWrite_Co As Integer

    Public gintERRType As Integer
    Public gintTouroku_Co As Integer

    Public gblnInsert As Boolean
    Public gblnUpdate As Boolean


    ''' <summary>
    ''' Declared without bounds; it must be ReDim'd before use, and gintTenpo_max is kept alongside
    ''' it.
    ''' </summary>
    Public gintTenpo() As Integer
    Public gintTenpo_max As Integer

    '帳票ヘッダー共通
    Public gHeaderTitle As String
    Public gstrH0291HOTitle As String

    Public gintPrintType As Integer
    Public gstrPrinterNm As String

    Public gstrReadDirectory As String
    Public gstrReadFile As String
    Public gstrOKFile As String
    Public gstrNGFile As String

    Public gintHADENGYO As Integer

    Public gblnAutoRun As Boolean = False

#Region "Cache"
    ' key: 店-JAN, value: マスタが存在するか
    Public syohnCheckCache As New Dictionary(Of String, Boolean)
    ' key: 店-JAN, value: 商品マスタ
    Public syohnCache As New Dictionary(Of String, clsSYOHN.mclsSYOHN.Data)

    ' key: 仕入先, value: 仕入先
    Public siireCache As New Dictionary(Of Integer, clsSIIRE.mclsSIIRE.Data)

    ' key: 部門, value: 部門
    Public bumonCache As New Dictionary(Of Integer, clsBUMON.mclsBUMON.Data)
#End Region

    ''' <summary>
    ''' マスタのチェック & キャッシュ(商品を触るたびに呼ばないこと)
    ''' </summary>
    Public Function CheckSyohnMf(tenpo As Integer, jan As Long) As Boolean
        ' Works on gobjSyohn's first record slot, so any caller using gobjSyohn finds that slot
        ' changed after this call.
        With gobjSyohn

            ' The clear and the key fields run before the cache test. On a cache hit, mudtSYOHN(0)
            ' holds only company, store and JAN, and the full record must then be read from
            ' syohnCache.
            .sub商品_Clear_All()

            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = tenpo
            .mudtSYOHN(0).mlngCD = jan

            ' The key joins store and JAN with a hyphen: store 3 and JAN 123 give "3-123". The
            ' company is not part of the key.
            Dim key = $"{tenpo}-{jan}"

            If syohnCheckCache.ContainsKey(key) Then
                Return syohnCheckCache(key)
            End If

            ' On success, the record that fnc商品_get leaves in mudtSYOHN(0) is stored in syohnCache
            ' under the same key.
            If .fnc商品_get Then
                syohnCheckCache.Add(key, True)
                ' The guard stops Add from throwing when syohnCache already holds this key.
                If Not syohnCache.ContainsKey(key) Then
                    syohnCache.Add(key, .mudtSYOHN(0))
                End If
                Return True
            End If

            ' Misses are cached as well, so a store and JAN pair not found once is never queried
            ' again while these dictionaries keep their contents.
            syohnCheckCache.Add(key, False)

        End With
        Return False
    End Function


    Public gblnColorNameType As Boolean = False
    Public gblnSizeNameType As Boolean = False
End Module
