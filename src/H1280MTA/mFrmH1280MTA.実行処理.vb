' Builds item-definition records and runs the product master update for this form. Fixed
' definition strings are split on commas and passed one at a time to sub各項目定義変換処理, which fills
' gudt項目Data and sets enable flags. sub実行処理 builds the 1-based store list gintTenpo and hands
' control to sub実行処理_Main. That method chains the database steps on one Oracle transaction kept in
' mtrnOracle and shared with gobjSyohn配列, and each step runs only while every earlier step has
' returned True. Fnc商品MF_Get and Fnc品番_処理 read gudtSYOHN from index 1 and use only rows whose
' mintERR is 0.
Option Explicit On

Imports Oracle.DataAccess.Client

Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits Form

    '共通----ここから 
    '-----------------------------------------------------------
    '----------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Copies one comma-split definition into gudt項目Data(intI). Fields 0 and 1 are stored as
        ' text, and fields 2 to 7 are converted implicitly from text, so "0008" becomes 8. strData
        ' therefore needs at least eight elements, and those six fields must be numeric text or
        ' the assignment throws.
        With gudt項目Data(intI)
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = strData(2)
            ' Items 103 and 104 drive enable slots 108 and 121 of gobjSyohn rather than their own
            ' index. Items 106 to 110 and 201 to 203 set no slot here. Every other item sets the
            ' slot with its own number, so a flag of 0 also switches a slot off again.
            If intI = 103 Then     'インデックス'
                gobjSyohn.mbln有効(108) = Not (.intFlag = 0)
            ElseIf intI = 104 Then     '外税額1'
                gobjSyohn.mbln有効(121) = Not (.intFlag = 0)
            ElseIf intI = 106 Or intI = 107 Or intI = 108 Or intI = 109 Or intI = 110 Then
            ElseIf intI = 201 Or intI = 202 Or intI = 203 Then
            Else
                gobjSyohn.mbln有効(intI) = Not (.intFlag = 0)
            End If

            .intColam = strData(3)
            .intCheck = strData(4)
            .intNumeric = strData(5)
            .intZero = strData(6)
            .intByte = strData(7)

            ' Only selected items (flag above 0) can raise gintMax_colam, so it ends as the
            ' largest column among them. It is never lowered here, so it keeps the value left by
            ' earlier calls.
            If .intFlag > 0 Then
                If .intColam > gintMax_colam Then
                    gintMax_colam = .intColam
                End If
            End If
        End With

    End Sub
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

    End Sub
    '---------------------------------------------------------------------
    '機能      :帳票ヘッダー項目定義変換処理
    '引数      :strData  : 　内容
    '          :intI     : 　ＩＮＤＥＸ
    '返り値    :なし 
    '機能説明  :
    '備考      :
    '---------------------------------------------------------------------
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Copies elements 1 to 30 into the thirty header names and ignores element 0. The array
        ' must hold at least 31 elements or the read throws.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub
    ''' <summary>
    ''' Passes fixed definitions for items 75 to 97 through sub各項目定義変換処理, one item per loop pass.
    ''' </summary>
    Private Sub subXml75_To_97_SET()

        Dim strXml As String = ""
        Dim intI As Integer

        For intI = 75 To 97

            Select Case intI
                Case 75
                    ' Each string splits into ten fields, and the last two are empty. Through the
                    ' converter, flag 0000 gives 0, so the item's enable slot is set False and
                    ' gintMax_colam is left as it was. The name keeps its leading spaces,
                    ' intNumeric becomes 1 and intByte becomes 8.
                    strXml = "Dummy,               決済日付,0000,000,00000,001,0000,0008,,"
                Case 76
                    strXml = "Dummy,       顧客売価1(抜き),0000,000,00000,001,0000,0008,,"
                Case 77
                    strXml = "Dummy,      顧客売価1(込み),0000,000,00000,001,0000,0008,,"
                Case 78
                    strXml = "Dummy,       顧客売価2(抜き),0000,000,00000,001,0000,0008,,"
                Case 79
                    strXml = "Dummy,      顧客売価2(込み),0000,000,00000,001,0000,0008,,"
                Case 80
                    strXml = "Dummy,       顧客売価3(抜き),0000,000,00000,001,0000,0008,,"
                Case 81
                    strXml = "Dummy,      顧客売価3(込み),0000,000,00000,001,0000,0008,,"
                Case 82
                    strXml = "Dummy,       顧客売価4(抜き),0000,000,00000,001,0000,0008,,"
                Case 83
                    strXml = "Dummy,      顧客売価4(込み),0000,000,00000,001,0000,0008,,"
                Case 84
                    strXml = "Dummy,       顧客売価5(抜き),0000,000,00000,001,0000,0008,,"
                Case 85
                    strXml = "Dummy,      顧客売価5(込み),0000,000,00000,001,0000,0008,,"
                Case 86
                    strXml = "Dummy,       顧客売価6(抜き),0000,000,00000,001,0000,0008,,"
                Case 87
                    strXml = "Dummy,      顧客売価6(込み),0000,000,00000,001,0000,0008,,"
                Case 88
                    strXml = "Dummy,       顧客売価7(抜き),0000,000,00000,001,0000,0008,,"
                Case 89
                    strXml = "Dummy,      顧客売価7(込み),0000,000,00000,001,0000,0008,,"
                Case 90
                    strXml = "Dummy,       顧客売価8(抜き),0000,000,00000,001,0000,0008,,"
                Case 91
                    strXml = "Dummy,      顧客売価8(込み),0000,000,00000,001,0000,0008,,"
                Case 92
                    strXml = "Dummy,       顧客売価9(抜き),0000,000,00000,001,0000,0008,,"
                Case 93
                    strXml = "Dummy,      顧客売価9(込み),0000,000,00000,001,0000,0008,,"
                Case 94
                    strXml = "Dummy,     顧客売価10(抜き),0000,000,00000,001,0000,0008,,"
                Case 95
                    strXml = "Dummy,    顧客売価10(込み),0000,000,00000,001,0000,0008,,"
                Case 96
                    strXml = "Dummy,                   発売日,0000,000,00000,001,0000,0008,,"
                Case 97
                    strXml = "Dummy,               　　締切日,0000,000,00000,001,0000,0008,,"
            End Select
            ' The Select covers every value of the loop range, so strXml is set on every pass
            ' before it is split.
            Dim strData() As String = Split(strXml, ",")
            sub各項目定義変換処理(strData, intI)

        Next

    End Sub
    Private Sub subXml98_SET()

        Dim strXml As String = ""
        Dim strData() As String

        ' Uses the same layout as the other fixed definitions, with flag 0, intNumeric 0 and
        ' intByte 50.
        strXml = "Dummy,                       メモ,0000,000,00000,000,0000,0050,,"
        strData = Split(strXml, ",")
        sub各項目定義変換処理(strData, 98)

    End Sub
    Private Sub subXml99_To_101_SET()

        Dim strXml As String = ""
        Dim intI As Integer

        For intI = 99 To 101

            Select Case intI
                Case 99
                    ' Items 99 to 101 get flag 0 and intNumeric 1, with intByte 3, 6 and 6.
                    strXml = "Dummy,          売上値引率,0000,000,00000,001,0000,0003,,"
                Case 100
                    strXml = "Dummy,          最小発注数,0000,000,00000,001,0000,0006,,"
                Case 101
                    strXml = "Dummy,          最大発注数,0000,000,00000,001,0000,0006,,"
            End Select
            Dim strData() As String = Split(strXml, ",")
            sub各項目定義変換処理(strData, intI)

        Next

    End Sub

    Private Sub subXml102_To_102_SET()

        Dim strXml As String = ""
        Dim intI As Integer

        ' The loop runs once, for item 102 only, which gets flag 0, intNumeric 0 and intByte 30.
        For intI = 102 To 102

            Select Case intI
                Case 102
                    strXml = "Dummy,          画像ファイル名,0000,000,00000,000,0000,0030,,"
            End Select
            Dim strData() As String = Split(strXml, ",")
            sub各項目定義変換処理(strData, intI)

        Next

    End Sub


    '---------------------------------------------------------------------
    '機能      :商品マスタ取得
    '引数      :なし
    '返り値    :True = 正常、False = 異常
    '機能説明  :
    '備考      :商品実行処理のメイン
    '---------------------------------------------------------------------
    Private Function Fnc商品MF_Get() As Boolean

        ' Starts True, and a failing step below only sets it False. In the per-store branch, later
        ' stores are still inserted after one insert fails, but the selects run only when every
        ' insert succeeded.
        Fnc商品MF_Get = True

        Dim intI As Integer
        Dim intLine As Integer
        ' gintCSV_File_Co is the row count, and gudtSYOHN is read from index 1 to that count.
        Dim intCSV_COUNT As Integer = gintCSV_File_Co

        Dim intJ As Integer

        ' gintYukouMax counts the rows without errors and sizes every work array below. For
        ' example, 5 rows with 2 errors give 3, so the arrays have bounds 0 to 2; with no valid
        ' rows they are empty.
        gintYukouMax = 0
        For intI = 1 To intCSV_COUNT
            If gudtSYOHN(intI).mintERR = 0 Then
                gintYukouMax += 1
            End If
        Next
        ' Both result tables are emptied first, so a run that fails before the selects leaves them
        ' empty instead of holding the previous run's rows.
        gdtbSyohn.Clear()
        gdtbSyohnH.Clear()

        '店別でない場合
        If (gint店舗固定 = 0) Then

            '削除
            With gobjSyohn配列
                ' The company, store and terminal from the settings are set before the delete
                ' runs. Nothing else in this branch runs if FncTanakan_Delete returns False.
                .gintKAISYA = gintIni会社
                .gintTENPO = gintIni店舗
                .gintTNMTNO = gintIni端末
                If .FncTanakan_Delete() = True Then
                    ' Writes one batch per store in gintTenpo, and the arrays are re-created on
                    ' each pass. Every batch holds one entry per valid CSV row, so 3 valid rows
                    ' and 4 stores give four inserts of 3 entries each.
                    For intJ = 1 To gintTenpo_max
                        ReDim .mintKAISYA(gintYukouMax - 1)      '店別商品A会社CD
                        ReDim .mintTENPO(gintYukouMax - 1)       '店別商品A店舗CD
                        ReDim .mintTNMTNO(gintYukouMax - 1)      '店別商品A端末番号
                        ReDim .mintTTENPO(gintYukouMax - 1)      '店別商品A対象店舗CD
                        ReDim .mintTBUMON(gintYukouMax - 1)      '店別商品A対象部門CD
                        ReDim .mlngTJAN(gintYukouMax - 1)        '店別商品Aｼｬﾌﾀﾝｺｰﾄﾞ
                        ReDim .mintTYOU(gintYukouMax - 1)        '店別商品A陳列
                        ReDim .mintTANA(gintYukouMax - 1)        '店別商品A棚
                        ' intLine starts at -1 so the first valid row lands at index 0. Error rows
                        ' are skipped, so CSV index intI and array index intLine drift apart.
                        intLine = -1
                        For intI = 1 To intCSV_COUNT
                            If gudtSYOHN(intI).mintERR = 0 Then
                                intLine += 1
                                .mintKAISYA(intLine) = gintIni会社
                                .mintTENPO(intLine) = gintIni店舗
                                .mintTNMTNO(intLine) = gintIni端末
                                ' When item 2 is selected, each entry takes its store from its own
                                ' CSV row, and sub実行処理 sets gintTenpo_max to 1 so this loop runs
                                ' once. Otherwise the entry gets the current store
                                ' gintTenpo(intJ).
                                If gudt項目Data(2).intFlag = 1 Then
                                    .mintTTENPO(intLine) = gudtSYOHN(intI).mintTENPO
                                Else
                                    .mintTTENPO(intLine) = gintTenpo(intJ)
                                End If
                                .mintTBUMON(intLine) = 0
                                .mlngTJAN(intLine) = gudtSYOHN(intI).mlngCD
                                .mintTYOU(intLine) = 0
                                .mintTANA(intLine) = 0
                            End If
                        Next intI
                        ' gintMax is the number of filled entries, which is 0 when no row is valid
                        ' because intLine stays -1.
                        .gintMax = intLine + 1  '追加企画対応
                        If .FncTanakan_Insert配列() = False Then
                            Fnc商品MF_Get = False
                        End If
                    Next intJ
                    If Fnc商品MF_Get = True Then
                        If .FncSyohn_Select_F1280MTA(gdtbSyohn) = True Then
                            ' The select into gdtbSyohnH runs only when at least one of items 106
                            ' to 110 is selected. The store-fixed branch below checks only 109 and
                            ' 110.
                            If gudt項目Data(106).intFlag = 1 Or gudt項目Data(107).intFlag = 1 Or gudt項目Data(108).intFlag = 1 Or gudt項目Data(109).intFlag = 1 Or gudt項目Data(110).intFlag = 1 Then

                                If .FncSyohnH_Select_F1280MTA(gdtbSyohnH) = True Then
                                Else
                                    Fnc商品MF_Get = False
                                End If
                            End If
                        Else
                            Fnc商品MF_Get = False
                        End If
                    End If
                Else
                    Fnc商品MF_Get = False
                End If
            End With
            '店別の場合-----------------------------------------------------------------------------------------------------------
        Else
            '削除
            With gobjSyohn配列
                ' Store-fixed mode writes a single batch with target store 0 instead of one batch
                ' per store. Unlike the other branch, it stops at the first failure.
                .gintKAISYA = gintIni会社
                .gintTENPO = gintIni店舗
                .gintTNMTNO = gintIni端末
                If .FncTanakan_Delete() = True Then
                    ReDim .mintKAISYA(gintYukouMax - 1)      '店別商品A会社CD
                    ReDim .mintTENPO(gintYukouMax - 1)       '店別商品A店舗CD
                    ReDim .mintTNMTNO(gintYukouMax - 1)      '店別商品A端末番号
                    ReDim .mintTTENPO(gintYukouMax - 1)      '店別商品A対象店舗CD
                    ReDim .mintTBUMON(gintYukouMax - 1)      '店別商品A対象部門CD
                    ReDim .mlngTJAN(gintYukouMax - 1)        '店別商品Aｼｬﾌﾀﾝｺｰﾄﾞ
                    ReDim .mintTYOU(gintYukouMax - 1)        '店別商品A陳列
                    ReDim .mintTANA(gintYukouMax - 1)        '店別商品A棚
                    intLine = -1
                    For intI = 1 To intCSV_COUNT
                        If gudtSYOHN(intI).mintERR = 0 Then
                            intLine += 1
                            .mintKAISYA(intLine) = gintIni会社
                            .mintTENPO(intLine) = gintIni店舗
                            .mintTNMTNO(intLine) = gintIni端末
                            .mintTTENPO(intLine) = 0
                            .mintTBUMON(intLine) = 0
                            .mlngTJAN(intLine) = gudtSYOHN(intI).mlngCD
                            .mintTYOU(intLine) = 0
                            .mintTANA(intLine) = 0
                        End If
                    Next intI
                    .gintMax = intLine + 1  '追加企画対応
                    If .FncTanakan_Insert配列() = True Then
                        If .FncSyohn_Select_F1280MTA(gdtbSyohn) = True Then

                            If gudt項目Data(109).intFlag = 1 Or gudt項目Data(110).intFlag = 1 Then
                                If .FncSyohnH_Select_F1280MTA(gdtbSyohnH) = True Then
                                Else
                                    Fnc商品MF_Get = False
                                End If
                            End If
                        Else
                            Fnc商品MF_Get = False
                        End If
                    Else
                        Fnc商品MF_Get = False
                    End If
                Else
                    Fnc商品MF_Get = False
                End If
            End With
        End If

    End Function

    '---------------------------------------------------------------------
    '機能       : 商品実行処理
    '厳仙      : チェックボックスが選択されている事
    '返り値     : パラメータの設定値
    '機能説明   : パラメータの設定
    '備考       : 
    '---------------------------------------------------------------------
    Public Function sub実行処理() As Boolean

        ' Both switches are turned on at the start of every run.
        gblnInsert = True  '実行時挿入処理全体制御 2014/10/03 (T33120-0000)
        gblnUpdate = True  '実行時更新処理全体制御 2014/10/03 (T33120-0000)


        ' gintTenpo is 1-based, and index 0 is never filled. With item 2 selected, one zeroed
        ' entry is created, because Fnc商品MF_Get then takes the store from each CSV row. Otherwise
        ' each CD in gdtbTenpo is appended, so three store rows give gintTenpo_max 3 and entries 1
        ' to 3. With no store rows, gintTenpo_max stays 0 and the per-store loop in Fnc商品MF_Get
        ' inserts nothing.
        If gudt項目Data(2).intFlag = 1 Then

            gintTenpo_max = 1
            ReDim gintTenpo(gintTenpo_max)
        Else
            Dim intTenpo As Integer

            gintTenpo_max = 0

            For Each drwTarget As DataRow In gdtbTenpo.Rows
                ' CD is converted implicitly to Integer, so a null or non-numeric CD throws here.
                intTenpo = drwTarget("CD")

                gintTenpo_max += 1
                ReDim Preserve gintTenpo(gintTenpo_max)
                gintTenpo(gintTenpo_max) = intTenpo
            Next

        End If
        Return sub実行処理_Main()
    End Function

    '---------------------------------------------------------------------
    '機能       : 商品実行処理
    '厳仙      : チェックボックスが選択されている事
    '返り値     : パラメータの設定値
    '機能説明   : パラメータの設定
    '備考       : 
    '---------------------------------------------------------------------
    Private Function sub実行処理_Main() As Boolean

        sub実行処理_Main = True

        Dim intI As Integer

        Dim blnNFLG As Boolean

        RaiseEvent FooterMessageChanged("商品実行処理を開始しました。", False)
        ' The progress maximum is 1, plus 2 per store, plus 5, which gives 12 for 3 stores. This
        ' method reports 1 and 2 and then the last five values, and it reaches the maximum only on
        ' success.
        RaiseEvent ProgressInitialize(1 + gintTenpo_max * 2 + 5)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

        '税区分は表示だけ
        For intI = 2 To UBound(gobjSyohn配列.mbln有効)
            ' Every enable slot from index 2 upward is cleared first. Slots 0 and 1 keep their
            ' values, and only the loop below turns slots back on.
            gobjSyohn配列.mbln有効(intI) = False
        Next

        ' Applies the same mapping as sub各項目定義変換処理, but to gobjSyohn配列: 103 to slot 108, 104 to
        ' slot 121, 106 to 110 skipped, and any other item to its own slot.
        For intI = 2 To gintSyohn_Max
            Select Case intI
                Case 103
                    gobjSyohn配列.mbln有効(108) = Not (gudt項目Data(intI).intFlag = 0)
                Case 104  '外税額1'
                    gobjSyohn配列.mbln有効(121) = Not (gudt項目Data(intI).intFlag = 0)       '2020/09/21
                Case 106, 107, 108, 109, 110  '2016/05/19
                Case Else
                    gobjSyohn配列.mbln有効(intI) = Not (gudt項目Data(intI).intFlag = 0)

                    ' Selecting item 57 or 58 also enables slot 13 or 14 when item 13 or 14 is not
                    ' selected itself. The loop handles 13 and 14 earlier, so this later
                    ' assignment wins.
                    If intI = 57 Then   '外税額1'

                        If gudt項目Data(57).intFlag > 0 Then   '2015/10/19
                            If gudt項目Data(13).intFlag = 0 Then
                                gobjSyohn配列.mbln有効(13) = True
                            End If
                        End If

                    ElseIf intI = 58 Then   '外税額1'

                        If gudt項目Data(58).intFlag > 0 Then   '2015/10/19
                            If gudt項目Data(14).intFlag = 0 Then
                                gobjSyohn配列.mbln有効(14) = True
                            End If
                        End If

                    End If
            End Select

        Next intI

        ' The connection comes from gobjCommDB, and gobjSyohn配列 receives the same transaction
        ' object that is started on it.
        mcnnMate = gobjCommDB.mcnnMate

        'トランザクション開始
        mtrnOracle = mcnnMate.BeginTransaction

        'クラスにトランザクションをセット
        gobjSyohn配列.mtrnOracle = mtrnOracle
        Try

            RaiseEvent ProgressChanged(1)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

            'メイン処理
            If Fnc商品MF_Get() = True Then

                ' The work-table delete and inserts are committed on their own, and a fresh
                ' transaction begins. A later failure therefore rolls back only the insert, update
                ' and following steps, not the work table.
                mtrnOracle.Commit()
                mtrnOracle = mcnnMate.BeginTransaction
                gobjSyohn配列.mtrnOracle = mtrnOracle

                RaiseEvent ProgressChanged(2)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

                ' Each step runs only when the previous one returned True. A False result sets
                ' blnNFLG and the return value to False and skips every later step.
                If Fnc商品MF_処理_Insert() = True Then
                    If Fnc商品MF_処理_Update() = True Then

                        RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 1)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

                        If Fnc最終仕入_処理() = True Then

                            RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 2)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

                            '商品発注処理
                            If Fnc品番_処理() = True Then
                                ' The order steps run only when one of items 106 to 110 is
                                ' selected. Otherwise the run ends successfully after the
                                ' part-number step.
                                If gudt項目Data(106).intFlag = 1 Or gudt項目Data(107).intFlag = 1 Or gudt項目Data(108).intFlag = 1 Or gudt項目Data(109).intFlag = 1 Or gudt項目Data(110).intFlag = 1 Then  '2016/05/19

                                    RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 3)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

                                    If Fnc商品発注_Insert() = True Then

                                        RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 4)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応

                                        If Fnc商品発注_Update() = False Then
                                            blnNFLG = True
                                            sub実行処理_Main = False
                                        End If
                                    Else
                                        blnNFLG = True
                                        sub実行処理_Main = False
                                    End If
                                End If

                            Else
                                blnNFLG = True
                                sub実行処理_Main = False
                            End If

                        Else
                            blnNFLG = True
                            sub実行処理_Main = False
                        End If

                    Else
                        blnNFLG = True
                        sub実行処理_Main = False
                    End If
                Else
                    blnNFLG = True
                    sub実行処理_Main = False
                End If
            Else
                blnNFLG = True
                sub実行処理_Main = False
            End If
            ' The second transaction is committed only when no step failed. On failure nothing is
            ' committed and the error message is shown. An exception from any step skips both
            ' messages and reaches the caller.
            If blnNFLG = False Then
                'スナップショットを終了する
                mtrnOracle.Commit()
                RaiseEvent FooterMessageChanged("商品実行処理を終了しました。", False)
                RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 5)  '2014/08/02 (T32348) ProgressBarがMAXにならない修正対応
            Else
                RaiseEvent FooterMessageChanged("商品実行処理中にエラーが発生しました。", True)
            End If
        Finally
            ' Ends the transaction: one that was not committed is rolled back, also when a step
            ' throws, so the next run can begin its own on the same connection.
            mtrnOracle.Dispose()
        End Try

    End Function

    '---------------------------------------------------------------------
    '機能      : 品番処理
    '引数      : なし
    '返り値    : True = 正常、False = 異常
    '機能説明  : 
    '備考      : 
    '---------------------------------------------------------------------
    Private Function Fnc品番_処理() As Boolean

        ' Returns True without doing anything unless gintHinban_Syori is 1 and items 9 and 12 are
        ' both selected. In that case gintHinban_Co also keeps its previous value.
        Fnc品番_処理 = True

        Dim intI As Integer
        Dim strHinban As String
        Dim intJ As Integer
        Dim intK As Integer
        Dim intCSV_COUNT As Integer = gintCSV_File_Co

        If gintHinban_Syori = 1 Then

            If gudt項目Data(9).intFlag = 1 And gudt項目Data(12).intFlag = 1 Then

                gintHinban_Co = 0

                gobjSyohn配列.SubSyohn配列_ClearHinban()
                gobjSyohn配列.SubSyohn配列_ReDimHinban(gintYukouMax)

                intJ = -1
                For intI = 1 To intCSV_COUNT
                    ' Only error-free rows marked mblnTaisyou are considered. The key uses the
                    ' maker or the supplier code depending on gintSwitchMakerSiire, which is the
                    ' same choice subSyohn配列_Data_Hinban_set stores in mintMAKER.
                    If gudtSYOHN(intI).mintERR = 0 And gudtSYOHN(intI).mblnTaisyou = True Then

                        If gintSwitchMakerSiire = 0 Then
                            intK = gudtSYOHN(intI).mintMAKER
                        Else
                            intK = gudtSYOHN(intI).mintSIIRE
                        End If

                        strHinban = gudtSYOHN(intI).mstrHINBAN

                        ' FncHinban_Check1 returns False only for a pair not yet in gdtbHinban,
                        ' and it adds that pair, so each pair is written once. For example, rows
                        ' (5,"A"), (5,"A"), (5,"B") give intJ 1 and gintHinban_Co 2.
                        If Me.FncHinban_Check1(intK, strHinban) = False Then
                            intJ += 1
                            Call subSyohn配列_Data_Hinban_set(intI, intJ)
                        End If
                    End If
                Next
                With gobjSyohn配列
                    ' The insert is skipped when no new pair was found (intJ stays -1), and
                    ' gintHinban_Co then becomes 0.
                    If intJ > -1 Then
                        .gintMax = intJ + 1

                        If .FncHinban_Insert配列() = True Then
                        Else
                            Fnc品番_処理 = False
                        End If
                    End If
                End With

                gintHinban_Co = intJ + 1

            End If

        End If

    End Function
    '---------------------------------------------------------------------
    '機能      : 品番ＣＨＫ
    '引数      : なし
    '返り値    : True = 正常、False = 異常
    '機能説明  : 
    '備考      : 
    '---------------------------------------------------------------------
    Private Function FncHinban_Check1(ByVal intMaker As Integer, _
            ByVal strHinban As String) As Boolean
        FncHinban_Check1 = True
        Dim objParam(1) As Object
        Dim drwTarget As DataRow

        ' Rows.Find with two values needs gdtbHinban to have a two-column primary key, and the
        ' values are matched in key order to objParam. Without a primary key the call throws.
        objParam(0) = intMaker
        objParam(1) = strHinban

        drwTarget = gdtbHinban.Rows.Find(objParam)

        ' A missing pair is added to gdtbHinban immediately, so a second call with the same values
        ' finds it and returns True.
        If drwTarget Is Nothing Then
            'DataTableから、1行取得
            drwTarget = gdtbHinban.NewRow

            '値をセットします。
            drwTarget("MAKER") = intMaker
            drwTarget("HINBAN") = strHinban

            gdtbHinban.Rows.Add(drwTarget)
            FncHinban_Check1 = False
        Else
            FncHinban_Check1 = True
        End If

    End Function
    '---------------------------------------------------------------------
    '機能       : 商品配列
    '引数       : なし
    '返り値     : 
    '機能説明   : 
    '         : 
    '備考       : 
    '---------------------------------------------------------------------
    Private Sub subSyohn配列_Data_Hinban_set(ByVal intLine As Integer, ByVal intJ As Integer)

        ' Writes CSV row intLine into part-number slot intJ, which must already exist after
        ' SubSyohn配列_ReDimHinban.
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社
            ' Stores the same maker-or-supplier code that Fnc品番_処理 used as the duplicate key, so
            ' the stored value and the key agree.
            If gintSwitchMakerSiire = 0 Then
                .mintMAKER(intJ) = gudtSYOHN(intLine).mintMAKER
            Else
                .mintMAKER(intJ) = gudtSYOHN(intLine).mintSIIRE
            End If
            .mstrHINBAN(intJ) = gudtSYOHN(intLine).mstrHINBAN
            ' The name is trimmed and passed to fncTrimByteSize with a limit of 30.
            .mstrNM(intJ) = fncTrimByteSize(Trim(gudtSYOHN(intLine).mstrNM), 30)       '2014/06/03 (T32312)
            .mintKISETU(intJ) = gudtSYOHN(intLine).mintKISETU
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mintITAK(intJ) = gudtSYOHN(intLine).mintITAK

            ' Dates are formatted as yyyyMMdd and the time as HHmmss, and each is converted
            ' implicitly to the integer field, so 14:05:09 becomes 140509. HENDATE starts at 0.
            .mintSETDATE(intJ) = Format(Now(), "yyyyMMdd")
            .mintHENDATE(intJ) = 0
            .mintKOSDATE(intJ) = Format(Now(), "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now(), "HHmmss")

            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID

        End With

    End Sub

End Class
End Namespace
