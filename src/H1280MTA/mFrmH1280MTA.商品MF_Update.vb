' Applies validated CSV product rows (gudtSYOHN, indexed 1 to gintCSV_File_Co) to the product
' master, the product order records and the last-purchase records, one store at a time. Each pass
' clears and resizes the shared batch object gobjSyohn配列, copies qualifying rows into its slots 0
' to intF, sets gintMax to the slot count, and then calls its batch database methods. A failed
' call makes the function return False, but the remaining stores are still processed.
' Fnc商品MF_処理_Update marks each row it applies with mblnTaisyou, and the per-store order and
' last-purchase steps take only marked rows, so it must run first. When gint店舗固定 is nonzero,
' master and order data are handled under store 0, and store copies are written afterwards.
Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

#Region "SubFncClass"
    ''' <summary>
    ''' Updates master entries for CSV rows whose product FncSyohn_Check finds, and counts them in
    ''' gintTouroku_UCo. Rows whose product is not found are skipped here. When gblnUpdate is not
    ''' True, nothing is done and the function returns True.
    ''' </summary>
    Private Function Fnc商品MF_処理_Update() As Boolean

        Fnc商品MF_処理_Update = True


        Dim intF As Integer
        Dim intI As Integer
        Dim intTenpo As Integer
        Dim lngJAN As Long
        ' gudtSYOHN is read from index 1 up to and including this count.
        Dim intMax As Integer = gintCSV_File_Co

        ' The counter is reset even when gblnUpdate is False, so it reads 0 in that case.
        gintTouroku_UCo = 0
        If gblnUpdate = True Then

            ' Zero means per-store mode: a batch is built and written for each store in
            ' gintTenpo(1) to gintTenpo(gintTenpo_max).
            If gint店舗固定 = 0 Then
                For intT As Integer = 1 To gintTenpo_max
                    ' The batch is reset and resized to gintYukouMax before each store, and intF
                    ' restarts at -1, so slot numbers begin at 0 for every store.
                    gobjSyohn配列.SubSyohn配列_Clear()
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                    intF = -1
                    For intI = 1 To intMax
                        With gudtSYOHN(intI)
                            If .mintERR = 0 Then
                                ' When item 2 is flagged, the row's own store code is used on
                                ' every pass of intT. Otherwise the row is applied to the store of
                                ' the current pass.
                                If gudt項目Data(2).intFlag = 1 Then
                                    intTenpo = .mintTENPO
                                Else
                                    intTenpo = gintTenpo(intT)
                                End If
                                lngJAN = .mlngCD
                                If FncSyohn_Check(intTenpo, lngJAN) = True Then
                                    ' Marks the row as applied to the master. The order and
                                    ' last-purchase steps filter on this flag.
                                    .mblnTaisyou = True
                                    intF = intF + 1

                                    '配列設定
                                    If gintAutoTaxInOut_Up = 1 Then '自動変更
                                        ' Auto tax calculation runs only when gintAutoTaxInOut_Up
                                        ' is 1. SubBumonTaxkubn_Get_Insert first loads the
                                        ' department and tax-class globals from this row.
                                        SubBumonTaxkubn_Get_Insert(intI)    '仮値セット
                                        SubAutoTaxInOut_Main(intI)
                                    End If
                                    ' intF is incremented before the call, so the first matching
                                    ' row goes into slot 0 of the batch.
                                    Call subSyohn配列_Data_In_set(intTenpo, intI, intF)
                                    ' The formatted strings are converted implicitly into an
                                    ' eight-digit date number and a six-digit time number on the
                                    ' row.
                                    .mintSyoriDate = Format(Now, "yyyyMMdd")
                                    .mintSyoriTime = Format(Now, "HHmmss")
                                End If
                            End If
                        End With
                    Next

                    With gobjSyohn配列
                        ' If intF is still -1, no row matched this store, so no database call is
                        ' made and the result stays True.
                        If intF > -1 Then
                            ' For example, intF 2 means slots 0 to 2 were filled, so gintMax
                            ' becomes 3.
                            .gintMax = intF + 1

                            ' The calls run in a fixed order: update the master, delete the store
                            ' records, insert-select them, then optionally write history. Each
                            ' step runs only if the previous one returned True. A False sets the
                            ' result to False and skips the rest for this store only.
                            If .FncSyohn_UpDate配列() = True Then
                                If .FncSSyohn_Delete配列() = True Then
                                    If .FncSSyohn_InsertSelect配列() = True Then
                                        ' The history header is filled in before
                                        ' FncSyohnPR_InsertSelect配列 runs: mode 2, terminal, staff,
                                        ' program ID, date and time.
                                        If gintInI商品変更履歴 = 1 Then
                                            .mintPR_MODE = 2
                                            .mintPR_TNMTNO = gintIni端末
                                            .mlngPR_TANTO = glngIni担当者
                                            .mstrPR_PGMID = gstrPGMID
                                            .mintPR_DATE = Format(Now, "yyyyMMdd")
                                            .mintPR_TIME = Format(Now, "HHmmss")
                                            If .FncSyohnPR_InsertSelect配列() = True Then
                                            Else
                                                Fnc商品MF_処理_Update = False
                                            End If
                                        End If
                                    Else
                                        Fnc商品MF_処理_Update = False
                                    End If
                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            Else
                                Fnc商品MF_処理_Update = False
                            End If
                        End If
                    End With

                    ' Adds the slot count even if a database call failed. For example, 3 rows for
                    ' the first store and 2 for the second give 5.
                    gintTouroku_UCo = gintTouroku_UCo + (intF + 1)

                Next

            Else

                ' Fixed-store mode first updates the master once under store 0. Only the update
                ' and the optional history are called here, with no delete or insert-select.
                gobjSyohn配列.SubSyohn配列_Clear()
                gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                intF = -1
                For intI = 1 To intMax
                    With gudtSYOHN(intI)
                        If .mintERR = 0 Then
                            ' Both the existence check and the slot data use store 0.
                            intTenpo = 0
                            lngJAN = .mlngCD
                            If FncSyohn_Check(intTenpo, lngJAN) = True Then
                                .mblnTaisyou = True
                                intF = intF + 1

                                '配列設定
                                If gintAutoTaxInOut_Up = 1 Then '自動変更
                                    SubBumonTaxkubn_Get_Insert(intI)    '仮値セット
                                    SubAutoTaxInOut_Main(intI)
                                End If

                                Call subSyohn配列_Data_In_set(intTenpo, intI, intF)
                                .mintSyoriDate = Format(Now, "yyyyMMdd")
                                .mintSyoriTime = Format(Now, "HHmmss")
                            End If
                        End If
                    End With
                Next

                With gobjSyohn配列
                    If intF > -1 Then
                        .gintMax = intF + 1

                        If .FncSyohn_UpDate配列() = True Then
                            If gintInI商品変更履歴 = 1 Then
                                .mintPR_MODE = 2
                                .mintPR_TNMTNO = gintIni端末
                                .mlngPR_TANTO = glngIni担当者
                                .mstrPR_PGMID = gstrPGMID
                                .mintPR_DATE = Format(Now, "yyyyMMdd")
                                .mintPR_TIME = Format(Now, "HHmmss")
                                If .FncSyohnPR_InsertSelect配列() = True Then
                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            End If
                        Else
                            Fnc商品MF_処理_Update = False
                        End If
                    End If
                End With

                ' The count is assigned rather than added, and the per-store loop below does not
                ' change it.
                gintTouroku_UCo = intF + 1

                ' For each store, rows found in the master under store 0 are written to per-store
                ' records. The check uses store 0, while the slot is filled with gintTenpo(intT).
                For intT As Integer = 1 To gintTenpo_max
                    gobjSyohn配列.SubSyohn配列_Clear()
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)
                    intF = -1
                    For intI = 1 To intMax
                        With gudtSYOHN(intI)
                            If .mintERR = 0 Then
                                intTenpo = gintTenpo(intT)
                                lngJAN = .mlngCD
                                If FncSyohn_Check(0, lngJAN) = True Then
                                    .mblnTaisyou = True
                                    intF = intF + 1

                                    '配列設定
                                    If gintAutoTaxInOut_Up = 1 Then '自動変更
                                        SubBumonTaxkubn_Get_Insert(intI)    '仮値セット
                                        SubAutoTaxInOut_Main(intI)
                                    End If

                                    Call subSyohn配列_Data_In_set(intTenpo, intI, intF)
                                    .mintSyoriDate = Format(Now, "yyyyMMdd")
                                    .mintSyoriTime = Format(Now, "HHmmss")
                                End If
                            End If
                        End With
                    Next

                    With gobjSyohn配列
                        If intF > -1 Then
                            .gintMax = intF + 1

                            ' Delete runs first, and FncSSyohn_InsertSelect配列_Ten0 runs only if it
                            ' succeeded. There is no master update or history in this loop.
                            If .FncSSyohn_Delete配列() = True Then
                                If .FncSSyohn_InsertSelect配列_Ten0() = True Then
                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            Else
                                Fnc商品MF_処理_Update = False
                            End If

                        End If
                    End With


                Next

            End If

        End If

    End Function


    ''' <summary>
    ''' Adds order records for rows that have none yet. Returns True without doing anything unless
    ''' gblnInsert is True.
    ''' </summary>
    Private Function Fnc商品発注_Insert() As Boolean

        Fnc商品発注_Insert = True

        Dim intF As Integer
        Dim intI As Integer
        Dim intTenpo As Integer
        Dim lngJAN As Long
        Dim intMax As Integer = gintCSV_File_Co

        ' Both registration counters are set to 0 here, including gintTouroku_UCo, which
        ' Fnc商品MF_処理_Update fills.
        gintTouroku_ICo = 0
        gintTouroku_UCo = 0
        If gblnInsert = True Then

            If gint店舗固定 = 0 Then

                For intT As Integer = 1 To gintTenpo_max
                    ' Order records use their own part of the batch object, with a separate Clear
                    ' and Redim.
                    gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                    gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
                    intF = -1
                    For intI = 1 To intMax
                        With gudtSYOHN(intI)
                            ' In this file mblnTaisyou is set only by Fnc商品MF_処理_Update, so
                            ' per-store mode takes rows it found in the master.
                            If .mintERR = 0 And .mblnTaisyou = True Then

                                If gudt項目Data(2).intFlag = 1 Then
                                    intTenpo = .mintTENPO
                                Else
                                    intTenpo = gintTenpo(intT)
                                End If
                                lngJAN = .mlngCD

                                ' False from FncSyohnH_Check means no order record exists yet for
                                ' this store and code, so the row is queued for insert.
                                If FncSyohnH_Check(intTenpo, lngJAN) = False Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If

                            End If
                        End With
                    Next

                    With gobjSyohn配列
                        If intF > -1 Then
                            .gintMax = intF + 1

                            If .FncSyohnH_Insert配列() = True Then

                            Else
                                Fnc商品発注_Insert = False
                            End If

                        End If
                    End With

                Next

            Else

                gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
                intF = -1
                For intI = 1 To intMax
                    With gudtSYOHN(intI)
                        ' Fixed-store mode does not check mblnTaisyou. Every error-free row is
                        ' considered under store 0.
                        If .mintERR = 0 Then
                            intTenpo = 0
                            lngJAN = .mlngCD

                            If FncSyohnH_Check(intTenpo, lngJAN) = False Then
                                ' The two branches test opposite results of FncSyohn_Check, so a
                                ' row is added at most once. gblnInsert is already True here, so
                                ' the second branch takes every product not yet in the master.
                                If gblnUpdate = True And FncSyohn_Check(intTenpo, lngJAN) = True Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If
                                If gblnInsert = True And FncSyohn_Check(intTenpo, lngJAN) = False Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If
                            End If

                        End If
                    End With
                Next

                With gobjSyohn配列
                    If intF > -1 Then
                        .gintMax = intF + 1
                        ' One insert call covers all store-0 rows.
                        If .FncSyohnH_Insert配列() = True Then

                        Else
                            Fnc商品発注_Insert = False
                        End If
                    End If
                End With

            End If

        End If

    End Function

    ''' <summary>
    ''' Updates order records that already exist. Returns True without writing unless gblnUpdate is
    ''' True.
    ''' </summary>
    Private Function Fnc商品発注_Update() As Boolean

        Fnc商品発注_Update = True

        Dim intF As Integer
        Dim intI As Integer
        Dim intTenpo As Integer
        Dim lngJAN As Long
        Dim intMax As Integer = gintCSV_File_Co

        With gobjSyohn配列
            ' Slots 4 to 8 are set from item flags 106, 109, 107, 110 and 108, in that order, and
            ' slot 9 is always False. For example, if only item 107 is flagged, only slot 6
            ' becomes True. These flags are set before the gblnUpdate test.
            .mbln有効(4) = (gudt項目Data(106).intFlag <> 0)
            .mbln有効(5) = (gudt項目Data(109).intFlag <> 0)
            .mbln有効(6) = (gudt項目Data(107).intFlag <> 0)
            .mbln有効(7) = (gudt項目Data(110).intFlag <> 0)
            .mbln有効(8) = (gudt項目Data(108).intFlag <> 0)
            .mbln有効(9) = False
        End With

        If gblnUpdate = True Then

            If gint店舗固定 = 0 Then

                For intT As Integer = 1 To gintTenpo_max
                    gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                    gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
                    intF = -1
                    For intI = 1 To intMax
                        With gudtSYOHN(intI)
                            If .mintERR = 0 And .mblnTaisyou = True Then
                                If gudt項目Data(2).intFlag = 1 Then
                                    intTenpo = .mintTENPO
                                Else
                                    intTenpo = gintTenpo(intT)
                                End If
                                lngJAN = .mlngCD

                                ' An existing order record for this store and code means the row
                                ' is queued for update.
                                If FncSyohnH_Check(intTenpo, lngJAN) = True Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If
                            End If
                        End With
                    Next

                    With gobjSyohn配列
                        If intF > -1 Then
                            .gintMax = intF + 1
                            If .FncSyohnH_Update配列() = True Then

                            Else
                                Fnc商品発注_Update = False
                            End If
                        End If
                    End With

                Next

            Else

                gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)
                intF = -1
                For intI = 1 To intMax
                    With gudtSYOHN(intI)
                        If .mintERR = 0 Then
                            intTenpo = 0
                            lngJAN = .mlngCD
                            If FncSyohnH_Check(intTenpo, lngJAN) = True Then
                                ' The two tests take opposite results of FncSyohn_Check, so a row
                                ' is queued at most once. Because gblnUpdate is True here,
                                ' products found in the master always qualify. Products not in the
                                ' master qualify only when gblnInsert is also True.
                                If gblnUpdate = True And FncSyohn_Check(intTenpo, lngJAN) = True Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If
                                If gblnInsert = True And FncSyohn_Check(intTenpo, lngJAN) = False Then
                                    intF = intF + 1
                                    Call subSyohnH配列_Data_In_set(intTenpo, intI, intF)
                                End If
                            End If

                        End If
                    End With
                Next

                With gobjSyohn配列
                    If intF > -1 Then
                        .gintMax = intF + 1
                        If .FncSyohnH_Update配列() = True Then

                        Else
                            Fnc商品発注_Update = False
                        End If
                    End If
                End With

            End If

        End If

    End Function

    ''' <summary>
    ''' Writes last-purchase records only when gintIni最終仕入Set is 1. It has no fixed-store branch,
    ''' always loops over stores, and accumulates its count in gintLastSiire_Co.
    ''' </summary>
    Private Function Fnc最終仕入_処理() As Boolean

        Fnc最終仕入_処理 = True

        Dim intF As Integer
        Dim intI As Integer
        Dim intTenpo As Integer
        Dim lngJAN As Long
        Dim intMax As Integer = gintCSV_File_Co

        If gintIni最終仕入Set = 1 Then
            gintLastSiire_Co = 0
            For intT As Integer = 1 To gintTenpo_max

                gobjSyohn配列.SubSyohn配列_ClearLastSiire()
                gobjSyohn配列.SubSyohn配列_ReDimLastSiire(gintYukouMax)
                intF = -1
                For intI = 1 To intMax
                    With gudtSYOHN(intI)
                        If .mintERR = 0 And .mblnTaisyou = True Then

                            If gudt項目Data(2).intFlag = 1 Then
                                intTenpo = .mintTENPO
                            Else
                                intTenpo = gintTenpo(intT)
                            End If
                            lngJAN = .mlngCD

                            ' This step is switched by gintAutoTaxInOut_In, not by the _Up flag
                            ' used for the master update.
                            If gintAutoTaxInOut_In = 1 Then '自動変更（入力用税自動算出）
                                SubBumonTaxkubn_Get_Insert(intI)    '仮値セット
                                SubAutoTaxInOut_Main(intI)
                            End If

                            '追加、更新
                            If FncSyohn_Check(intTenpo, lngJAN) = False Then
                                ' A product not in the master for this store is queued only if its
                                ' purchase value mintSIIRE is positive. Rows with zero or less are
                                ' skipped.
                                If .mintSIIRE > 0 Then
                                    intF = intF + 1
                                    Call subSyohn配列_Data_LastSiire_set(intTenpo, intI, intF)
                                End If
                            Else
                                ' For a product in the master, FncLastSiire_Check decides whether
                                ' to queue it, and may first overwrite unflagged values on the row
                                ' that the next call copies.
                                If FncLastSiire_Check(intI, intTenpo, lngJAN) = True Then
                                    intF = intF + 1
                                    Call subSyohn配列_Data_LastSiire_set(intTenpo, intI, intF)
                                End If
                            End If

                        End If
                    End With
                Next
                With gobjSyohn配列
                    If intF > -1 Then
                        .gintMax = intF + 1
                        ' The insert runs only after the delete succeeds. Either failure sets the
                        ' result to False for this store.
                        If .FncLastSiire_Delete配列() = True Then
                            If .FncLasrSiire_Insert配列() = True Then
                            Else
                                Fnc最終仕入_処理 = False
                            End If
                        Else
                            Fnc最終仕入_処理 = False
                        End If
                    End If
                End With

                ' The count is accumulated per store even when a database call failed.
                gintLastSiire_Co = gintLastSiire_Co + (intF + 1)

            Next
        End If

    End Function


#End Region

#Region "SubFncClass2"
    ''' <summary>
    ''' Copies CSV row intLine into batch slot intJ, including the price values FncLastSiire_Check
    ''' may have replaced. The current date fills both mintDATE and mintKOSDATE, and the terminal
    ''' and program ID come from globals.
    ''' </summary>
    Private Sub subSyohn配列_Data_LastSiire_set(intTenpo As Integer, intLine As Integer, intJ As Integer)
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD
            .mintDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintSIIRE(intJ) = gudtSYOHN(intLine).mintSIIRE
            .mdecUKINS(intJ) = gudtSYOHN(intLine).mdecUKINS
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mdecDKINS(intJ) = gudtSYOHN(intLine).mdecDKINS
            .mdecDKIN(intJ) = gudtSYOHN(intLine).mdecDKIN
            .mintKOSDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now, "HHmmss")
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the row needs a last-purchase record. If gdtbSyohn has no matching row,
    ''' the initial True is returned unchanged.
    ''' </summary>
    Private Function FncLastSiire_Check(intLine As Integer, intTenpo As Integer, lngJAN As Long) As Boolean
        FncLastSiire_Check = True

        ' Rows.Find with a two-value key needs gdtbSyohn's primary key to be store then code, in
        ' that order.
        Dim strKey(1) As Object
        strKey(0) = intTenpo
        strKey(1) = lngJAN

        Dim drRow As DataRow

        drRow = gdtbSyohn.Rows.Find(strKey)
        If drRow Is Nothing Then
            Exit Function
        End If

        ' The master's current values are kept in globals before the CSV row is compared with
        ' them.
        gintSIIRE_Old = drRow("SIIRE")
        gdecDkin_Old = drRow("DKIN")
        gdecDkins_Old = drRow("DKINS")

        ' For SIIRE (item 32), DKINS (item 35) and DKIN (item 36), an unflagged CSV column takes
        ' the master value so it counts as unchanged. DKINS and DKIN are replaced only when their
        ' mbln有効 slot is False.
        If gudt項目Data(32).intFlag <> 1 Then
            gudtSYOHN(intLine).mintSIIRE = gintSIIRE_Old
        End If
        If gudt項目Data(35).intFlag <> 1 Then
            If gobjSyohn配列.mbln有効(35) = False Then
                gudtSYOHN(intLine).mdecDKINS = gdecDkins_Old
            End If
        End If
        If gudt項目Data(36).intFlag <> 1 Then
            If gobjSyohn配列.mbln有効(36) = False Then
                gudtSYOHN(intLine).mdecDKIN = gdecDkin_Old
            End If
        End If

        ' Example: the master has SIIRE 100, DKINS 110 and DKIN 50, and only item 36 is flagged,
        ' with DKIN 55. SIIRE and DKINS become 100 and 110, DKIN differs, and SIIRE 100 is above
        ' 0, so the result is True. With DKIN 50, all three values match and the result is False.
        If gudtSYOHN(intLine).mintSIIRE = gintSIIRE_Old And gudtSYOHN(intLine).mdecDKINS = gdecDkins_Old And gudtSYOHN(intLine).mdecDKIN = gdecDkin_Old Then
            FncLastSiire_Check = False
        Else
            If gudtSYOHN(intLine).mintSIIRE > 0 Then
                FncLastSiire_Check = True
            Else
                FncLastSiire_Check = False
            End If
        End If


    End Function

    ''' <summary>
    ''' Loads gintTaxBumon and gintTaxUKubn from the row. At each call site in this file it runs
    ''' right before SubAutoTaxInOut_Main.
    ''' </summary>
    Private Sub SubBumonTaxkubn_Get_Insert(intLine As Integer)

        If gudt項目Data(8).intFlag = 1 Then
            gintTaxBumon = gudtSYOHN(intLine).mintBUMON
        Else
            gintTaxBumon = 0
        End If

        ' When item 15 is not flagged, the tax class falls back to 9, and the department falls
        ' back to 0.
        If gudt項目Data(15).intFlag = 1 Then
            gintTaxUKubn = gudtSYOHN(intLine).mintURITAX
        Else
            gintTaxUKubn = 9
        End If
    End Sub

#End Region

End Class
End Namespace
