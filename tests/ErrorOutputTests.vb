' The error outputs F5-F8: the reports mFrmRptPrint.CreateReport runs and merges (preview, print and
' PDF all take its pages) and the lines subＣＳＶ書出処理 joins from the three CSV書出. Module state is
' set as the three readers leave it: gintNG_Co and rows 1..n with mintERR on the error rows.
Public Class ErrorOutputTests

    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so each test starts from this state: one error
    ''' row in each of the product, order and allocation arrays, and each gintNG_Co set to 1.
    ''' </summary>
    Public Sub New()
        With H1280MTA.ModH1280MTA_Main.gudt帳票ヘッダー項目Data(0)
            .mstrHeaderNm1 = "ファイル名" : .mstrHeaderNm2 = "ライン" : .mstrHeaderNm3 = "店舗" : .mstrHeaderNm4 = "部門"
            .mstrHeaderNm5 = "商品" : .mstrHeaderNm6 = "商品名称" : .mstrHeaderNm7 = "エラー内容"
        End With
        H1280MTA.ModH1280MTA_Main.gHeaderTitle = "商品 取込"
        ' Row 2's department value 34 is set even though item 8's flag is 0, so that the first
        ' test can check the value never reaches the page.
        H1280MTA.ModH1280MTA_Main.gudt項目Data(2).intFlag = 1
        H1280MTA.ModH1280MTA_Main.gudt項目Data(8).intFlag = 0
        ' ReDim (3) gives indices 0 to 3. Row 1 stays at its defaults and row 3 carries only a
        ' file name, both with mintERR 0, so row 2 is the only row that may be printed.
        ReDim H1280MTA.ModH1280MTA_Main.gudtSYOHN(3)
        With H1280MTA.ModH1280MTA_Main.gudtSYOHN(2)
            .mstrFileName = "SYOHN_1.csv" : .mintLinePerFile = 2 : .mintTENPO = 12 : .mintBUMON = 34
            ' The leading " ," shows up in the CSV as ", ,部門…". The report page shows only
            ' "部門マスタに存在しません(34)".
            .mlngCD = 4901234567894 : .mstrNM = "鉛筆" : .mintERR = 9 : .mstrErr = " ,部門マスタに存在しません(34)"
        End With
        H1280MTA.ModH1280MTA_Main.gudtSYOHN(3).mstrFileName = "SYOHN_1.csv"
        H1280MTA.ModH1280MTA_Main.gintNG_Co = 1

        H0291MT.ModH0291MT_Main.gHeaderTitle = "発注 取込"
        H0291MT.ModH0291MT_Main.gudt帳票ヘッダー項目Data(0).mstrHeaderNm1 = "ファイル名"
        ReDim H0291MT.ModH0291MT_Main.gudtHACYU(2)
        With H0291MT.ModH0291MT_Main.gudtHACYU(1)
            .mstrFileName = "HACYU_1.csv" : .mintLinePerFile = 1 : .mintSDATE = 20240105 : .mintTENPO = 3
            .mintSIIRE = 77 : .mintDENP = 500 : .mintGYO = 1 : .mlngJAN = 4900000000017 : .mintERR = 9
            ' Two messages follow the leading comma. The report prints them joined by "、", while
            ' the CSV keeps the commas as they are.
            .mstrErr = ",発注日は無効な日付です,店舗マスタに存在しません(3)"
        End With
        H0291MT.ModH0291MT_Main.gintNG_Co = 1

        ' These unqualified names are the allocation data: the 配分 title comes from
        ' mFrmH0291HO.CSV書出 in the CSV test.
        gHeaderTitle = "配分 取込"
        gudt帳票ヘッダー項目Data(0).mstrHeaderNm1 = "ファイル名"
        ReDim gudtHAIBN(2)
        With gudtHAIBN(2)
            .mstrFileName = "HAIBN_1.csv" : .mintLinePerFile = 2 : .mintMaker = 5 : .mlngJAN = 4900000000024
            .mintTENPO = 8 : .mintDENP = 900 : .mintERR = 9 : .mstrErr = ",ＪＡＮコードマスタに存在しません(4900000000024)"
        End With
        gintNG_Co = 1
    End Sub

    ''' <summary>
    ''' Reflection reaches the non-public instance method, and the form is disposed once it returns.
    ''' DirectCast passes a Nothing result through, which ReadCsvTests checks.
    ''' </summary>
    Friend Shared Function fncCreateReport() As GrapeCity.ActiveReports.SectionReport
        Dim mi = GetType(mFrmRptPrint).GetMethod("CreateReport", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Using frm As New mFrmRptPrint
            Return DirectCast(mi.Invoke(frm, Nothing), GrapeCity.ActiveReports.SectionReport)
        End Using
    End Function

    ''' <summary>
    ''' The assertions depend on the order of Texts: title, date and headings come first, then the
    ''' rows, with the page number last.
    ''' </summary>
    Private Shared Function fnc頁(page As GrapeCity.ActiveReports.Document.Page) As List(Of String)
        Return page.Texts.Select(Function(t) t.Text).ToList()
    End Function

    <Fact>
    Public Sub 三つの帳票が商品_発注_配分の順に一つの文書になる()
        Dim pages = fncCreateReport().Document.Pages

        ' Three pages means one page per import that has errors, and each of these fits on one
        ' page.
        Assert.Equal(3, pages.Count)
        Dim p1 = fnc頁(pages(0)), p2 = fnc頁(pages(1)), p3 = fnc頁(pages(2))
        ' 商品: 項目 2 (店舗) は出し、項目 8 (部門) は出さない。エラーの無い行は出さない
        Assert.Equal({"商品 取込", "ファイル名", "ライン", "店舗", "商品", "商品名称", "エラー内容"}, p1.Where(Function(s) Not s.StartsWith("作成日")).Take(7))
        ' Skip(8) passes the title, the 作成日 text and six headings (1 + 1 + 6).
        Assert.Equal({"SYOHN_1.csv", "2", "12", "4901234567894", "鉛筆", "部門マスタに存在しません(34)", "1 頁"}, p1.Skip(8))
        Assert.DoesNotContain("34", p1)
        ' SkipWhile starts at the file name, so the head texts before it do not count.
        Assert.Equal({"HACYU_1.csv", "1", "20240105", "3", "77", "500", "1", "4900000000017", "発注日は無効な日付です、店舗マスタに存在しません(3)", "1 頁"}, p2.SkipWhile(Function(s) s <> "HACYU_1.csv"))
        Assert.Equal("発注 取込", p2(0))
        Assert.Equal({"HAIBN_1.csv", "2", "5", "4900000000024", "8", "900", "ＪＡＮコードマスタに存在しません(4900000000024)", "1 頁"}, p3.SkipWhile(Function(s) s <> "HAIBN_1.csv"))
        Assert.Equal("配分 取込", p3(0))
    End Sub

    <Fact>
    Public Sub エラーの無い取込は出さず_多い行は次の頁へ続く()
        ' gudtHACYU(1) still has mintERR 9, but with the order count at 0 no order page is made.
        H0291MT.ModH0291MT_Main.gintNG_Co = 0
        ReDim Preserve gudtHAIBN(60)
        For intI = 1 To 60
            gudtHAIBN(intI).mstrFileName = "HAIBN_" & intI & ".csv"
            ' Only the even rows are errors: 2, 4, … 60, which makes 30 rows.
            gudtHAIBN(intI).mintERR = If(intI Mod 2 = 0, 9, 0)
        Next

        Dim pages = fncCreateReport().Document.Pages
        Dim texts = pages.SelectMany(Function(p) fnc頁(p)).ToList()

        Assert.DoesNotContain("HACYU_1.csv", texts)
        Assert.Equal(Enumerable.Range(1, 30).Select(Function(i) "HAIBN_" & (i * 2) & ".csv"), texts.Where(Function(s) s.StartsWith("HAIBN_")))
        Assert.True(pages.Count >= 3)
        ' Page numbers restart for each report: product page 1, then allocation pages 1 and 2.
        Assert.Equal({"1 頁", "1 頁", "2 頁"}, {fnc頁(pages(0)).Last(), fnc頁(pages(1)).Last(), fnc頁(pages(2)).Last()})
        ' Every text must end within its page's height.
        Assert.True(pages.All(Function(p) p.Texts.All(Function(t) t.Top + t.Height <= p.Height)))
    End Sub

    <Fact>
    Public Sub CSVは三つの取込のエラー行だけを持つ()
        Using frm As New mFrmH0291HO
            Dim csvs As New List(Of String)
            csvs.AddRange(frm.mH1280MTA.CSV書出())
            csvs.AddRange(frm.mH0291MT.CSV書出())
            csvs.AddRange(frm.CSV書出())

            ' Each import gives three lines: title, headings and its one error row (3 × 3 = 9).
            Assert.Equal(9, csvs.Count)
            ' Only the title line carries its own vbCrLf.
            Assert.Equal("商品取込(H0291HO)" & vbCrLf, csvs(0))
            ' The headings stand over their columns; the error text starts one column after the name.
            Assert.Equal("ファイル名,ライン,店舗,商品,商品名称,エラー内容,", csvs(1))
            Assert.Equal("SYOHN_1.csv,2,12,4901234567894,鉛筆, ,部門マスタに存在しません(34),", csvs(2))
            Assert.Equal("HACYU_1.csv,1,20240105,3,77,500,1,4900000000017,,発注日は無効な日付です,店舗マスタに存在しません(3),", csvs(5))
            Assert.Equal("配分取込(H0291HO)" & vbCrLf, csvs(6))
            Assert.Equal("HAIBN_1.csv,2,5,4900000000024,8,900,,ＪＡＮコードマスタに存在しません(4900000000024),", csvs(8))
        End Using
    End Sub

End Class
