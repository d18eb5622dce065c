' Registers new product master rows taken from CSV. Each error-free row whose store and
' product-code key is not yet in the in-memory table gdtbSyohn is copied into the shared array
' object gobjSyohn配列. That object is then handed to its own insert, delete and insert-select
' methods, with an optional change-history insert. Two layouts exist: one batch per store, or a
' store-0 batch followed by per-store copies of the same rows. The array must be cleared, resized,
' filled by slot index and given gintMax before any of its write calls. A separate helper draws
' the next number from an Oracle sequence over the form's command and connection.
Imports Oracle.DataAccess.Client

Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits Form

    '========================================================================================
    '   Module  :   商品MF処理（Insert）
    '========================================================================================
    Private Function Fnc商品MF_処理_Insert() As Boolean

        Dim lngI As Integer
        Dim lngRow As Integer
        Dim lngMax As Integer
        ' lngJ is the zero-based slot in gobjSyohn配列 and starts at -1, so lngJ + 1 is the number
        ' of rows collected so far for the current batch.
        Dim lngJ As Integer
        Dim inttencd As Integer
        Dim longSyohnCD As Long

        ' Starts as True and is only ever set to False by a failed array call; processing does not
        ' stop on a failure, so later stores are still attempted and the caller gets one combined
        ' result.
        Fnc商品MF_処理_Insert = True

        ' gintCSV_File_Co is used as the last index of gudtSYOHN, so rows are read from index 1 to
        ' that count; a count of 0 leaves every row loop empty and nothing is collected.
        lngMax = gintCSV_File_Co
        ' Both registration counters are reset on every call, even when gblnInsert is not True;
        ' only the insert counter is raised below.
        gintTouroku_ICo = 0
        gintTouroku_UCo = 0

        ' When gblnInsert is not True the function returns True without touching the array.
        If gblnInsert = True Then

            ' gint店舗固定 = 0 builds and writes one batch per store; any other value writes a single
            ' store-0 batch first and then builds a per-store copy for each store.
            If gint店舗固定 = 0 Then
                ' gintTenpo is read from index 1 up to gintTenpo_max, so the store list is
                ' one-based.
                For lngI = 1 To gintTenpo_max
                    ' The same array object serves every batch, so it is cleared and resized to
                    ' gintYukouMax before each store's rows are placed in it; slots are filled by
                    ' index, so gintYukouMax must cover the number of rows collected.
                    Call gobjSyohn配列.SubSyohn配列_Clear()
                    Call gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                    lngJ = -1
                    For lngRow = 1 To lngMax
                        With gudtSYOHN(lngRow)
                            ' Rows with a nonzero mintERR are skipped entirely: they take no slot
                            ' and are not marked.
                            If .mintERR = 0 Then
                                ' When item definition 2 has intFlag = 1, the store code comes
                                ' from the CSV row itself; otherwise every row gets the store of
                                ' the current pass, e.g. pass lngI = 2 uses gintTenpo(2) for all
                                ' rows.
                                If gudt項目Data(2).intFlag = 1 Then
                                    inttencd = .mintTENPO
                                Else
                                    inttencd = gintTenpo(lngI)
                                End If
                                longSyohnCD = .mlngCD
                                ' A False result means the store and code key is not yet in
                                ' gdtbSyohn, so only products new to that store are collected.
                                If FncSyohn_Check(inttencd, longSyohnCD) = False Then
                                    ' mblnTaisyou marks the CSV row as collected for registration;
                                    ' it is set here and never cleared in this function.
                                    .mblnTaisyou = True

                                    ' The slot index is advanced before the copy, so the first
                                    ' collected row lands in slot 0.
                                    lngJ = lngJ + 1

                                    ' With automatic tax in/out enabled, these two calls run on
                                    ' gudtSYOHN(lngRow) before the copy, so anything they change
                                    ' in the row is what goes into the array.
                                    If gintAutoTaxInOut_In = 1 Then
                                        Call SubBumonTaxkubn_Get_Insert(lngRow)
                                        Call SubAutoTaxInOut_Main(lngRow)
                                    End If

                                    Call subSyohn配列_Data_In_set(inttencd, lngRow, lngJ)

                                    ' Processing date and time are stored as integers from
                                    ' separate Now calls, e.g. 14:05:09 becomes 140509; the
                                    ' eight-digit yyyyMMdd form also fits in an Integer.
                                    .mintSyoriDate = CInt(Format(Now, "yyyyMMdd"))
                                    .mintSyoriTime = CInt(Format(Now, "HHmmss"))
                                End If
                            End If
                        End With
                    Next

                    '20200714 テーブル種類変更 Start
                    With gobjSyohn配列
                        ' lngJ stays -1 when no row qualified for this store; then no array call
                        ' is made and the count below adds 0.
                        If lngJ > -1 Then
                            ' gintMax tells the array object how many slots are filled, e.g. lngJ
                            ' = 4 means slots 0 to 4 and gintMax = 5.
                            .gintMax = lngJ + 1
                            ' The three calls run in order and each runs only if the previous one
                            ' returned True; a failure at any step skips the rest for this store
                            ' and sets the result to False.
                            If .FncSyohn_InSert配列() = True Then
                                If .FncSSyohn_Delete配列() = True Then
                                    If .FncSSyohn_InsertSelect配列 = True Then
                                        ' Change history is written only when the ini flag is 1
                                        ' and all three writes succeeded; its header fields are
                                        ' set on the array object before FncSyohnPR_InsertSelect配列
                                        ' is called.
                                        If gintInI商品変更履歴 = 1 Then
                                            .mintPR_MODE = 1        '更新区分=Insert
                                            .mintPR_TNMTNO = gintIni端末
                                            .mlngPR_TANTO = glngIni担当者
                                            .mstrPR_PGMID = gstrPGMID
                                            .mintPR_DATE = CInt(Format(Now, "yyyyMMdd"))    '日付と時間は、配列にセットできなそうかも？
                                            .mintPR_TIME = CInt(Format(Now, "HHmmss"))
                                            If .FncSyohnPR_InsertSelect配列() = True Then
                                            Else
                                                Fnc商品MF_処理_Insert = False
                                            End If
                                        End If
                                    Else
                                        Fnc商品MF_処理_Insert = False
                                    End If
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            Else
                                Fnc商品MF_処理_Insert = False
                            End If
                        End If

                    End With

                    ' The count is added even when a write for this store failed, so it counts
                    ' rows collected rather than rows confirmed, e.g. 3 stores with 5 new rows
                    ' each give 15.
                    gintTouroku_ICo = gintTouroku_ICo + (lngJ + 1)

                Next
            Else


                ' In the fixed-store layout the first batch is built once, keyed to store 0 only.
                Call gobjSyohn配列.SubSyohn配列_Clear()
                Call gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                lngJ = -1

                For lngRow = 1 To lngMax
                    With gudtSYOHN(lngRow)
                        If .mintERR = 0 Then

                            ' Store 0 is used both for the duplicate check and as the store code
                            ' written into each slot.
                            inttencd = 0
                            longSyohnCD = .mlngCD

                            If FncSyohn_Check(inttencd, longSyohnCD) = False Then
                                .mblnTaisyou = True

                                lngJ = lngJ + 1

                                If gintAutoTaxInOut_In = 1 Then
                                    Call SubBumonTaxkubn_Get_Insert(lngRow)
                                    Call SubAutoTaxInOut_Main(lngRow)
                                End If

                                Call subSyohn配列_Data_In_set(inttencd, lngRow, lngJ)

                                .mintSyoriDate = CInt(Format(Now, "yyyyMMdd"))
                                .mintSyoriTime = CInt(Format(Now, "HHmmss"))

                            End If
                        End If
                    End With
                Next

                '20200714 テーブル種類変更 Start
                With gobjSyohn配列
                    If lngJ > -1 Then
                        .gintMax = lngJ + 1
                        ' The store-0 batch uses only FncSyohn_InSert配列; the delete and
                        ' insert-select steps run per store in the pass below.
                        If .FncSyohn_InSert配列() = True Then
                            If gintInI商品変更履歴 = 1 Then
                                .mintPR_MODE = 1        '更新区分=Insert
                                .mintPR_TNMTNO = gintIni端末
                                .mlngPR_TANTO = glngIni担当者
                                .mstrPR_PGMID = gstrPGMID
                                .mintPR_DATE = CInt(Format(Now, "yyyyMMdd"))    '日付と時間は、配列にセットできなそうかも？
                                .mintPR_TIME = CInt(Format(Now, "HHmmss"))
                                If .FncSyohnPR_InsertSelect配列() = True Then
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            End If
                        Else
                            Fnc商品MF_処理_Insert = False
                        End If
                    End If
                End With

                ' Assigned rather than added, so the insert count reflects only the store-0 batch;
                ' the per-store pass below leaves it unchanged.
                gintTouroku_ICo = lngJ + 1

                ' Each store gets its own batch built from the same CSV rows, with the array
                ' cleared and resized again before filling.
                For lngI = 1 To gintTenpo_max
                    Call gobjSyohn配列.SubSyohn配列_Clear()
                    Call gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                    lngJ = -1
                    For lngRow = 1 To lngMax
                        With gudtSYOHN(lngRow)
                            If .mintERR = 0 Then
                                inttencd = gintTenpo(lngI)
                                longSyohnCD = .mlngCD
                                ' The duplicate check is still made against store 0, while the
                                ' slot receives the real store code inttencd.
                                If FncSyohn_Check(0, longSyohnCD) = False Then
                                    ' This pass does not set mblnTaisyou or the processing stamps;
                                    ' those are set only in the store-0 pass.
                                    lngJ = lngJ + 1

                                    If gintAutoTaxInOut_In = 1 Then
                                        Call SubBumonTaxkubn_Get_Insert(lngRow)
                                        Call SubAutoTaxInOut_Main(lngRow)
                                    End If

                                    Call subSyohn配列_Data_In_set(inttencd, lngRow, lngJ)
                                End If
                            End If
                        End With
                    Next

                    With gobjSyohn配列
                        If lngJ > -1 Then
                            .gintMax = lngJ + 1

                            ' Per store only the delete and then FncSSyohn_InsertSelect配列_Ten0
                            ' run, the second only if the first returned True; a failure sets
                            ' False and the loop moves on to the next store.
                            If .FncSSyohn_Delete配列() = True Then
                                If .FncSSyohn_InsertSelect配列_Ten0() = True Then
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            Else
                                Fnc商品MF_処理_Insert = False
                            End If
                        End If
                    End With
                Next

            End If

        End If
    End Function
    '---------------------------------------------------------------------------------------
    '   Module  ： 商品重複チェック
    '   Date    ： 2005/01/31
    '   Parma   ： 戻り値   -   True:重複あり   False:重複なし
    '---------------------------------------------------------------------------------------
    Private Function FncSyohn_Check(intTenpo As Integer, lngJAN As Long) As Boolean

        Dim objRow As DataRow
        ' The key order must match gdtbSyohn's primary key columns, store first and product code
        ' second; Rows.Find throws if the table has no primary key or the number of key values
        ' differs.
        Dim strKeys(1) As Object

        FncSyohn_Check = False

        strKeys(0) = intTenpo
        strKeys(1) = lngJAN
        ' Find returns Nothing when no row matches, which this function reports as False, meaning
        ' no duplicate.
        objRow = gdtbSyohn.Rows.Find(strKeys)

        If objRow Is Nothing Then   '20191118 追加
            FncSyohn_Check = False
        Else
            FncSyohn_Check = True
        End If

    End Function

    ''---------------------------------------------------------------------------------------
    ''   Module  ： 商品H重複チェック
    ''   Date    ： 2005/01/31
    ''   Parma   ： 戻り値   -   True:重複あり   False:重複なし
    ''---------------------------------------------------------------------------------------
    Private Function FncSyohnH_Check(intTenpo As Integer, lngJAN As Long) As Boolean

        ' Same rule as FncSyohn_Check, but against gdtbSyohnH.
        Dim objRow As DataRow
        Dim strKeys(1) As Object

        FncSyohnH_Check = False

        ' gdtbSyohnH needs the same two-column primary key, store then product code, for this
        ' lookup to work.
        strKeys(0) = intTenpo
        strKeys(1) = lngJAN
        objRow = gdtbSyohnH.Rows.Find(strKeys)

        If objRow Is Nothing Then   '20191118 追加
            FncSyohnH_Check = False
        Else
            FncSyohnH_Check = True
        End If

    End Function

    '---------------------------------------------------------------------------------------
    ''   Module  ： 商品情報データセット
    '---------------------------------------------------------------------------------------
    Private Sub subSyohn配列_Data_In_set(intTenpo As Integer, intLine As Integer, intJ As Integer)

        ' Copies one CSV row, intLine indexing gudtSYOHN, into slot intJ of the shared array; intJ
        ' must lie within the size given to SubSyohn配列_ReDim. The store code comes from the caller
        ' rather than the row, so the same row can be written under several stores.
        With gobjSyohn配列

            ' The company code always comes from the ini setting, never from the CSV row.
            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD
            .mlngSCD(intJ) = gudtSYOHN(intLine).mlngSCD
            .mstrNM(intJ) = gudtSYOHN(intLine).mstrNM
            .mstrKANA(intJ) = gudtSYOHN(intLine).mstrKANA
            .mstrKIKAKU(intJ) = gudtSYOHN(intLine).mstrKIKAKU
            .mintBUMON(intJ) = gudtSYOHN(intLine).mintBUMON
            .mintMAKER(intJ) = gudtSYOHN(intLine).mintMAKER
            .mintCLASS(intJ) = gudtSYOHN(intLine).mintCLASS
            .mintREPOT(intJ) = gudtSYOHN(intLine).mintREPOT
            .mstrHINBAN(intJ) = gudtSYOHN(intLine).mstrHINBAN
            .mstrCOLOR(intJ) = gudtSYOHN(intLine).mstrCOLOR
            .mstrSSIZE(intJ) = gudtSYOHN(intLine).mstrSSIZE
            .mintURITAX(intJ) = gudtSYOHN(intLine).mintURITAX
            .mintSIRTAX(intJ) = gudtSYOHN(intLine).mintSIRTAX
            .mintITAK(intJ) = gudtSYOHN(intLine).mintITAK
            .mintSETKUB(intJ) = gudtSYOHN(intLine).mintSETKUB
            .mintNKUBN1(intJ) = gudtSYOHN(intLine).mintNKUBN1
            .mintNKUBN2(intJ) = gudtSYOHN(intLine).mintNKUBN2
            .mintPBAISU(intJ) = gudtSYOHN(intLine).mintPBAISU
            .mintMIX(intJ) = gudtSYOHN(intLine).mintMIX
            .mintTANABAN(intJ) = gudtSYOHN(intLine).mintTANABAN
            .mlngTANTO(intJ) = gudtSYOHN(intLine).mlngTANTO
            .mintSYUKYU(intJ) = gudtSYOHN(intLine).mintSYUKYU
            .mdecDOSUU(intJ) = gudtSYOHN(intLine).mdecDOSUU
            .mdecYOURYOU(intJ) = gudtSYOHN(intLine).mdecYOURYOU
            .mdecIRISUU(intJ) = gudtSYOHN(intLine).mdecIRISUU
            .mintTANI(intJ) = gudtSYOHN(intLine).mintTANI
            .mdecTEIKA(intJ) = gudtSYOHN(intLine).mdecTEIKA                         '20191004 mdecTEIKA->mdecTEIKA 変更
            .mdecIDKIN(intJ) = gudtSYOHN(intLine).mdecIDKIN
            .mintSIIRE(intJ) = gudtSYOHN(intLine).mintSIIRE
            .mdecUKINS(intJ) = gudtSYOHN(intLine).mdecUKINS
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mdecDKINS(intJ) = gudtSYOHN(intLine).mdecDKINS
            .mdecDKIN(intJ) = gudtSYOHN(intLine).mdecDKIN
            .mdecTUKINS(intJ) = gudtSYOHN(intLine).mdecTUKINS
            .mdecTUKIN(intJ) = gudtSYOHN(intLine).mdecTUKIN
            .mdecTDKINS(intJ) = gudtSYOHN(intLine).mdecTDKINS
            .mdecTDKIN(intJ) = gudtSYOHN(intLine).mdecTDKIN
            .mintSIIRE1(intJ) = gudtSYOHN(intLine).mintSIIRE1
            .mdecUKINS1(intJ) = gudtSYOHN(intLine).mdecUKINS1
            .mdecUKIN1(intJ) = gudtSYOHN(intLine).mdecUKIN1
            .mdecDKINS1(intJ) = gudtSYOHN(intLine).mdecDKINS1
            .mdecDKIN1(intJ) = gudtSYOHN(intLine).mdecDKIN1
            .mintSIIRE2(intJ) = gudtSYOHN(intLine).mintSIIRE2
            .mdecUKINS2(intJ) = gudtSYOHN(intLine).mdecUKINS2
            .mdecUKIN2(intJ) = gudtSYOHN(intLine).mdecUKIN2
            .mdecDKINS2(intJ) = gudtSYOHN(intLine).mdecDKINS2
            .mdecDKIN2(intJ) = gudtSYOHN(intLine).mdecDKIN2
            .mdecKUKIN1(intJ) = gudtSYOHN(intLine).mdecKUKIN1
            .mdecKUKIN2(intJ) = gudtSYOHN(intLine).mdecKUKIN2
            .mdecKUKIN3(intJ) = gudtSYOHN(intLine).mdecKUKIN3
            .mintUDATE(intJ) = gudtSYOHN(intLine).mintUDATE
            .mintSSDATE(intJ) = gudtSYOHN(intLine).mintSSDATE
            .mintESDATE(intJ) = gudtSYOHN(intLine).mintESDATE
            .mintCOLONO(intJ) = gudtSYOHN(intLine).mintCOLONO
            .mintSIZENO(intJ) = gudtSYOHN(intLine).mintSIZENO
            .mintKISETU(intJ) = gudtSYOHN(intLine).mintKISETU
            .mintGENKA(intJ) = gudtSYOHN(intLine).mintGENKA
            .mintPRES(intJ) = gudtSYOHN(intLine).mintPRES
            .mintKIKAKCD1(intJ) = gudtSYOHN(intLine).mintKIKAKCD1
            .mintKIKAKCD2(intJ) = gudtSYOHN(intLine).mintKIKAKCD2
            .mintKIKAKCD3(intJ) = gudtSYOHN(intLine).mintKIKAKCD3
            .mintKIKAKCD4(intJ) = gudtSYOHN(intLine).mintKIKAKCD4
            .mintKIKAKCD5(intJ) = gudtSYOHN(intLine).mintKIKAKCD5
            .mintKIKAKCD6(intJ) = gudtSYOHN(intLine).mintKIKAKCD6
            .mintHINKUBN1(intJ) = gudtSYOHN(intLine).mintHINKUBN1
            .mintHINKUBN2(intJ) = gudtSYOHN(intLine).mintHINKUBN2
            .mdecZKOSU(intJ) = gudtSYOHN(intLine).mdecZKOSU
            .mdecZDKEI(intJ) = gudtSYOHN(intLine).mdecZDKEI
            .mdecZUKEI(intJ) = gudtSYOHN(intLine).mdecZUKEI
            .mstrOPEN1(intJ) = gudtSYOHN(intLine).mstrOPEN1
            .mintKINKYU(intJ) = gudtSYOHN(intLine).mintKINKYU
            .mintKDATE(intJ) = gudtSYOHN(intLine).mintKDATE
            .mdecHUkin1(intJ) = gudtSYOHN(intLine).mdecHUkin1
            .mdecHUkin1S(intJ) = gudtSYOHN(intLine).mdecHUkin1S
            .mdecHUkin2(intJ) = gudtSYOHN(intLine).mdecHUkin2
            .mdecHUkin2S(intJ) = gudtSYOHN(intLine).mdecHUkin2S
            .mdecHUkin3(intJ) = gudtSYOHN(intLine).mdecHUkin3
            .mdecHUkin3S(intJ) = gudtSYOHN(intLine).mdecHUkin3S
            .mdecHUkin4(intJ) = gudtSYOHN(intLine).mdecHUkin4
            .mdecHUkin4S(intJ) = gudtSYOHN(intLine).mdecHUkin4S
            .mdecHUkin5(intJ) = gudtSYOHN(intLine).mdecHUkin5
            .mdecHUkin5S(intJ) = gudtSYOHN(intLine).mdecHUkin5S
            .mdecHUkin6(intJ) = gudtSYOHN(intLine).mdecHUkin6
            .mdecHUkin6S(intJ) = gudtSYOHN(intLine).mdecHUkin6S
            .mdecHUkin7(intJ) = gudtSYOHN(intLine).mdecHUkin7
            .mdecHUkin7S(intJ) = gudtSYOHN(intLine).mdecHUkin7S
            .mdecHUkin8(intJ) = gudtSYOHN(intLine).mdecHUkin8
            .mdecHUkin8S(intJ) = gudtSYOHN(intLine).mdecHUkin8S
            .mdecHUkin9(intJ) = gudtSYOHN(intLine).mdecHUkin9
            .mdecHUkin9S(intJ) = gudtSYOHN(intLine).mdecHUkin9S
            .mdecHUkin10(intJ) = gudtSYOHN(intLine).mdecHUkin10
            .mdecHUkin10S(intJ) = gudtSYOHN(intLine).mdecHUkin10S
            .mintHTDATE(intJ) = gudtSYOHN(intLine).mintHTDATE
            .mintSMDATE(intJ) = gudtSYOHN(intLine).mintSMDATE
            .mstrMEMO(intJ) = gudtSYOHN(intLine).mstrMEMO
            .mintNBRitu(intJ) = gudtSYOHN(intLine).mintNBRITU
            .mintHMINSUU(intJ) = gudtSYOHN(intLine).mintHMINSUU
            .mintHMAXSUU(intJ) = gudtSYOHN(intLine).mintHMAXSUU
            .mstrGAZOU(intJ) = gudtSYOHN(intLine).mstrGAZOU
            .mintHINBAN_N(intJ) = gudtSYOHN(intLine).mintHinban_N
            .mintCOLOR_N(intJ) = gudtSYOHN(intLine).mintColor_N
            .mintHKOSU(intJ) = gudtSYOHN(intLine).mintHKosu
            .mintHCDATE(intJ) = gudtSYOHN(intLine).mintHCDate
            .mintBHDATE(intJ) = gudtSYOHN(intLine).mintBHDate
            .mintMenKubn(intJ) = gudtSYOHN(intLine).mintMenKubn
            .mintFPOINT(intJ) = gudtSYOHN(intLine).mintFPOINT

            ' Setting date and creation date and time come from the current clock, while the
            ' change and deletion dates start at 0 for a new row.
            .mintSETDATE(intJ) = CInt(Format(Now, "yyyyMMdd"))
            .mintHENDATE(intJ) = 0  '変更日付
            .mintDELDATE(intJ) = 0  '削除日付

            .mintKOSDATE(intJ) = CInt(Format(Now, "yyyyMMdd"))
            .mintKOSTIME(intJ) = CInt(Format(Now, "HHmmss"))
            ' Terminal number and program ID record where the row was created and are the same for
            ' every slot in a batch.
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID
            .mintDATE(intJ) = CInt(Format(Now, "yyyyMMdd"))

        End With

    End Sub

    '---------------------------------------------------------------------------------------
    ''   Module  ： 商品H情報データセット
    '---------------------------------------------------------------------------------------
    Private Sub subSyohnH配列_Data_In_set(intTenpo As Integer, intLine As Integer, intJ As Integer)

        ' Writes into the same gobjSyohn配列 object as subSyohn配列_Data_In_set, but fills only the
        ' key columns, five fields from the CSV row and the stamps; slot intJ must already exist.
        With gobjSyohn配列

            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD

            .mintHKUBN(intJ) = gudtSYOHN(intLine).mintHKUBN
            .mintHATEN(intJ) = gudtSYOHN(intLine).mintHATEN
            .mdecHALOT(intJ) = gudtSYOHN(intLine).mdecHALOT
            .mdecTZAIKO(intJ) = gudtSYOHN(intLine).mdecTZAIKO

            ' mintZHADATE is forced to 0 rather than copied from the row.
            .mintZHADATE(intJ) = 0  '281対応
            .mintHATDATE(intJ) = gudtSYOHN(intLine).mintHATDATE

            .mintSETDATE(intJ) = CInt(Format(Now, "yyyyMMdd"))
            .mintHENDATE(intJ) = 0  '変更日付
            .mintKOSDATE(intJ) = CInt(Format(Now, "yyyyMMdd"))
            .mintKOSTIME(intJ) = CInt(Format(Now, "HHmmss"))
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID

        End With

    End Sub
    ''---------------------------------------------------------------------------------------
    ''   Module  ： 商品SEQ取得
    ''   Date    ： 2005/01/31
    ''   Parma   ： 戻り値   -   商品SEQ
    ''---------------------------------------------------------------------------------------
    Private Function FncSyohnSEQ_Get() As Integer
        ' Each call takes the next value of the Oracle sequence SYOHNSEQ_888, so a value is used
        ' up even if the caller discards it; a result of 0 means the query failed or returned no
        ' row.
        Dim strSQL As String
        Dim lngSEQ As Integer

        FncSyohnSEQ_Get = 0

        lngSEQ = 0

        strSQL = ""
        strSQL = strSQL & "SELECT SYOHNSEQ_888.NEXTVAL FROM DUAL "

        Try

            ' Uses the form's shared command and connection; ExecuteReader needs mcnnMate to be
            ' open already.
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mdrdMate = mcmdMate.ExecuteReader

            With mdrdMate
                If .Read Then
                    ' CInt converts the Oracle number; a value beyond Integer range throws inside
                    ' the Try and the function ends up returning 0.
                    lngSEQ = CInt(.Item(0))
                End If
            End With

        Catch objException As Exception
            ' A failure is only logged with the program ID and the SQL text; the exception itself
            ' is not passed on, and the caller receives 0.
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
        End Try
        mdrdMate.Close()

        FncSyohnSEQ_Get = lngSEQ
    End Function
End Class
End Namespace
