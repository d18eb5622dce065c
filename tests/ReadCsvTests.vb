' F9 商品読込, F11 発配読込 and F3 中止 as a user runs them: the main form is shown, so its Shown
' start-up reads the definitions (the defaults it writes on first start), the operator and the
' masters; files wait in the import folder; then the F-key. Load is left out because it reads the
' settings beside Application.StartupPath, which is the test host's folder here: the test sets what
' Load would have set (the connections, the UI context, the company and the operator).
Public Class ReadCsvTests
    Implements IDisposable

    Private Const JAN1 As Long = 4900000000016
    Private Const JAN2 As Long = 4900000000023
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath(), "H0291HO_read_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mstrReadDir As String = Path.Combine(mstrDir, "READ")
    Private ReadOnly mFrm As 起動画面

    Private Class 起動画面
        Inherits mFrmH0291HO
        Protected Overrides Sub OnLoad(e As EventArgs)
        End Sub
    End Class

    Public Sub New()
        TestDb.Open("TENPO", "BUMON", "MAKER", "CLASS", "SIIRE", "HINBAN", "TANTO", "SNAME", "TAXMF", "SYOHN")
        TestDb.Exec("INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店')")
        TestDb.Exec("INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX, PBAISU, TAXNO) VALUES (1, 5, '衣料', 1, 1, 1, 1)")
        TestDb.Exec("INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 10, 'メーカー')")
        TestDb.Exec("INSERT INTO SIIRE (KAISYA, CD, NM, CYOUAI) VALUES (1, 20, '仕入先', 0)")
        TestDb.Exec("INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES (1, 1, '担当者', 0, 0)")
        TestDb.Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM) VALUES (1, 8, 3, '赤'), (1, 6, 2, 'M'), (1, 60, 1, '免税')")
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON, MAKER) VALUES (1, 1, " & JAN1 & ", '商品１', 5, 10)")
        For Each obj In New Object() {gobjTenpo, gobjBumon, gobjTanto, gobjSiire, gobjSystm, gobjMaker, gobjClass, gobjHinban, gobjSname, gobjSyohn, gobjTaxMF}
            obj.mcnnMate = gobjCommDB.mcnnMate
        Next
        gdtbTenpo = New DataTable : gdtbBumon = New DataTable : gdtbMaker = New DataTable
        gdtbClass = New DataTable : gdtbSiire = New DataTable : gdtbHinban = New DataTable
        gdtbTanto = New DataTable : gdtbSname = New DataTable : gdtbTax = New DataTable
        gdtbSyohn = New DataTable : gdtbSyohnH = New DataTable
        syohnCheckCache.Clear()
        syohnCache.Clear()
        gintIni会社 = 1
        glngIni担当者 = 1
        gstrAPL_PATH = mstrDir
        gobjCommDB.gintSYS_TYPE = 0
        Directory.CreateDirectory(Path.Combine(mstrDir, "INI"))
        Directory.CreateDirectory(mstrReadDir)

        mFrm = New 起動画面()
        mFrm.mcnnMate = gobjCommDB.mcnnMate
        GetType(mFrmH0291HO).GetField("context", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            SetValue(mFrm, Threading.SynchronizationContext.Current)
        mFrm.Show()
        Dim dtmEnd = Now.AddSeconds(20)
        Do Until gdtbSyohnH.Columns.Count > 0 OrElse Now > dtmEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' The import folder as the user sets it with S-F11.
        gstrReadDirectory = mstrReadDir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mFrm.Dispose()
        Directory.Delete(mstrDir, True)
    End Sub

    Private Sub sub書込(strName As String, ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(mstrReadDir, strName), lines, Text.Encoding.Default)
    End Sub

    ''' <summary>A product row of the default layout: 111 columns, JAN in 1, name in 3, department in 7, 免税区分 in 104.</summary>
    Private Shared Function fnc商品行(strJAN As String, strBUMON As String, Optional intCols As Integer = 111) As String
        Dim cols(intCols - 1) As String
        cols(0) = strJAN
        cols(2) = "商品"
        cols(6) = strBUMON
        If intCols > 103 Then cols(103) = "1"
        Return String.Join(",", cols)
    End Function

    Private Sub subキー(intKey As Integer)
        mFrm.CntFP.cntFkey_Down_Chk(intKey)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub F9ReadsTheProductFilesAndMarksEachBadRow()
        sub書込("SYOHN20261215000001.CSV", "商品,部門", fnc商品行(JAN1, "5"), fnc商品行(JAN2, "99"), fnc商品行("4900000000017", "5"))
        sub書込("SYOHN20261215000002.CSV", "商品,部門", fnc商品行(JAN2, "ABC"), fnc商品行(JAN2, "5", 20))
        sub書込("SYOHN2026121500000.CSV", "商品,部門", fnc商品行(JAN1, "5"))     ' not prefix + 14 digits

        subキー(C_商品読込)

        Assert.Equal(5, H1280MTA.ModH1280MTA_Main.gintCSV_File_Co)
        Assert.Equal(1, H1280MTA.ModH1280MTA_Main.gintOK_Co)
        Assert.Equal(4, H1280MTA.ModH1280MTA_Main.gintNG_Co)
        Assert.Equal("SYOHN20261215000001.CSV", H1280MTA.ModH1280MTA_Main.gudtSYOHN(1).mstrFileName)
        Assert.Equal(JAN1, H1280MTA.ModH1280MTA_Main.gudtSYOHN(1).mlngCD)
        Assert.Contains(MasterErrorMessage("部門", 99), H1280MTA.ModH1280MTA_Main.gudtSYOHN(2).mstrErr)
        Assert.Contains(InvalidErrorMessage("商品", 4900000000017L), H1280MTA.ModH1280MTA_Main.gudtSYOHN(3).mstrErr)
        Assert.Contains(NumericErrorMessage("部門"), H1280MTA.ModH1280MTA_Main.gudtSYOHN(4).mstrErr)
        Assert.Equal(2, H1280MTA.ModH1280MTA_Main.gudtSYOHN(5).mintLinePerFile)
        Assert.Contains(FormatErrorMessage(20), H1280MTA.ModH1280MTA_Main.gudtSYOHN(5).mstrErr)
        Assert.True(mFrm.CntFP.mcntFPintF_FUNC(C_商品実行))
        Assert.True(mFrm.CntFP.mcntFPintF_FUNC(C_表示))

        ' An import folder that is not there: F9's read fails, and the failure reaches its caller.
        gstrReadDirectory = Path.Combine(mstrDir, "NONE")
        Dim subRead = GetType(mFrmH0291HO).GetMethod("ReadSyohnCsv", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).CreateDelegate(GetType(Action), mFrm)
        Assert.Throws(Of AggregateException)(Sub() MateMessageBox.Show(DirectCast(subRead, Action)))
    End Sub

    <Fact>
    Public Sub F11ReadsOrdersAndAllocationsEachInItsOwnModule()
        ' Orders: date, store, class, supplier, slip, JAN, quantity, cost, price.
        sub書込("HACYU20261215000001.CSV", "発注",
                "20261215,1,1,20,100," & JAN1 & ",3,500,980",
                "20261215,2,1,20,100," & JAN1 & ",3,500,980",
                "20261215,1,1,20,101," & JAN1 & ",X,500,980",
                "20261215,1,1,20")
        ' Allocations: maker, JAN, store, slip, item no., colour no., size no., department, quantity.
        sub書込("HAIBN20261215000001.CSV", "配分",
                "10," & JAN1 & ",1,7,HB,3,2,5,4,4,1",
                "10," & JAN1 & ",1,7,HB,3,2,5,4,4,1,extra",
                "10," & JAN2 & ",1,8,HB,3,2,5,4,4,1",
                "10," & JAN1 & ",9,9,HB,3,2,5,4,4,1")

        subキー(C_発配読込)

        Assert.Equal(4, H0291MT.ModH0291MT_Main.gintCSV_File_Co)
        Assert.Equal(1, H0291MT.ModH0291MT_Main.gintOK_Co)
        Assert.Equal(3, H0291MT.ModH0291MT_Main.gintNG_Co)
        Assert.Contains(MasterErrorMessage("店舗", 2), H0291MT.ModH0291MT_Main.gudtHACYU(2).mstrErr)
        Assert.Contains(NumericErrorMessage("数量"), H0291MT.ModH0291MT_Main.gudtHACYU(3).mstrErr)
        Assert.Contains(FormatErrorMessage(4), H0291MT.ModH0291MT_Main.gudtHACYU(4).mstrErr)
        Assert.Equal(4, gintCSV_File_Co)
        Assert.Equal(2, gintOK_Co)
        Assert.Equal(2, gintNG_Co)
        Assert.Contains(MasterErrorMessage("商品", JAN2), gudtHAIBN(3).mstrErr)
        Assert.Contains(MasterErrorMessage("店舗", 9), gudtHAIBN(4).mstrErr)
        Assert.True(mFrm.CntFP.mcntFPintF_FUNC(C_発配実行))
    End Sub

    <Fact>
    Public Sub F3DropsWhatWasReadSoTheErrorOutputsFollowOnlyTheNextRead()
        sub書込("HACYU20261215000001.CSV", "発注", "20261215,2,1,20,100," & JAN1 & ",3,500,980")
        sub書込("HAIBN20261215000001.CSV", "配分", "10," & JAN2 & ",1,8,HB,3,2,5,4,4,1")
        subキー(C_発配読込)
        Assert.True(mFrm.CntFP.mcntFPintF_FUNC(C_表示))

        subキー(C_中止)
        Assert.False(mFrm.CntFP.mcntFPintF_FUNC(C_発配実行))
        sub書込("SYOHN20261215000001.CSV", "商品,部門", fnc商品行(JAN1, "5"))
        subキー(C_商品読込)

        Assert.True(mFrm.CntFP.mcntFPintF_FUNC(C_商品実行))
        Assert.False(mFrm.CntFP.mcntFPintF_FUNC(C_表示))
        Assert.Null(ErrorOutputTests.fncCreateReport())
    End Sub
End Class
