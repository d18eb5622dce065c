' F10 商品実行: checked products written through mFrmH1280MTA.sub実行処理 → clsSYOHN配列 (SYOHN, SSYOHN,
' SYOHNPR, SYOHN_H, LASTSIIRE, TANAKAN), and the OK-log clean-up at start-up.

Public Class SyohnWriteTests

    Private ReadOnly frm As New H1280MTA.mFrmH1280MTA()

    Public Sub New()
        gobjSyohn配列.mcnnMate = TestDb.Open("SYOHN", "SSYOHN", "SYOHNPR", "SYOHN_H", "LASTSIIRE", "TANAKAN")
        gobjSyohn配列.mobjcommDB = gobjCommDB
        gintIni会社 = 1
        gintIni店舗 = 1
        gintIni端末 = 7
        glngIni担当者 = 55
        gint店舗固定 = 0
        gintInI商品変更履歴 = 1
        gintIni最終仕入Set = 1
        gintHinban_Syori = 0
        gintAutoTaxInOut_In = 0
        gintAutoTaxInOut_Up = 0

        ' The definition as the program writes it on first start (items 2 店舗 and 75-97 off).
        gstrAPL_PATH = Path.Combine(Path.GetTempPath(), "syohn-write-tests")
        Directory.CreateDirectory(Path.Combine(gstrAPL_PATH, "INI"))
        frm.subXml_画面定義_Read()

        ' The tables the main form sets up at start (SubDataTable_Tenpo/_Syohn/_SyohnH): stores 1 and 2.
        gdtbTenpo = New DataTable()
        gdtbTenpo.PrimaryKey = {gdtbTenpo.Columns.Add("CD", GetType(Integer))}
        gdtbTenpo.Rows.Add(1)
        gdtbTenpo.Rows.Add(2)
        gdtbSyohn = New DataTable()
        gdtbSyohn.PrimaryKey = {gdtbSyohn.Columns.Add("TENPO", GetType(Integer)), gdtbSyohn.Columns.Add("CD", GetType(Long))}
        For Each strCol In {"BUMON", "SIIRE", "URITAX"}
            gdtbSyohn.Columns.Add(strCol, GetType(Integer))
        Next
        For Each strCol In {"DKIN", "DKINS", "UKIN", "UKINS"}
            gdtbSyohn.Columns.Add(strCol, GetType(Decimal))
        Next
        gdtbSyohnH = New DataTable()
        gdtbSyohnH.PrimaryKey = {gdtbSyohnH.Columns.Add("TENPO", GetType(Integer)), gdtbSyohnH.Columns.Add("CD", GetType(Long))}
    End Sub

    ' What F9 leaves: rows 1 … n (JAN, name, price, supplier, error flag)
    Private Sub Set商品(ParamArray rows()() As Object)
        ReDim H1280MTA.ModH1280MTA_Main.gudtSYOHN(rows.Length)
        For intI = 1 To rows.Length
            With H1280MTA.ModH1280MTA_Main.gudtSYOHN(intI)
                .mlngCD = rows(intI - 1)(0)
                .mstrNM = rows(intI - 1)(1)
                .mstrKANA = "ｼﾝｷ"
                .mdecUKIN = rows(intI - 1)(2)
                .mintSIIRE = rows(intI - 1)(3)
                .mdecHUkin1 = 1
                .mintERR = rows(intI - 1)(4)
            End With
        Next
        H1280MTA.ModH1280MTA_Main.gintCSV_File_Co = rows.Length
    End Sub

    Private Function 値(strSQL As String) As String
        Return CStr(TestDb.Exec(strSQL))
    End Function

    <Fact>
    Public Sub 商品実行_新しい商品は店ごとに登録()
        Set商品({4901L, "商品A", 100D, 10, 0}, {4902L, "商品B", 200D, 0, 0}, {4903L, "エラー", 300D, 10, 1})

        Assert.True(frm.sub実行処理())

        Assert.Equal("1:4901:商品A:100.00 1:4902:商品B:200.00 2:4901:商品A:100.00 2:4902:商品B:200.00",
                     値("SELECT string_agg(TENPO || ':' || CD || ':' || NM || ':' || UKIN, ' ' ORDER BY TENPO, CD) FROM SYOHN"))
        Assert.Equal("1|7|H0291HO", 値("SELECT KAISYA || '|' || TNMTNO || '|' || PGMID FROM SYOHN WHERE TENPO = 2 AND CD = 4902"))
        Assert.Equal(4L, TestDb.Exec("SELECT count(*) FROM SSYOHN"))
        Assert.Equal(4L, TestDb.Exec("SELECT count(*) FROM SYOHNPR WHERE PR_MODE = 1 AND PR_TANTO = 55 AND PR_TNMTNO = 7"))
        Assert.Equal(4L, TestDb.Exec("SELECT count(*) FROM SYOHN_H"))
        ' Only a new product with a supplier gets a last-supplier row.
        Assert.Equal("1:4901 2:4901", 値("SELECT string_agg(TENPO || ':' || CD, ' ' ORDER BY TENPO) FROM LASTSIIRE WHERE SIIRE = 10"))
        Assert.Equal(4L, TestDb.Exec("SELECT count(*) FROM TANAKAN WHERE KAISYA = 1 AND TENPO = 1 AND TNMTNO = 7"))
        Assert.NotEqual(0, H1280MTA.ModH1280MTA_Main.gudtSYOHN(2).mintSyoriDate)
        Assert.Equal(0, H1280MTA.ModH1280MTA_Main.gudtSYOHN(3).mintSyoriDate)
    End Sub

    <Fact>
    Public Sub 商品実行_既存の商品は定義にある列だけ変える()
        For Each intTenpo In {1, 2}
            TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, KANA, UKIN, SIIRE, DKIN, DKINS, HUKIN1, SETDATE, PGMID)" &
                        " VALUES (1, " & intTenpo & ", 4901, '旧名', 'ｷｭｳ', 100, 10, 50, 55, 555, 20200101, 'OTHER')")
        Next
        ' 商品名カナ taken out of the definition; 顧客売価1 (item 76) is off in the default one.
        H1280MTA.ModH1280MTA_Main.gudt項目Data(6).intFlag = 0
        Set商品({4901L, "新名", 150D, 10, 0})

        Assert.True(frm.sub実行処理())

        For Each intTenpo In {1, 2}
            Assert.Equal("新名|150.00|ｷｭｳ|555.00|20200101|H0291HO",
                         値("SELECT NM || '|' || UKIN || '|' || KANA || '|' || HUKIN1 || '|' || SETDATE || '|' || PGMID FROM SYOHN WHERE TENPO = " & intTenpo & " AND CD = 4901"))
        Next
        Assert.Equal("新名:新名", 値("SELECT string_agg(NM, ':') FROM SSYOHN"))
        Assert.Equal(2L, TestDb.Exec("SELECT count(*) FROM SYOHNPR WHERE PR_MODE = 2 AND NM = '新名'"))
    End Sub

    <Fact>
    Public Sub 商品実行_書けない行があれば何も残さない()
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, UKIN) VALUES (1, 1, 4901, '旧名', 100)")
        ' The second name does not fit SYOHN.NM: the insert fails in store 1.
        Set商品({4901L, "新名", 150D, 0, 0}, {4902L, New String("長"c, 61), 200D, 0, 0})

        Assert.False(frm.sub実行処理())

        Assert.Equal("1:4901:旧名", 値("SELECT string_agg(TENPO || ':' || CD || ':' || NM, ' ') FROM SYOHN"))
        For Each strTable In {"SSYOHN", "SYOHNPR", "SYOHN_H", "LASTSIIRE"}
            Assert.Equal(0L, TestDb.Exec("SELECT count(*) FROM " & strTable))
        Next

        ' The transaction was ended: the next run on the same connection writes.
        Set商品({4901L, "新名", 150D, 0, 0}, {4902L, "商品B", 200D, 0, 0})
        Assert.True(frm.sub実行処理())
        Assert.Equal(4L, TestDb.Exec("SELECT count(*) FROM SYOHN"))
    End Sub

    <Fact>
    Public Sub 商品実行_途中で例外が出ても書いた行を残さず次の実行は書ける()
        ' Part numbers are registered (items 9 and 12), but their table has no key yet, so that
        ' step throws after the products were written.
        gintHinban_Syori = 1
        H1280MTA.ModH1280MTA_Main.gudt項目Data(9).intFlag = 1
        H1280MTA.ModH1280MTA_Main.gudt項目Data(12).intFlag = 1
        gdtbHinban = New DataTable()
        Set商品({4901L, "商品A", 100D, 0, 0})

        Assert.ThrowsAny(Of Exception)(Function() frm.sub実行処理())
        Assert.Equal(0L, TestDb.Exec("SELECT count(*) FROM SYOHN"))

        gintHinban_Syori = 0
        Assert.True(frm.sub実行処理())
        Assert.Equal(2L, TestDb.Exec("SELECT count(*) FROM SYOHN"))
    End Sub

    <Fact>
    Public Sub 開始時_古いOKログだけ消す()
        Dim strFolder = Path.Combine(Path.GetTempPath(), "syohn-ok-logs")
        Directory.CreateDirectory(strFolder)
        File.WriteAllText(Path.Combine(strFolder, "OK_商品File_20000101.csv"), "")
        File.WriteAllText(Path.Combine(strFolder, "OK_商品File_" & Format(Now, "yyyyMMdd") & ".csv"), "")
        ' A name with more than the date after the head is not a log of this program's.
        File.WriteAllText(Path.Combine(strFolder, "OK_商品File_20000101_2.csv"), "")

        SubOK_FIle_Delete(strFolder, "OK_商品File", CInt(Format(Now, "yyyyMMdd")))

        Assert.Equal({"OK_商品File_20000101_2.csv", "OK_商品File_" & Format(Now, "yyyyMMdd") & ".csv"}, Directory.GetFiles(strFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
    End Sub

End Class
