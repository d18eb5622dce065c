' Master checks of ModH0291HO_Main on the tables that start-up (mFrmH0291HO.SubDataTable_set) fills through
' the master libraries, and the main form's tax path (FncTAX_Comp) through the department, tax master and tax calculation libraries.
Public Class MasterCheckTests
    Private Const JAN As Long = 4901234567894

    ''' <summary>
    ''' The two caches are cleared because CheckSyohnMf's answers would otherwise carry over from an
    ''' earlier test.
    ''' </summary>
    Public Sub New()
        TestDb.Open("TENPO", "BUMON", "MAKER", "CLASS", "SIIRE", "HINBAN", "TANTO", "SNAME", "TAXMF", "SYOHN")
        gintIni会社 = 1
        gintSwitchMakerSiire = 0
        mintHasu = 0
        syohnCheckCache.Clear()
        syohnCache.Clear()

        ' Company 1's masters, and one row of company 2 in each table the checks read.
        TestDb.Exec("INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店'), (1, 3, '三号店'), (2, 4, '他社店')")
        ' Department 5 points at tax row 2. Department 6 belongs to company 2 and must not pass.
        TestDb.Exec("INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX, PBAISU, TAXNO) VALUES (1, 5, '衣料', 1, 1, 1, 2), (2, 6, '他社', 1, 1, 1, 1)")
        TestDb.Exec("INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 10, 'メーカーＡ'), (2, 11, '他社メーカー')")
        TestDb.Exec("INSERT INTO SIIRE (KAISYA, CD, NM, CYOUAI) VALUES (1, 20, '仕入先Ｂ', 0)")
        TestDb.Exec("INSERT INTO CLASS (KAISYA, CD, NM) VALUES (1, 7, 'クラス')")
        TestDb.Exec("INSERT INTO HINBAN (KAISYA, MAKER, HINBAN, NM) VALUES (1, 10, 'HB-1', '品番'), (2, 10, 'HB-2', '他社品番')")
        TestDb.Exec("INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES (1, 12345, '山田', 0, 1), (2, 99, '他社', 0, 1)")
        TestDb.Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM) VALUES (1, 8, 3, '赤'), (1, 6, 2, 'M'), (2, 8, 4, '他社色')")
        ' Tax row 1 is 8 % with no switch date. Row 2 goes from 8 % to 10 % on 20191001.
        TestDb.Exec("INSERT INTO TAXMF (KAISYA, CD, RITU1, ZDATE, RITU2) VALUES (1, 1, 8, 0, 8), (1, 2, 8, 20191001, 10)")

        ' Every master library shares the test connection.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate

        ' SubDataTable_set fills these new tables, and most checks below read them rather than the
        ' database.
        gdtbTenpo = New DataTable : gdtbBumon = New DataTable : gdtbMaker = New DataTable
        gdtbClass = New DataTable : gdtbSiire = New DataTable : gdtbHinban = New DataTable
        gdtbTanto = New DataTable : gdtbSname = New DataTable : gdtbTax = New DataTable
        gdtbSyohn = New DataTable : gdtbSyohnH = New DataTable
        CallForm("SubDataTable_set")
    End Sub

    ''' <summary>Runs a private member of the main form on an instance whose controls are not built (it uses only the DB fields).</summary>
    Private Shared Function CallForm(name As String, ParamArray args() As Object) As Object
        ' The object is made without running its constructor. Suppressing finalization keeps the
        ' finalizer from running on it, and a new OracleCommand gives the method a command to use.
        Dim frm = DirectCast(System.Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(mFrmH0291HO)), mFrmH0291HO)
        GC.SuppressFinalize(frm)
        frm.mcnnMate = gobjCommDB.mcnnMate
        frm.mcmdMate = New Oracle.DataAccess.Client.OracleCommand()
        ' Only private or friend instance methods are looked up.
        Dim method = GetType(mFrmH0291HO).GetMethod(name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
        Return method.Invoke(frm, args)
    End Function

    <Fact>
    Public Sub SingleCodeChecksFindTheCompanysCodesAndPassZero()
        ' Store 3 belongs to company 1. Code 0 passes as no code given.
        Assert.True(FncTenpo_Check(3))
        Assert.False(FncTenpo_Check(4))         ' company 2's store
        Assert.True(FncTenpo_Check(0))
        Assert.True(FncBumon_Check(5))          ' the form's own BUMON SQL
        Assert.False(FncBumon_Check(6))
        Assert.True(FncClass_Check(7))
        Assert.False(FncClass_Check(8))
        Assert.True(FncTanto_Check(12345L))
        Assert.False(FncTanto_Check(99L))
    End Sub

    <Fact>
    Public Sub MakerOrSupplierCheckFollowsTheSwitch()
        ' With switch 0 the code is checked against makers, so 20, a supplier, fails. With switch
        ' 1 the check goes against suppliers.
        Assert.True(FncMakerSiireCheck(10))
        Assert.False(FncMakerSiireCheck(20))
        Assert.False(FncMakerSiireCheck(11))    ' company 2's maker
        gintSwitchMakerSiire = 1
        Assert.True(FncMakerSiireCheck(20))
        Assert.False(FncMakerSiireCheck(10))
    End Sub

    <Fact>
    Public Sub ItemNumberCheckKeysOnMakerAndTrimmedNumber()
        ' The item number is trimmed before lookup. Maker 0 with a blank number passes.
        Assert.True(FncHinban_Check(10, " HB-1 "))
        Assert.False(FncHinban_Check(11, "HB-1"))
        Assert.False(FncHinban_Check(10, "HB-2")) ' company 2's item number
        Assert.True(FncHinban_Check(0, "  "))
    End Sub

    <Fact>
    Public Sub NamesComeFromTheNmColumnOfTheLoadedRows()
        ' A missing code gives 未登録. A sub code of 0 gives "", and GetSNameNm gives "" where the
        ' code is missing.
        Assert.Equal("メーカーＡ", GetNM_MyTable(gdtbMaker, 10))
        Assert.Equal("未登録", GetNM_MyTable(gdtbMaker, 11))
        Assert.True(FncSName_Check(8, 3))
        Assert.False(FncSName_Check(8, 4))
        Assert.Equal("赤", GetNM_MySname(8, 3))
        Assert.Equal("未登録", GetNM_MySname(6, 3))
        Assert.Equal("", GetNM_MySname(8, 0))
        Assert.Equal("M", GetSNameNm(6, 2))
        Assert.Equal("", GetSNameNm(6, 9))
    End Sub

    <Fact>
    Public Sub CheckSyohnMfReadsTheStoresProductAndCachesBothAnswers()
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, HINBAN, COLOR, MAKER, BUMON, COLONO, TANTO, UKIN, UKINS) " &
                    "VALUES (1, 1, " & JAN & ", '商品', 'HB-1', NULL, 10, 5, 3, 12345, 1980, 2178), " &
                    "(2, 3, " & JAN & ", '他社商品', 'HB-2', NULL, 11, 6, 0, 99, 1, 1)")
        ' The answer is cached under "store-JAN", and the NULL COLOR comes back as " ".
        Assert.True(CheckSyohnMf(1, JAN))
        Dim data = syohnCache("1-" & JAN)
        Assert.Equal("HB-1", data.mstrHINBAN)
        Assert.Equal(1980D, data.mdecUKIN)
        Assert.Equal(12345L, data.mlngTANTO)
        Assert.Equal(" ", data.mstrCOLOR)
        ' No fallback to another store here; company 2's row at store 3 is not seen.
        Assert.False(CheckSyohnMf(3, JAN))

        ' After the table is rebuilt with only store 3, store 1 still answers True and store 3
        ' False, so both answers come from the cache.
        TestDb.Exec("DELETE FROM SYOHN")
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD) VALUES (1, 3, " & JAN & ")")
        Assert.True(CheckSyohnMf(1, JAN))
        Assert.False(CheckSyohnMf(3, JAN))
    End Sub

    <Fact>
    Public Sub TaxCompTakesTheDepartmentsRateBySwitchDateAndRoundsBySystemSetting()
        ' Department 5 uses tax row 2 (8 %, 10 % from 2019-10-01); an unknown department uses row 1 (8 %).
        mintHasu = 1
        ' With True, 1000 gains 8 % (1080) before 20191001 and 10 % (1100) from that date. With
        ' False, tax is taken out: 1000 / 1.08 = 925.925…, which setting 1 rounds to 925.93 and
        ' setting 0 cuts to 925.92. With 1000 / 1.1 = 909.0909…, setting 2 gives 909.10 and
        ' setting 1 gives 909.09.
        Assert.Equal(1080D, CallForm("FncTAX_Comp", 1000D, True, 5, 1, 20190930))
        Assert.Equal(1100D, CallForm("FncTAX_Comp", 1000D, True, 5, 1, 20191001))
        Assert.Equal(925.93D, CallForm("FncTAX_Comp", 1000D, False, 99, 1, 20191001))
        mintHasu = 0
        Assert.Equal(925.92D, CallForm("FncTAX_Comp", 1000D, False, 99, 1, 20191001))
        mintHasu = 2
        Assert.Equal(909.1D, CallForm("FncTAX_Comp", 1000D, False, 5, 1, 20191001))
        mintHasu = 1
        Assert.Equal(909.09D, CallForm("FncTAX_Comp", 1000D, False, 5, 1, 20191001))
    End Sub
End Class
