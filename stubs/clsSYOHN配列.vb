' Stand-in for the maker's shared library clsSYOHN配列 (not available outside the maker): members its callers use.

Namespace clsSYOHN配列

    Public Class mclsSYOHN配列
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mtrnOracle As OracleTransaction
        Public gintKAISYA As Integer
        Public gintTENPO As Integer
        Public gintTNMTNO As Integer
        Public gintMax As Integer
        Public mintPR_MODE As Integer
        Public mintPR_TNMTNO As Integer
        Public mlngPR_TANTO As Long
        Public mstrPR_PGMID As String
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer
        Public mbln有効(121) As Boolean
        Public mintKAISYA As Integer()
        Public mintTENPO As Integer()
        Public mintTNMTNO As Integer()
        Public mintTTENPO As Integer()
        Public mintTBUMON As Integer()
        Public mlngTJAN As Long()
        Public mintTYOU As Integer()
        Public mintTANA As Integer()
        Public mlngCD As Long()
        Public mlngSCD As Long()
        Public mstrNM As String()
        Public mstrKANA As String()
        Public mstrKIKAKU As String()
        Public mintBUMON As Integer()
        Public mintMAKER As Integer()
        Public mintCLASS As Integer()
        Public mintREPOT As Integer()
        Public mstrHINBAN As String()
        Public mstrCOLOR As String()
        Public mstrSSIZE As String()
        Public mintURITAX As Integer()
        Public mintSIRTAX As Integer()
        Public mintITAK As Integer()
        Public mintSETKUB As Integer()
        Public mintNKUBN1 As Integer()
        Public mintNKUBN2 As Integer()
        Public mintPBAISU As Integer()
        Public mintMIX As Integer()
        Public mintTANABAN As Integer()
        Public mlngTANTO As Long()
        Public mintSYUKYU As Integer()
        Public mdecDOSUU As Decimal()
        Public mdecYOURYOU As Decimal()
        Public mdecIRISUU As Decimal()
        Public mintTANI As Integer()
        Public mdecTEIKA As Decimal()
        Public mdecIDKIN As Decimal()
        Public mintSIIRE As Integer()
        Public mdecUKINS As Decimal()
        Public mdecUKIN As Decimal()
        Public mdecDKINS As Decimal()
        Public mdecDKIN As Decimal()
        Public mdecTUKINS As Decimal()
        Public mdecTUKIN As Decimal()
        Public mdecTDKINS As Decimal()
        Public mdecTDKIN As Decimal()
        Public mintSIIRE1 As Integer()
        Public mdecUKINS1 As Decimal()
        Public mdecUKIN1 As Decimal()
        Public mdecDKINS1 As Decimal()
        Public mdecDKIN1 As Decimal()
        Public mintSIIRE2 As Integer()
        Public mdecUKINS2 As Decimal()
        Public mdecUKIN2 As Decimal()
        Public mdecDKINS2 As Decimal()
        Public mdecDKIN2 As Decimal()
        Public mdecKUKIN1 As Decimal()
        Public mdecKUKIN2 As Decimal()
        Public mdecKUKIN3 As Decimal()
        Public mintUDATE As Integer()
        Public mintSSDATE As Integer()
        Public mintESDATE As Integer()
        Public mintCOLONO As Integer()
        Public mintSIZENO As Integer()
        Public mintKISETU As Integer()
        Public mintGENKA As Integer()
        Public mintPRES As Integer()
        Public mintKIKAKCD1 As Integer()
        Public mintKIKAKCD2 As Integer()
        Public mintKIKAKCD3 As Integer()
        Public mintKIKAKCD4 As Integer()
        Public mintKIKAKCD5 As Integer()
        Public mintKIKAKCD6 As Integer()
        Public mintHINKUBN1 As Integer()
        Public mintHINKUBN2 As Integer()
        Public mdecZKOSU As Decimal()
        Public mdecZDKEI As Decimal()
        Public mdecZUKEI As Decimal()
        Public mstrOPEN1 As String()
        Public mintKINKYU As Integer()
        Public mintKDATE As Integer()
        Public mdecHUkin1 As Decimal()
        Public mdecHUkin1S As Decimal()
        Public mdecHUkin2 As Decimal()
        Public mdecHUkin2S As Decimal()
        Public mdecHUkin3 As Decimal()
        Public mdecHUkin3S As Decimal()
        Public mdecHUkin4 As Decimal()
        Public mdecHUkin4S As Decimal()
        Public mdecHUkin5 As Decimal()
        Public mdecHUkin5S As Decimal()
        Public mdecHUkin6 As Decimal()
        Public mdecHUkin6S As Decimal()
        Public mdecHUkin7 As Decimal()
        Public mdecHUkin7S As Decimal()
        Public mdecHUkin8 As Decimal()
        Public mdecHUkin8S As Decimal()
        Public mdecHUkin9 As Decimal()
        Public mdecHUkin9S As Decimal()
        Public mdecHUkin10 As Decimal()
        Public mdecHUkin10S As Decimal()
        Public mintHTDATE As Integer()
        Public mintSMDATE As Integer()
        Public mstrMEMO As String()
        Public mintNBRitu As Integer()
        Public mintHMINSUU As Integer()
        Public mintHMAXSUU As Integer()
        Public mstrGAZOU As String()
        Public mintHINBAN_N As Integer()
        Public mintCOLOR_N As Integer()
        Public mintHKOSU As Integer()
        Public mintHCDATE As Integer()
        Public mintBHDATE As Integer()
        Public mintMenKubn As Integer()
        Public mintFPOINT As Integer()
        Public mintSETDATE As Integer()
        Public mintHENDATE As Integer()
        Public mintDELDATE As Integer()
        Public mintKOSDATE As Integer()
        Public mintKOSTIME As Integer()
        Public mstrPGMID As String()
        Public mintDATE As Integer()
        Public mintHKUBN As Integer()
        Public mintHATEN As Integer()
        Public mdecHALOT As Decimal()
        Public mdecTZAIKO As Decimal()
        Public mintZHADATE As Integer()
        Public mintHATDATE As Integer()
        ' 各表の列の名前は、それを運ぶ配列の名前から先頭 4 文字 (mint/mlng/mstr/mdec) を除いたもの。
        ' SYOHN の列: 1 から 102 までは項目番号の順 (mbln有効 の添字と同じ)。
        Private Shared ReadOnly mstrSYOHN列() As String = Split("," &
            "KAISYA,TENPO,CD,SCD,NM,KANA,KIKAKU,BUMON,MAKER,CLASS," &
            "REPOT,HINBAN,COLOR,SSIZE,URITAX,SIRTAX,ITAK,SETKUB,NKUBN1,NKUBN2," &
            "PBAISU,MIX,TANABAN,TANTO,SYUKYU,DOSUU,YOURYOU,IRISUU,TANI,TEIKA," &
            "IDKIN,SIIRE,UKINS,UKIN,DKINS,DKIN,TUKINS,TUKIN,TDKINS,TDKIN," &
            "SIIRE1,UKINS1,UKIN1,DKINS1,DKIN1,SIIRE2,UKINS2,UKIN2,DKINS2,DKIN2," &
            "KUKIN1,KUKIN2,KUKIN3,UDATE,SSDATE,ESDATE,COLONO,SIZENO,KISETU,GENKA," &
            "PRES,KIKAKCD1,KIKAKCD2,KIKAKCD3,KIKAKCD4,KIKAKCD5,KIKAKCD6,HINKUBN1,HINKUBN2,ZKOSU," &
            "ZDKEI,ZUKEI,OPEN1,KINKYU,KDATE,HUKIN1,HUKIN1S,HUKIN2,HUKIN2S,HUKIN3," &
            "HUKIN3S,HUKIN4,HUKIN4S,HUKIN5,HUKIN5S,HUKIN6,HUKIN6S,HUKIN7,HUKIN7S,HUKIN8," &
            "HUKIN8S,HUKIN9,HUKIN9S,HUKIN10,HUKIN10S,HTDATE,SMDATE,MEMO,NBRITU,HMINSUU," &
            "HMAXSUU,GAZOU," &
            "HINBAN_N,COLOR_N,HKOSU,HCDATE,BHDATE,MENKUBN,FPOINT,SETDATE,HENDATE,DELDATE,KOSDATE,KOSTIME,TNMTNO,PGMID", ",")
        ' SYOHN_H の列: 4 から 9 は mbln有効 の添字 (Fnc商品発注_Update が項目 106,109,107,110,108 から立てる。9 は立たない)
        Private Shared ReadOnly mstrSYOHN_H列() As String = Split(",KAISYA,TENPO,CD,HKUBN,HATEN,HALOT,TZAIKO,HATDATE,ZHADATE,SETDATE,HENDATE,KOSDATE,KOSTIME,TNMTNO,PGMID", ",")
        Private Shared ReadOnly mstrLASTSIIRE列() As String = {"KAISYA", "TENPO", "CD", "DATE", "SIIRE", "UKINS", "UKIN", "DKINS", "DKIN", "KOSDATE", "KOSTIME", "TNMTNO", "PGMID"}
        Private Shared ReadOnly mstrTANAKAN列() As String = {"KAISYA", "TENPO", "TNMTNO", "TTENPO", "TBUMON", "TJAN", "TYOU", "TANA"}
        Private Shared ReadOnly mstrHINBAN列() As String = {"KAISYA", "MAKER", "HINBAN", "NM"}
        ' 品番の配列 (subSyohn配列_Data_Hinban_set が埋める)
        Private Shared ReadOnly mstrHINBAN配列() As String = {"KAISYA", "MAKER", "HINBAN", "NM", "KISETU", "UKIN", "ITAK", "SETDATE", "HENDATE", "KOSDATE", "KOSTIME", "TNMTNO", "PGMID"}
        Private Shared ReadOnly mstrKEY条件 As String = " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"
        ' 列の名前 → 配列のフィールド
        Private Shared ReadOnly mdic配列 As Dictionary(Of String, Reflection.FieldInfo) =
            GetType(mclsSYOHN配列).GetFields().Where(Function(f) f.FieldType.IsArray).ToDictionary(Function(f) f.Name.Substring(4).ToUpper())

        '---------------------------------------------------------------------
        ' 配列の確保・消去
        '---------------------------------------------------------------------
        Private Sub SubReDim(strCols As IEnumerable(Of String), intMax As Integer)
            For Each strCol In strCols
                mdic配列(strCol).SetValue(Me, Array.CreateInstance(mdic配列(strCol).FieldType.GetElementType(), intMax + 1))
            Next
        End Sub
        Private Sub SubClear(strCols As IEnumerable(Of String))
            For Each strCol In strCols
                mdic配列(strCol).SetValue(Me, Nothing)
            Next
        End Sub
        ' 商品: SYOHN の列と日付
        Public Sub SubSyohn配列_Clear()
            SubClear(mstrSYOHN列.Skip(1).Concat({"DATE"}))
        End Sub
        Public Sub SubSyohn配列_ReDim(intMax As Integer)
            SubReDim(mstrSYOHN列.Skip(1).Concat({"DATE"}), intMax)
        End Sub
        Public Sub SubSyohn配列_ClearHinban()
            SubClear(mstrHINBAN配列)
        End Sub
        Public Sub SubSyohn配列_ReDimHinban(intMax As Integer)
            SubReDim(mstrHINBAN配列, intMax)
        End Sub
        Public Sub SubSyohn配列_ClearLastSiire()
            SubClear(mstrLASTSIIRE列)
        End Sub
        Public Sub SubSyohn配列_ReDimLastSiire(intMax As Integer)
            SubReDim(mstrLASTSIIRE列, intMax)
        End Sub
        Public Sub SubSyohn配列_ClearSyohnH()
            SubClear(mstrSYOHN_H列.Skip(1))
        End Sub
        Public Sub SubSyohn配列_RedimSyohnH(intMax As Integer)
            SubReDim(mstrSYOHN_H列.Skip(1), intMax)
        End Sub

        '---------------------------------------------------------------------
        ' 実行: 渡されたトランザクションの中で strSQL を流す。列 strCols は同じ名前の配列を
        ' :列 に結び、配列の 0 から gintMax - 1 まで 1 件ずつ流す (gintMax 0 は何もしない)。
        '---------------------------------------------------------------------
        Private Function FncExec(strSQL As String, strCols As IEnumerable(Of String), ParamArray objScalar() As OracleParameter) As Boolean
            Return FncRun(strSQL, objScalar,
                Sub(cmd)
                    For Each strCol In strCols.Distinct()
                        cmd.Parameters.Add(FncParam(strCol, mdic配列(strCol).GetValue(Me)))
                    Next
                    cmd.ArrayBindCount = gintMax
                    If gintMax > 0 Then cmd.ExecuteNonQuery()
                End Sub)
        End Function
        ' 失敗したらトランザクションを戻して手放すので、その回の後の呼出しは何も書かずに False。
        Private Function FncRun(strSQL As String, objScalar() As OracleParameter, subRun As Action(Of OracleCommand)) As Boolean
            If mtrnOracle Is Nothing Then Return False
            Try
                Using cmd As OracleCommand = mcnnMate.CreateCommand()
                    cmd.CommandText = strSQL
                    cmd.Transaction = mtrnOracle
                    cmd.Parameters.AddRange(objScalar)
                    subRun(cmd)
                End Using
                Return True
            Catch ex As Exception
                mtrnOracle.Rollback()
                mtrnOracle = Nothing
                mobjcommDB.psbログ出力ERR("clsSYOHN配列", strSQL, ex)
                Return False
            End Try
        End Function
        Private Shared Function FncParam(strName As String, objValue As Object) As OracleParameter
            Return New OracleParameter With {.ParameterName = strName, .Value = objValue}
        End Function
        Private Shared Function FncInsert(strTable As String, strCols As IEnumerable(Of String)) As String
            Return "INSERT INTO " & strTable & " (" & String.Join(",", strCols) & ") VALUES (:" & String.Join(",:", strCols) & ")"
        End Function
        ' 作業行の会社・店舗・端末
        Private Function FncTanakan条件() As OracleParameter()
            Return {FncParam("KAISYA", gintKAISYA), FncParam("TENPO", gintTENPO), FncParam("TNMTNO", gintTNMTNO)}
        End Function

        '---------------------------------------------------------------------
        ' 作業表 TANAKAN
        '---------------------------------------------------------------------
        Public Function FncTanakan_Delete() As Boolean
            Return FncRun("DELETE FROM TANAKAN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND TNMTNO = :TNMTNO", FncTanakan条件(),
                          Sub(cmd) cmd.ExecuteNonQuery())
        End Function
        Public Function FncTanakan_Insert配列() As Boolean
            Return FncExec(FncInsert("TANAKAN", mstrTANAKAN列), mstrTANAKAN列)
        End Function

        '---------------------------------------------------------------------
        ' 作業行の商品 / 商品発注を dtb (キー TENPO, CD) へ: 列は dtb の列
        '---------------------------------------------------------------------
        Public Function FncSyohn_Select_F1280MTA(ByRef dtb As DataTable) As Boolean
            Return FncSelect("SYOHN", dtb)
        End Function
        Public Function FncSyohnH_Select_F1280MTA(ByRef dtb As DataTable) As Boolean
            Return FncSelect("SYOHN_H", dtb)
        End Function
        Private Function FncSelect(strTable As String, dtb As DataTable) As Boolean
            Dim strSQL As String = "SELECT " &
                String.Join(",", dtb.Columns.Cast(Of DataColumn).Select(Function(c) "NVL(S." & c.ColumnName & ",0) AS " & c.ColumnName)) &
                " FROM " & strTable & " S, TANAKAN T" &
                " WHERE T.KAISYA = :KAISYA AND T.TENPO = :TENPO AND T.TNMTNO = :TNMTNO" &
                " AND S.KAISYA = T.KAISYA AND S.TENPO = T.TTENPO AND S.CD = T.TJAN"
            Return FncRun(strSQL, FncTanakan条件(),
                Sub(cmd)
                    Dim rdr As OracleDataReader = cmd.ExecuteReader()
                    dtb.Load(rdr, LoadOption.OverwriteChanges)
                    rdr.Close()
                End Sub)
        End Function

        '---------------------------------------------------------------------
        ' 商品 SYOHN
        '---------------------------------------------------------------------
        Public Function FncSyohn_InSert配列() As Boolean
            Dim strCols = mstrSYOHN列.Skip(1)
            Return FncExec(FncInsert("SYOHN", strCols), strCols)
        End Function
        ' mbln有効 の立っている項目の列だけを変える (4〜102 は項目番号の列、108 は MENKUBN、121 は FPOINT)。
        ' 更新の印 (変更日・更新日時・端末・プログラム) は毎回。
        Public Function FncSyohn_UpDate配列() As Boolean
            Dim lstCols As New List(Of String)
            For intI As Integer = 4 To 102
                If mbln有効(intI) Then lstCols.Add(mstrSYOHN列(intI))
            Next
            If mbln有効(108) Then lstCols.Add("MENKUBN")
            If mbln有効(121) Then lstCols.Add("FPOINT")
            Return FncUpdate("SYOHN", lstCols)
        End Function
        Private Function FncUpdate(strTable As String, lstCols As List(Of String)) As Boolean
            lstCols.AddRange({"KOSDATE", "KOSTIME", "TNMTNO", "PGMID"})
            Dim strSQL As String = "UPDATE " & strTable & " SET HENDATE = :KOSDATE, " &
                String.Join(", ", lstCols.Select(Function(c) c & " = :" & c)) & mstrKEY条件
            Return FncExec(strSQL, lstCols.Concat({"KAISYA", "TENPO", "CD"}))
        End Function

        '---------------------------------------------------------------------
        ' 店別の写し SSYOHN: 商品の行を写す (_Ten0 は店舗 0 の行を各店へ)
        '---------------------------------------------------------------------
        Public Function FncSSyohn_Delete配列() As Boolean
            Return FncExec("DELETE FROM SSYOHN" & mstrKEY条件, {"KAISYA", "TENPO", "CD"})
        End Function
        Public Function FncSSyohn_InsertSelect配列() As Boolean
            Dim strCols As String = String.Join(",", mstrSYOHN列.Skip(1))
            Return FncExec("INSERT INTO SSYOHN (" & strCols & ") SELECT " & strCols & " FROM SYOHN" & mstrKEY条件, {"KAISYA", "TENPO", "CD"})
        End Function
        Public Function FncSSyohn_InsertSelect配列_Ten0() As Boolean
            Dim strCols As String = String.Join(",", mstrSYOHN列.Skip(1))
            Dim strSelect As String = String.Join(",", mstrSYOHN列.Skip(1).Select(Function(c) If(c = "TENPO", ":TENPO", c)))
            Return FncExec("INSERT INTO SSYOHN (" & strCols & ") SELECT " & strSelect & " FROM SYOHN" &
                           " WHERE KAISYA = :KAISYA AND TENPO = 0 AND CD = :CD", {"KAISYA", "TENPO", "CD"})
        End Function

        '---------------------------------------------------------------------
        ' 変更履歴 SYOHNPR: 書いた商品の行に mintPR_* を添えて
        '---------------------------------------------------------------------
        Public Function FncSyohnPR_InsertSelect配列() As Boolean
            Dim strCols As String = String.Join(",", mstrSYOHN列.Skip(1))
            Return FncExec("INSERT INTO SYOHNPR (PR_MODE,PR_TNMTNO,PR_TANTO,PR_PGMID,PR_DATE,PR_TIME," & strCols & ")" &
                           " SELECT :PR_MODE,:PR_TNMTNO,:PR_TANTO,:PR_PGMID,:PR_DATE,:PR_TIME," & strCols & " FROM SYOHN" & mstrKEY条件,
                           {"KAISYA", "TENPO", "CD"},
                           FncParam("PR_MODE", mintPR_MODE), FncParam("PR_TNMTNO", mintPR_TNMTNO), FncParam("PR_TANTO", mlngPR_TANTO),
                           FncParam("PR_PGMID", mstrPR_PGMID), FncParam("PR_DATE", mintPR_DATE), FncParam("PR_TIME", mintPR_TIME))
        End Function

        '---------------------------------------------------------------------
        ' 品番 HINBAN
        '---------------------------------------------------------------------
        Public Function FncHinban_Insert配列() As Boolean
            Return FncExec(FncInsert("HINBAN", mstrHINBAN列), mstrHINBAN列)
        End Function

        '---------------------------------------------------------------------
        ' 商品発注 SYOHN_H (更新は mbln有効 の 4〜9 の列だけ)
        '---------------------------------------------------------------------
        Public Function FncSyohnH_Insert配列() As Boolean
            Dim strCols = mstrSYOHN_H列.Skip(1)
            Return FncExec(FncInsert("SYOHN_H", strCols), strCols)
        End Function
        Public Function FncSyohnH_Update配列() As Boolean
            Dim lstCols As New List(Of String)
            For intI As Integer = 4 To 9
                If mbln有効(intI) Then lstCols.Add(mstrSYOHN_H列(intI))
            Next
            Return FncUpdate("SYOHN_H", lstCols)
        End Function

        '---------------------------------------------------------------------
        ' 最終仕入 LASTSIIRE
        '---------------------------------------------------------------------
        Public Function FncLastSiire_Delete配列() As Boolean
            Return FncExec("DELETE FROM LASTSIIRE" & mstrKEY条件, {"KAISYA", "TENPO", "CD"})
        End Function
        Public Function FncLasrSiire_Insert配列() As Boolean
            Return FncExec(FncInsert("LASTSIIRE", mstrLASTSIIRE列), mstrLASTSIIRE列)
        End Function
    End Class

End Namespace
