' F12 発配実行: orders through mFrmH0291MT.Fnc実行処理 → clsHACY (HACYU_H / HACYU_M), allocations through HaibnDao (HAIBN_M2).

Public Class HacyuWriteTests

    Public Sub New()
        gobjHACY.mcnnMate = TestDb.Open("HACYU_M", "HACYU_H", "HAIBN_M2")
        gobjHACY.mobjcommDB = gobjCommDB
        gintIni会社 = 1
        gintIni端末 = 7
        glngIni担当者 = 55
    End Sub

    ' 読込(F11)が残す発注の状態: 1 … n 行、伝票番号・行番号・JAN・数量、エラー行は mintERR = 9
    Private Sub Set発注(ParamArray rows()() As Object)
        ReDim H0291MT.ModH0291MT_Main.gudtHACYU(rows.Length)
        For intI = 1 To rows.Length
            With H0291MT.ModH0291MT_Main.gudtHACYU(intI)
                .mintSDATE = 20240401
                .mintTENPO = 3
                .mintKUBN = 1
                .mintSIIRE = 10
                .mintDENP = rows(intI - 1)(0)
                .mintGYO = rows(intI - 1)(1)
                .mlngJAN = rows(intI - 1)(2)
                .mdecKOSU = rows(intI - 1)(3)
                .mintERR = If(rows(intI - 1).Length > 4, rows(intI - 1)(4), 0)
            End With
        Next
        H0291MT.ModH0291MT_Main.gintCSV_File_Co = rows.Length
    End Sub

    Private Function 明細(intDENP As Integer) As String
        Return CStr(TestDb.Exec("SELECT string_agg(GYO || ':' || JAN || ':' || KOSU, ' ' ORDER BY MEISAI) FROM HACYU_M WHERE DENP = " & intDENP))
    End Function

    <Fact>
    Public Sub 発注実行_伝票のまとめ()
        ' 999 as the first row (empty buffer flushed: no slip), a changed slip number makes a new slip,
        ' an error row is skipped, and a 999 row closes the slip even under an unchanged key, so its
        ' slip replaces the one just written under that key.
        Set発注({100, 999, 4901L, 1D}, {100, 2, 4902L, 2D}, {101, 1, 4903L, 3D}, {101, 2, 4904L, 4D, 9}, {101, 999, 4905L, 5D}, {101, 3, 4906L, 6D})

        Assert.True(New H0291MT.mFrmH0291MT().Fnc実行処理())

        Assert.Equal(2L, TestDb.Exec("SELECT count(*) FROM HACYU_H"))
        Assert.Equal("999:4901:1.00 2:4902:2.00", 明細(100))
        Assert.Equal("999:4905:5.00 3:4906:6.00", 明細(101))
        Assert.Equal("1|20240401|3|1|10|55|7|H0291HO", TestDb.Exec("SELECT KAISYA || '|' || SDATE || '|' || TENPO || '|' || KUBN || '|' || SIIRE || '|' || TANTO || '|' || TNMTNO || '|' || PGMID FROM HACYU_H WHERE DENP = 100"))
        Assert.Equal(5, H0291MT.ModH0291MT_Main.gintWrite_Co)
        Assert.Equal(5, H0291MT.ModH0291MT_Main.gintTouroku_Co)
        Assert.Equal(0, H0291MT.ModH0291MT_Main.gudtHACYU(4).mintSyoriDate)
        Assert.NotEqual(0, H0291MT.ModH0291MT_Main.gudtHACYU(6).mintSyoriDate)
    End Sub

    <Fact>
    Public Sub 発注実行_途中の伝票が書けなければ最後の伝票が書けてもFalse()
        ' Slip 300's quantity does not fit HACYU_M.KOSU: its write fails when slip 301 begins.
        Set発注({300, 1, 4921L, 10000000000000D}, {301, 1, 4922L, 1D})

        Assert.False(New H0291MT.mFrmH0291MT().Fnc実行処理())
    End Sub

    <Fact>
    Public Sub 発注実行_同じデータの再実行は伝票を置き換える()
        Set発注({200, 1, 4911L, 1D}, {200, 2, 4912L, 2D}, {201, 1, 4913L, 3D})
        Assert.True(New H0291MT.mFrmH0291MT().Fnc実行処理())

        Set発注({200, 1, 4911L, 8D}, {200, 2, 4912L, 2D}, {201, 1, 4913L, 3D})
        Assert.True(New H0291MT.mFrmH0291MT().Fnc実行処理())

        Assert.Equal(2L, TestDb.Exec("SELECT count(*) FROM HACYU_H"))
        Assert.Equal(3L, TestDb.Exec("SELECT count(*) FROM HACYU_M"))
        Assert.Equal("1:4911:8.00 2:4912:2.00", 明細(200))
    End Sub

    <Fact>
    Public Sub 配分実行_新規は登録_既存は更新()
        ' Fnc実行処理 (mFrmH0291HO) is Private: this takes its path through HaibnDao — Find in one
        ' transaction, Insert when nothing is stored, otherwise the mapped fields set on the found
        ' row and Update.
        TestDb.Exec("INSERT INTO HAIBN_M2 (KAISYA, MAKER, JAN, TENPO, HDENP, HINBAN, COLOR, SSIZE, COLONO, SIZENO, BUMON, TANA, UKIN, HACYUSUU, SIIRESUU, KOSU, SUMI, KOSINDATE, KOSIN, SETDATE, HENDATE, DELDATE, PGMID)" &
                    " VALUES (1, 20, 4901, 3, 100, 'OLD', 'RED', 'M', 1, 2, 30, 4, 500, 9, 8, 5, 1, 20200101, 2, 20200101, 0, 0, 'OTHER')")

        Dim trn = gobjCommDB.mcnnMate.BeginTransaction()
        Dim dao As New HaibnDao(trn)
        For Each lngJAN In {4901L, 4902L}
            Dim rowHaibn As Haibn = dao.Find(New HaibnKey With {.Maker = 20, .Jan = lngJAN, .Tenpo = 3, .Denp = 100})
            If rowHaibn Is Nothing Then
                dao.Insert(New Haibn With {.Maker = 20, .Jan = lngJAN, .Tenpo = 3, .Denp = 100, .Hinban = "NEW", .Kosu = 6})
            Else
                rowHaibn.Kosu = 7
                dao.Update(rowHaibn)
            End If
        Next
        trn.Commit()

        Assert.Equal("OLD|RED|M|1|2|30|4|500.00|9.00|8.00|7.00|1|20200101|2|20200101|H0291HO", TestDb.Exec(
            "SELECT HINBAN || '|' || COLOR || '|' || SSIZE || '|' || COLONO || '|' || SIZENO || '|' || BUMON || '|' || TANA || '|' || UKIN || '|' || HACYUSUU || '|' ||" &
            " SIIRESUU || '|' || KOSU || '|' || SUMI || '|' || KOSINDATE || '|' || KOSIN || '|' || SETDATE || '|' || PGMID FROM HAIBN_M2 WHERE JAN = 4901"))
        Assert.NotEqual(0, CInt(TestDb.Exec("SELECT HENDATE FROM HAIBN_M2 WHERE JAN = 4901")))
        Assert.Equal("NEW|6.00|0", TestDb.Exec("SELECT HINBAN || '|' || KOSU || '|' || HENDATE FROM HAIBN_M2 WHERE JAN = 4902 AND SETDATE > 0"))
    End Sub
End Class
