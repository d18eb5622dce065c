' For one row of gudtSYOHN, fills in the partner of each paired amount through FncTAX_Comp,
' choosing the direction from two neighbouring flags in gudt項目Data. Each pair is handled on its
' own. When exactly one flag of the pair is 1 and the other is 0, one field of the row is
' recomputed from its partner; when both flags are equal, nothing is written. Every call passes
' the shared gintTaxBumon and gintTaxUKubn, today's date as an eight-digit integer, and 0. When
' gintAutoTaxInOut_Up is 1, the item index whose flag was 0 is also set in gobjSyohn配列.mbln有効, and
' the routine's results live only in these shared globals.
Option Explicit On

Imports System.Data.OleDb
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports H0291HO.H1280MTA.ModH1280MTA_Main

Namespace H1280MTA
Partial Public Class mFrmH1280MTA
    Inherits System.Windows.Forms.Form

#Region "グループ化　アプリ:検索,クリア"

    ''' <summary>自動離乳,税込＝税抜き</summary>
    ''' <remarks></remarks>
    Private Sub SubAutoTaxInOut_Main(ByVal intLine As Integer)

        '自動消費税込み処理
        If gudt項目Data(33).intFlag = 1 And gudt項目Data(34).intFlag = 0 Then
            ' intLine is used directly as the index into gudtSYOHN, so it must be a valid row of
            ' that array. Flag 33 set and 34 clear means UKIN is derived from UKINS with the
            ' second argument False. For example, with 33=1 and 34=0, the value now in UKINS goes
            ' through FncTAX_Comp and overwrites UKIN. The reverse block below cannot also run,
            ' because it needs 33=0 and 34=1.
            gudtSYOHN(intLine).mdecUKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            ' Marks index 34, the one whose flag was 0, only when gintAutoTaxInOut_Up is exactly
            ' 1. Any other value leaves mbln有効 untouched, while the amount is still recomputed.
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(34) = True
        End If
        ' Mirror case of the same pair: 34 set and 33 clear derives UKINS from UKIN with True. If
        ' both flags are 1, or both are 0, neither block of this pair fires and both amounts keep
        ' their current values.
        If gudt項目Data(33).intFlag = 0 And gudt項目Data(34).intFlag = 1 Then
            ' Format(Now, "yyyyMMdd") gives an eight-digit string that CInt turns into a
            ' year-month-day integer. Now is read again in each call rather than once for the
            ' whole routine.
            gudtSYOHN(intLine).mdecUKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(33) = True
        End If
        ' Same two-way rule for the DKIN/DKINS pair, controlled by flags 35 and 36. No pair reads
        ' a field that another pair writes, so the blocks do not depend on one another's order.
        If gudt項目Data(35).intFlag = 1 And gudt項目Data(36).intFlag = 0 Then
            gudtSYOHN(intLine).mdecDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(36) = True
        End If
        If gudt項目Data(35).intFlag = 0 And gudt項目Data(36).intFlag = 1 Then
            gudtSYOHN(intLine).mdecDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(35) = True
        End If

        ' Flags 37 and 38 drive TUKIN/TUKINS in the same way, and flags 39/40 below drive
        ' TDKIN/TDKINS.
        If gudt項目Data(37).intFlag = 1 And gudt項目Data(38).intFlag = 0 Then
            gudtSYOHN(intLine).mdecTUKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecTUKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(38) = True
        End If
        If gudt項目Data(37).intFlag = 0 And gudt項目Data(38).intFlag = 1 Then
            gudtSYOHN(intLine).mdecTUKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTUKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(37) = True
        End If
        ' TDKIN is rebuilt from TDKINS when 39 is 1 and 40 is 0, and index 40 is then the one
        ' marked.
        If gudt項目Data(39).intFlag = 1 And gudt項目Data(40).intFlag = 0 Then
            gudtSYOHN(intLine).mdecTDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(40) = True
        End If
        If gudt項目Data(39).intFlag = 0 And gudt項目Data(40).intFlag = 1 Then
            gudtSYOHN(intLine).mdecTDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(39) = True
        End If

        ' The suffix-1 fields follow the same pattern with flags 42/43 and 44/45. Indices 41 and
        ' 46 are not examined anywhere in this routine.
        If gudt項目Data(42).intFlag = 1 And gudt項目Data(43).intFlag = 0 Then
            gudtSYOHN(intLine).mdecUKIN1 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS1, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(43) = True
        End If
        If gudt項目Data(42).intFlag = 0 And gudt項目Data(43).intFlag = 1 Then
            gudtSYOHN(intLine).mdecUKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN1, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(42) = True
        End If
        ' For DKIN1/DKINS1 the marked index is again the one whose flag is 0: 45 in this block, 44
        ' in the next.
        If gudt項目Data(44).intFlag = 1 And gudt項目Data(45).intFlag = 0 Then
            gudtSYOHN(intLine).mdecDKIN1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS1, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(45) = True
        End If
        If gudt項目Data(44).intFlag = 0 And gudt項目Data(45).intFlag = 1 Then
            gudtSYOHN(intLine).mdecDKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN1, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(44) = True
        End If

        ' The suffix-2 fields use flags 47/48 and 49/50, again deriving the plain field from the S
        ' field with False and the S field from the plain field with True.
        If gudt項目Data(47).intFlag = 1 And gudt項目Data(48).intFlag = 0 Then
            gudtSYOHN(intLine).mdecUKIN2 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKINS2, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(48) = True
        End If
        If gudt項目Data(47).intFlag = 0 And gudt項目Data(48).intFlag = 1 Then
            gudtSYOHN(intLine).mdecUKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecUKIN2, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(47) = True
        End If
        If gudt項目Data(49).intFlag = 1 And gudt項目Data(50).intFlag = 0 Then
            gudtSYOHN(intLine).mdecDKIN2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKINS2, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(50) = True
        End If
        If gudt項目Data(49).intFlag = 0 And gudt項目Data(50).intFlag = 1 Then
            gudtSYOHN(intLine).mdecDKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN2, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(49) = True
        End If

        ' From here the HUkin fields swap which flag picks which direction. Here the higher index
        ' being 1 derives HUkin1 from HUkin1S with False, whereas in the blocks above the lower
        ' index being 1 did that. The index marked in mbln有効 is still the one whose flag is 0,
        ' here 76.
        If gudt項目Data(76).intFlag = 0 And gudt項目Data(77).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin1 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin1S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(76) = True
        End If
        ' Lower index 76 set and 77 clear derives HUkin1S from HUkin1 with True and marks 77.
        If gudt項目Data(76).intFlag = 1 And gudt項目Data(77).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin1S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin1, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(77) = True
        End If
        If gudt項目Data(78).intFlag = 0 And gudt項目Data(79).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin2 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin2S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(78) = True
        End If
        If gudt項目Data(78).intFlag = 1 And gudt項目Data(79).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin2S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin2, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(79) = True
        End If
        ' HUkin3 uses flags 80 and 81. Each HUkin n uses the pair starting at 76 + 2*(n-1); for
        ' example, HUkin5 uses 84 and 85 and HUkin10 uses 94 and 95.
        If gudt項目Data(80).intFlag = 0 And gudt項目Data(81).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin3 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin3S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(80) = True
        End If
        If gudt項目Data(80).intFlag = 1 And gudt項目Data(81).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin3S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin3, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(81) = True
        End If
        If gudt項目Data(82).intFlag = 0 And gudt項目Data(83).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin4 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin4S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(82) = True
        End If
        If gudt項目Data(82).intFlag = 1 And gudt項目Data(83).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin4S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin4, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(83) = True
        End If
        ' With 84=0 and 85=1, HUkin5 is overwritten from HUkin5S, and only then, if
        ' gintAutoTaxInOut_Up is 1, is index 84 set.
        If gudt項目Data(84).intFlag = 0 And gudt項目Data(85).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin5 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin5S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(84) = True
        End If
        If gudt項目Data(84).intFlag = 1 And gudt項目Data(85).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin5S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin5, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(85) = True
        End If
        If gudt項目Data(86).intFlag = 0 And gudt項目Data(87).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin6 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin6S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(86) = True
        End If
        If gudt項目Data(86).intFlag = 1 And gudt項目Data(87).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin6S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin6, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(87) = True
        End If
        If gudt項目Data(88).intFlag = 0 And gudt項目Data(89).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin7 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin7S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(88) = True
        End If
        If gudt項目Data(88).intFlag = 1 And gudt項目Data(89).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin7S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin7, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(89) = True
        End If
        If gudt項目Data(90).intFlag = 0 And gudt項目Data(91).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin8 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin8S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(90) = True
        End If
        If gudt項目Data(90).intFlag = 1 And gudt項目Data(91).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin8S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin8, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(91) = True
        End If
        If gudt項目Data(92).intFlag = 0 And gudt項目Data(93).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin9 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin9S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(92) = True
        End If
        If gudt項目Data(92).intFlag = 1 And gudt項目Data(93).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin9S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin9, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(93) = True
        End If
        ' Last pair, HUkin10 with flags 94 and 95. With 94=0 and 95=1, HUkin10 is rebuilt from
        ' HUkin10S, and index 94 is marked when gintAutoTaxInOut_Up is 1.
        If gudt項目Data(94).intFlag = 0 And gudt項目Data(95).intFlag = 1 Then
            gudtSYOHN(intLine).mdecHUkin10 = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin10S, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(94) = True
        End If
        ' With 94=1 and 95=0, the direction reverses: HUkin10S is derived from HUkin10 with True.
        If gudt項目Data(94).intFlag = 1 And gudt項目Data(95).intFlag = 0 Then
            gudtSYOHN(intLine).mdecHUkin10S = FncTAX_Comp(gudtSYOHN(intLine).mdecHUkin10, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)
            ' Marking 95 here is the last possible change, so after this point the row and mbln有効
            ' hold every amount recomputed in this pass.
            If gintAutoTaxInOut_Up = 1 Then gobjSyohn配列.mbln有効(95) = True
        End If

    End Sub

#End Region

End Class
End Namespace
