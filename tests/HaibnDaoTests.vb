' HaibnDao's own SQL on the test database (HAIBN_M2).
Public Class HaibnDaoTests
    ''' <summary>
    ''' Find and Insert read gintIni会社, and the writes stamp gintIni端末 into TNMTNO.
    ''' </summary>
    Public Sub New()
        TestDb.Open("HAIBN_M2")
        gintIni会社 = 1
        gintIni端末 = 3
    End Sub

    ''' <summary>
    ''' The rows share maker, JAN and store, so two rows differ only by slip.
    ''' </summary>
    Private Shared Function Row(denp As Integer, kosu As Decimal) As Haibn
        Return New Haibn With {.Maker = 10, .Jan = 4901234567894, .Tenpo = 1, .Denp = denp, .Hinban = "HB-1",
            .Color = "赤", .SSize = "M", .Bumon = 5, .Ukin = 1980, .HacyuSu = 12, .Kosu = kosu}
    End Function

    <Fact>
    Public Sub InsertThenFindAndUpdateByKey()
        Dim dao As New HaibnDao()
        dao.Insert(Row(7, 3))
        dao.Insert(Row(8, 4))

        Dim found = dao.Find(New HaibnKey With {.Maker = 10, .Jan = 4901234567894, .Tenpo = 1, .Denp = 7})
        Assert.Equal(3D, found.Kosu)
        Assert.Equal("赤", found.Color)

        found.Kosu = 9
        dao.Update(found)
        Assert.Equal(9D, dao.Find(New HaibnKey With {.Maker = 10, .Jan = 4901234567894, .Tenpo = 1, .Denp = 7}).Kosu)
        ' The other slip keeps its own row.
        Assert.Equal(4D, dao.Find(New HaibnKey With {.Maker = 10, .Jan = 4901234567894, .Tenpo = 1, .Denp = 8}).Kosu)
        ' TNMTNO holds the terminal number set in the constructor.
        Assert.Equal(3L, CLng(TestDb.Exec("SELECT MAX(TNMTNO) FROM HAIBN_M2")))
        ' Update stamps today as a yyyyMMdd number in HENDATE. After Insert alone, HacyuWriteTests
        ' reads 0.
        Assert.Equal(CLng(Format(Now, "yyyyMMdd")), CLng(TestDb.Exec("SELECT MAX(HENDATE) FROM HAIBN_M2")))
    End Sub

    <Fact>
    Public Sub FindMissesAnotherCompanyAndGivesSpaceForNullText()
        Dim dao As New HaibnDao()
        dao.Insert(New Haibn With {.Maker = 1, .Jan = 2, .Tenpo = 3, .Denp = 4})
        Dim found = dao.Find(New HaibnKey With {.Maker = 1, .Jan = 2, .Tenpo = 3, .Denp = 4})
        ' A NULL text column comes back as a single space.
        Assert.Equal(" ", found.Hinban)
        ' The company is read when Find runs, so switching it hides the row.
        gintIni会社 = 2
        Assert.Null(dao.Find(New HaibnKey With {.Maker = 1, .Jan = 2, .Tenpo = 3, .Denp = 4}))
    End Sub

    <Fact>
    Public Sub RollbackDropsRowsOfTheTransaction()
        ' The dao works inside this transaction, and the count read after Rollback finds no rows.
        Dim trn = gobjCommDB.mcnnMate.BeginTransaction()
        Dim dao As New HaibnDao(trn)
        dao.Insert(Row(1, 1))
        trn.Rollback()
        Assert.Equal(0L, CLng(TestDb.Exec("SELECT COUNT(*) FROM HAIBN_M2")))
    End Sub
End Class
