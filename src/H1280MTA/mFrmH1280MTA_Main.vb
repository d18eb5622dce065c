' Reads one field of a reloaded CSV row into the matching member of the product row
' gudtSYOHN(intLine), with the item index intXml choosing the member. When the item's intCheck is
' 1, the value is checked against a master lookup or a date check. A failure sets mintERR and
' appends a comma-led message to mstrErr, so one row can collect several errors. Fixed value sets
' (tax codes, set flag, KINKYU, HKUBN) are checked whatever intCheck is, and both codes in items 3
' and 4 always go through the shared gobjJan checker. Some checks read members stored by earlier
' items of the same row, so item 9 must be stored before item 12 and item 68 before item 69.
' Indexes 190 to 192 carry row-level error markers instead of field data.
Option Strict Off
Option Explicit On

Imports H0291HO.H1280MTA.ModH1280MTA_Main
Imports H0291HO.ModH0291HO_Main
Imports H0291HO.My.Resources
Imports GrapeCity.ActiveReports

Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

#Region "CSV再読込"
    '''<summary>
    '''CSV再読込画面処理
    '''</summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        ' The result is set to True here and no path changes it, so a validation failure never
        ' shows in the return value. Failures are reported only through mintERR and mstrErr on the
        ' row. A field that CInt, CLng or CDec cannot convert raises an exception, which leaves
        ' the function before any member is stored.
        FncCSV_Data_Set = True

        Dim strItem As String = ""
        ' These defaults hold for indexes of 190 and above: strItem stays empty and intCheck stays
        ' 0, so no master or date check runs for those indexes.
        Dim intCheck As Integer = 0
        '項目のテーブル名を取得
        If intXml < 190 Then
            ' strItem is the item name used in error messages, and intCheck = 1 turns on the
            ' optional master or date check for this item.
            strItem = Trim(gudt項目Data(intXml).strName)
            intCheck = gudt項目Data(intXml).intCheck

        End If

        ' All assignments below write into the row given by intLine. A value is stored before it
        ' is checked, so an invalid value still stays in the row next to its error.
        With gudtSYOHN(intLine)

            ' Each Case converts trimmed text to the member's type. Indexes with no Case of their
            ' own, such as 1, 105 or 111 to 189, reach Case Else and change nothing.
            Select Case intXml
                Case 2
                    ' CInt rounds a decimal text to the nearest whole number, with halves going to
                    ' the even number, so "12.5" is stored as 12.
                    .mintTENPO = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncTenpo_Check(.mintTENPO) = False Then
                            .mintERR = 1
                            ' mstrErr always gains a leading comma. An empty mstrErr followed by
                            ' two failures gives ",msg1,msg2".
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintTENPO)
                        End If
                    End If
                Case 3
                    ' gobjJan is shared. mlngInJAN must be set before fncＪＡＮ_Chk is called,
                    ' because the check reads that property. This check runs even when intCheck is
                    ' 0.
                    .mlngCD = CLng(Trim(strData))
                    gobjJan.mlngInJAN = .mlngCD

                    If gobjJan.fncＪＡＮ_Chk() = False Then
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mlngCD)
                    End If
                Case 4
                    ' The same shared checker is reused for the second code. The value left in
                    ' gobjJan.mlngInJAN afterwards belongs to whichever of items 3 and 4 ran last.
                    .mlngSCD = CLng(Trim(strData))
                    gobjJan.mlngInJAN = .mlngSCD

                    If gobjJan.fncＪＡＮ_Chk() = False Then
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mlngSCD)
                    End If
                Case 5
                    .mstrNM = Trim(strData)
                Case 6
                    .mstrKANA = Trim(strData)
                Case 7
                    .mstrKIKAKU = Trim(strData)
                Case 8
                    .mintBUMON = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncBumon_Check(.mintBUMON) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintBUMON)
                        End If
                    End If
                Case 9
                    .mintMAKER = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncMaker_Check(.mintMAKER) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintMAKER)
                        End If
                    End If
                Case 10
                    .mintCLASS = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncClass_Check(.mintCLASS) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintCLASS)
                        End If
                    End If
                Case 11
                    .mintREPOT = CInt(Trim(strData))

                Case 12
                    .mstrHINBAN = Trim(strData)
                    If intCheck = 1 Then
                        ' The check pairs mstrHINBAN with .mintMAKER, so it uses whatever item 9
                        ' has stored in this row by this point. If item 9 has not run yet, the
                        ' check sees the member's earlier value.
                        If FncHinban_Check(.mintMAKER, .mstrHINBAN) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mstrHINBAN)
                        End If
                    End If
                Case 13
                    .mstrCOLOR = Trim(strData)
                Case 14
                    .mstrSSIZE = Trim(strData)
                Case 15 '売上消費税コード
                    .mintURITAX = CInt(Trim(strData))
                    ' Only 0, 1, 2 and 9 pass. Any other code, for example 5, is still stored, but
                    ' it sets mintERR to 1 and adds an invalid-value message.
                    If .mintURITAX = 0 Or .mintURITAX = 1 Or .mintURITAX = 2 Or .mintURITAX = 9 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mintURITAX)
                    End If
                    ' The 99 is written on every pass through this Case, whether or not the code
                    ' was valid.
                    gintURITAX = 99 'paramatarのURITAXに値をセットしない
                Case 16 '仕入消費税コード
                    .mintSIRTAX = CInt(Trim(strData))
                    If .mintSIRTAX = 0 Or .mintSIRTAX = 1 Or .mintSIRTAX = 2 Or .mintSIRTAX = 9 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mintSIRTAX)
                    End If
                    gintSIRTAX = 99 'paramatarのSIRTAXに値をセットしない
                Case 17
                    .mintITAK = CInt(Trim(strData))
                Case 18
                    .mintSETKUB = CInt(Trim(strData))
                    ' Only 0 and 1 pass. Other values are kept but flagged as invalid.
                    If .mintSETKUB = 0 Or .mintSETKUB = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mintSETKUB)
                    End If
                Case 19
                    .mintNKUBN1 = CInt(Trim(strData))
                Case 20 '日配区分
                    .mintNKUBN2 = CInt(Trim(strData))
                Case 21
                    .mintPBAISU = CInt(Trim(strData))
                    ' As with the tax codes, the 99 is written whatever value was read.
                    gintPBAISU = 99 'paramatarのPBAISUに値をセットしない
                Case 22
                    .mintMIX = CInt(Trim(strData))
                Case 23
                    .mintTANABAN = CInt(Trim(strData))
                Case 24
                    .mlngTANTO = CLng(Trim(strData))
                    If intCheck = 1 Then
                        If FncTanto_Check(.mlngTANTO) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mlngTANTO)
                        End If
                    End If
                Case 25
                    .mintSYUKYU = CInt(Trim(strData))
                    If intCheck = 1 Then
                        ' FncSName_Check takes a table number as its first argument and the code
                        ' to look up as its second. Table 21 is used here. Later items use tables
                        ' 17, 8, 6, 3, 60 and 61 to 66 in the same way.
                        If FncSName_Check(21, .mintSYUKYU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSYUKYU)
                        End If
                    End If
                Case 26 'DOSUU
                    ' CDec keeps the decimal digits that CInt would round away, so "1.25" is
                    ' stored as 1.25.
                    .mdecDOSUU = CDec(Trim(strData))
                Case 27
                    .mdecYOURYOU = CDec(Trim(strData))
                    If intCheck = 1 Then
                        ' The decimal value itself is passed to the lookup, so a fraction such as
                        ' 0.5 is looked up as it stands.
                        If FncSName_Check(17, .mdecYOURYOU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mdecYOURYOU)
                        End If
                    End If
                Case 28
                    .mdecIRISUU = CDec(Trim(strData))
                Case 29
                    .mintTANI = CInt(Trim(strData))

                Case 30 '定価
                    .mdecTEIKA = CDec(Trim(strData))

                Case 31 '見切
                    .mdecIDKIN = CDec(Trim(strData))

                Case 32
                    .mintSIIRE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSiire_Check(.mintSIIRE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSIIRE)
                        End If
                    End If
                Case 33
                    .mdecUKINS = CDec(Trim(strData))
                Case 34
                    .mdecUKIN = CDec(Trim(strData))
                Case 35
                    .mdecDKINS = CDec(Trim(strData))
                Case 36
                    .mdecDKIN = CDec(Trim(strData))
                Case 37
                    .mdecTUKINS = CDec(Trim(strData))
                Case 38
                    .mdecTUKIN = CDec(Trim(strData))
                Case 39
                    .mdecTDKINS = CDec(Trim(strData))
                Case 40
                    .mdecTDKIN = CDec(Trim(strData))

                Case 41
                    .mintSIIRE1 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSiire_Check(.mintSIIRE1) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSIIRE1)
                        End If
                    End If
                Case 42
                    .mdecUKINS1 = CDec(Trim(strData))
                Case 43
                    .mdecUKIN1 = CDec(Trim(strData))
                Case 44
                    .mdecDKINS1 = CDec(Trim(strData))
                Case 45
                    .mdecDKIN1 = CDec(Trim(strData))

                Case 46
                    .mintSIIRE2 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSiire_Check(.mintSIIRE2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSIIRE2)
                        End If
                    End If
                Case 47
                    .mdecUKINS2 = CDec(Trim(strData))
                Case 48
                    .mdecUKIN2 = CDec(Trim(strData))
                Case 49
                    .mdecDKINS2 = CDec(Trim(strData))
                Case 50
                    .mdecDKIN2 = CDec(Trim(strData))
                Case 51
                    .mdecKUKIN1 = CDec(Trim(strData))
                Case 52
                    .mdecKUKIN2 = CDec(Trim(strData))
                Case 53
                    .mdecKUKIN3 = CDec(Trim(strData))
                Case 54
                    ' Dates are held as integers. DateErrorMessage is given only the item name,
                    ' not the value, unlike the master and invalid-value messages.
                    .mintUDATE = CInt(Trim(strData))            '登録日時
                    If intCheck = 1 Then
                        If FncDate_Check(.mintUDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 55      '初回出荷日
                    .mintSSDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintSSDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 56      '最終出荷日
                    .mintESDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintESDATE) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 57      '色NO
                    .mintCOLONO = CInt(Trim(strData))
                    ' blnFlag is declared inside this Case, so it does not clash with the blnFlag
                    ' of Case 58. It stays True when intCheck is 0 or the lookup passes, and only
                    ' then is a name taken from the master.
                    Dim blnFlag As Boolean = True
                    If intCheck = 1 Then
                        If FncSName_Check(8, .mintCOLONO) = False Then  '項目名、値セットはチェック後行う
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintCOLONO)
                            blnFlag = False
                        End If
                    End If
                    If blnFlag = True Then
                        ' The name is filled in only when item 13 is not taken from the CSV
                        ' (intFlag 0). When it is taken, the mstrCOLOR read by Case 13 is kept.
                        ' gobjSyohn.mbln有効(13) is set to True together with the filled-in name.
                        If gudt項目Data(13).intFlag = 0 Then '項目取込しない場合　正常データの値細分をセット
                            gobjSyohn.mbln有効(13) = True
                            .mstrCOLOR = GetSNameNm(8, .mintCOLONO).Trim()
                            ' The name is passed through fncTrimByteSize with a limit of 10, so the
                            ' stored value fits the same length as an imported color.
                            .mstrCOLOR = fncTrimByteSize(.mstrCOLOR, 10)
                        End If
                    End If
                Case 58      'SIZENO
                    .mintSIZENO = CInt(Trim(strData))
                    Dim blnFlag As Boolean = True
                    If intCheck = 1 Then
                        If FncSName_Check(6, .mintSIZENO) = False Then  '項目名、値セットはチェック後行う
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSIZENO)
                            blnFlag = False
                        End If
                    End If
                    If blnFlag = True Then
                        ' This is the same rule as for the color. When item 14 is not imported,
                        ' the size name comes from master table 6 and is limited by fncTrimByteSize to
                        ' 10.
                        If gudt項目Data(14).intFlag = 0 Then '項目取込しない場合　正常データの値細分をセット
                            gobjSyohn.mbln有効(14) = True
                            ' The size name is looked up in table 6 with the code just read. It
                            ' replaces any mstrSSIZE only under the intFlag condition above.
                            .mstrSSIZE = GetSNameNm(6, .mintSIZENO).Trim()
                            .mstrSSIZE = fncTrimByteSize(.mstrSSIZE, 10)
                        End If
                    End If
                Case 59      '季節
                    .mintKISETU = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(3, .mintKISETU) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKISETU)
                        End If
                    End If
                Case 60      '原価外税
                    .mintGENKA = CInt(Trim(strData))
                Case 61      'プレス
                    .mintPRES = CInt(Trim(strData))
                Case 62      '企画コード1
                    .mintKIKAKCD1 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(61, .mintKIKAKCD1) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD1)
                        End If
                    End If
                Case 63      '企画コード2
                    .mintKIKAKCD2 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(62, .mintKIKAKCD2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD2)
                        End If
                    End If
                Case 64      '企画コード3
                    .mintKIKAKCD3 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(63, .mintKIKAKCD3) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD3)
                        End If
                    End If
                Case 65      '企画コード4
                    .mintKIKAKCD4 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(64, .mintKIKAKCD4) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD4)
                        End If
                    End If
                Case 66      '企画コード5
                    .mintKIKAKCD5 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(65, .mintKIKAKCD5) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD5)
                        End If
                    End If
                Case 67      '企画コード6
                    .mintKIKAKCD6 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(66, .mintKIKAKCD6) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintKIKAKCD6)
                        End If
                    End If
                Case 68      '日別発注停止区分
                    .mintHINKUBN1 = CInt(Trim(strData))
                Case 69      '日別発注停止
                    .mintHINKUBN2 = CInt(Trim(strData))
                    If intCheck = 1 Then
                        ' The table number comes from .mintHINKUBN1, which Case 68 stores, so item
                        ' 68 must be processed for this row before item 69. Otherwise the lookup
                        ' uses the member's earlier value as the table.
                        If FncSName_Check(.mintHINKUBN1, .mintHINKUBN2) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintHINKUBN2)
                        End If
                    End If
                Case 70  'Z個数
                    .mdecZKOSU = CDec(Trim(strData))
                Case 71  'Z金額 
                    .mdecZDKEI = CDec(Trim(strData))
                Case 72  'Z売上金額
                    .mdecZUKEI = CDec(Trim(strData))
                Case 73  'OPEN1
                    .mstrOPEN1 = Trim(strData)
                Case 74      '緊急区分
                    .mintKINKYU = CInt(Trim(strData))
                    ' Only 0 to 4 pass. A value such as 7 is stored but flagged as invalid.
                    If .mintKINKYU = 0 Or .mintKINKYU = 1 Or .mintKINKYU = 2 Or .mintKINKYU = 3 Or .mintKINKYU = 4 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mintKINKYU)
                    End If
                Case 75      '緊急変更日
                    .mintKDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintKDATE) = False Then
                            ' This date check sets mintERR to 9 instead of 1, as do items 96, 97
                            ' and 108. Because each failure overwrites mintERR, the row keeps the
                            ' value from the last failing field. A later failure of item 8 would
                            ' turn 9 back into 1.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                    '2017/12/01 改良要望対応(35) ココカラ
                Case 76
                    ' Items 76 to 95 come in pairs, an unsuffixed member followed by its S member,
                    ' for numbers 1 to 10. The even index always holds the unsuffixed member, for
                    ' example 76 for mdecHUkin1 and 77 for mdecHUkin1S. None of them are
                    ' validated.
                    .mdecHUkin1 = CDec(Trim(strData))          ''変更前原単価１
                Case 77
                    .mdecHUkin1S = CDec(Trim(strData))         ''変更前小売単価１
                Case 78
                    .mdecHUkin2 = CDec(Trim(strData))          ''変更前原単価２
                Case 79
                    .mdecHUkin2S = CDec(Trim(strData))         ''変更前小売単価２
                Case 80
                    .mdecHUkin3 = CDec(Trim(strData))          ''変更前原単価３
                Case 81
                    .mdecHUkin3S = CDec(Trim(strData))         ''変更前小売単価３
                Case 82
                    .mdecHUkin4 = CDec(Trim(strData))          ''変更前原単価４
                Case 83
                    .mdecHUkin4S = CDec(Trim(strData))         ''変更前小売単価４
                Case 84
                    .mdecHUkin5 = CDec(Trim(strData))          ''変更前原単価５
                Case 85
                    .mdecHUkin5S = CDec(Trim(strData))         ''変更前小売単価５
                Case 86
                    .mdecHUkin6 = CDec(Trim(strData))          ''変更前原単価６
                Case 87
                    .mdecHUkin6S = CDec(Trim(strData))         ''変更前小売単価６
                Case 88
                    .mdecHUkin7 = CDec(Trim(strData))          ''変更前原単価７
                Case 89
                    .mdecHUkin7S = CDec(Trim(strData))         ''変更前小売単価７
                Case 90
                    .mdecHUkin8 = CDec(Trim(strData))          ''変更前原単価８
                Case 91
                    .mdecHUkin8S = CDec(Trim(strData))         ''変更前小売単価８
                Case 92
                    .mdecHUkin9 = CDec(Trim(strData))          ''変更前原単価９
                Case 93
                    .mdecHUkin9S = CDec(Trim(strData))         ''変更前小売単価９
                Case 94
                    .mdecHUkin10 = CDec(Trim(strData))         ''変更前原単価10
                Case 95
                    .mdecHUkin10S = CDec(Trim(strData))        ''変更前小売単価10

                Case 96      '変更年月日
                    .mintHTDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintHTDATE) = False Then
                            ' As with item 75, a failure here sets mintERR to 9.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 97      '処理年月日
                    .mintSMDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintSMDATE) = False Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 98      '備考
                    .mstrMEMO = Trim(strData)
                    '2017/12/01 改良要望対応(35) ココマデ

                Case 99  '値入
                    ' CInt rounds here as well, so a decimal in the CSV is stored as a whole
                    ' number.
                    .mintNBRITU = CInt(Trim(strData))
                Case 100  'H発注単位 
                    .mintHMINSUU = CInt(Trim(strData))
                Case 101  'H発注限度数 
                    .mintHMAXSUU = CInt(Trim(strData))

                Case 102  '画像
                    .mstrGAZOU = Trim(strData)
                Case 103      'VMD区分
                    .mintMenKubn = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncSName_Check(60, .mintMenKubn) = False Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintMenKubn)
                        End If
                    End If
                Case 104  '重点商品 
                    .mintFPOINT = CInt(Trim(strData))
                    '2017/09/20 改良要望対応(34) ココカラ
                Case 106      '発注中区分
                    .mintHKUBN = CInt(Trim(strData))
                    ' Only 0 and 1 pass, and this check runs even when intCheck is 0.
                    If .mintHKUBN = 0 Or .mintHKUBN = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strItem, .mintHKUBN)
                    End If
                Case 107  '発注中ロット
                    .mdecHALOT = CDec(Trim(strData))
                Case 108      '発注中発注日
                    .mintHATDATE = CInt(Trim(strData))
                    If intCheck = 1 Then
                        If FncDate_Check(.mintHATDATE) = False Then
                            ' This date also sets mintERR to 9 on failure, unlike items 54 to 56,
                            ' which set 1.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 109      '発注中発注先
                    .mintHATEN = CInt(Trim(strData))
                    '2017/09/20 改良要望対応(34) ココマデ
                Case 110
                    .mdecTZAIKO = CDec(Trim(strData))

                Case 190
                    ' Index 190 carries no data. Its presence alone sets mintERR to 1, and strData
                    ' is ignored.
                    .mintERR = 1

                Case 191
                    ' Index 191 appends strData as it stands, without trimming and without an item
                    ' name, and does not change mintERR.
                    .mstrErr = .mstrErr & "," & strData

                Case 192
                    ' Index 192 sets mintERR to 9 and replaces any 1 set earlier in the row. A
                    ' later failing check can set it back to 1.
                    .mintERR = 9

                ' Unhandled indexes leave the row unchanged, and the function still returns True.
                Case Else

            End Select
        End With

    End Function
#End Region

End Class
End Namespace
