' Stand-in for the maker's shared library clsHACY (not available outside the maker): members its callers use.

Namespace clsHACY

    Public Class ClsHACY
        Public mcnnMate As OracleConnection
        Public mobjcommDB As mclsCommDB
        Public mintKaisya As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        Public mintTNMTNO As Integer
        Public mudtM(0) As ClsHACY.Data_M
        Public mintM_udt_Max As Integer
        Public mudtKey As ClsHACY.Data_Key

        ' 発注伝票の上書き登録
        ' mudtKey の伝票(会社・発注日・店舗・区分・発注先・伝票番号)を HACYU_H / HACYU_M から削除し、
        ' 見出しと明細 mudtM(1 … mintM_udt_Max) を登録し直す。一つのトランザクションで行い、
        ' 失敗したときはロールバックしてログを出し False を返す。
        Public Function FncHACYU_Overwrite() As Boolean
            Dim trnMate As OracleTransaction = Nothing
            Dim strSQL As String = ""
            Dim strTable As String
            Dim intI As Integer

            ' 明細の無い伝票(読込の最初の行が999のときの空の伝票)は登録しない
            If mintM_udt_Max < 1 Then
                Return True
            End If

            Try
                trnMate = mcnnMate.BeginTransaction()
                '既存伝票の削除
                For Each strTable In New String() {"HACYU_M", "HACYU_H"}
                    strSQL = "DELETE FROM " & strTable & " WHERE KAISYA = :KAISYA AND SDATE = :SDATE AND TENPO = :TENPO" & _
                             " AND KUBN = :KUBN AND SIIRE = :SIIRE AND DENP = :DENP"
                    Using cmd As OracleCommand = FncKeyCommand(strSQL, trnMate)
                        cmd.ExecuteNonQuery()
                    End Using
                Next

                '見出し
                strSQL = "INSERT INTO HACYU_H (KAISYA, SDATE, TENPO, KUBN, SIIRE, DENP, TANTO, KOSDATE, KOSTIME, TNMTNO, PGMID)" & _
                         " VALUES (:KAISYA, :SDATE, :TENPO, :KUBN, :SIIRE, :DENP, :TANTO," & _
                         " TO_NUMBER(TO_CHAR(sysdate, 'YYYYMMDD')), TO_NUMBER(TO_CHAR(sysdate, 'HH24MISS')), :TNMTNO, :PGMID)"
                Using cmd As OracleCommand = FncKeyCommand(strSQL, trnMate)
                    subSQL_Parameter(cmd, "TANTO", mlngTANTO)
                    subSQL_Parameter(cmd, "TNMTNO", mintTNMTNO)
                    subSQL_Parameter(cmd, "PGMID", mstrPGMID)
                    cmd.ExecuteNonQuery()
                End Using

                '明細
                strSQL = "INSERT INTO HACYU_M (KAISYA, SDATE, TENPO, KUBN, SIIRE, DENP, MEISAI, GYO, LINE, NDATE, NDATE1, TANTO," & _
                         " MAKER, BUMON, JAN, TOKUBAI, HAKUBN, HAHOU, ITAK, TAXKUBN, KOSU, IRISUU, DKIN, DKINS, UKIN, UKINS," & _
                         " MEMO1, MEMO2, HINBAN, COLONO, SIZENO, KISETU, COLOR, SSIZE," & _
                         " TAGFLAG, LABELNO, BUMONNM, KISETUNM, HINKUBNNM, TAGKOSU, TAGTEIKA, NM)" & _
                         " VALUES (:KAISYA, :SDATE, :TENPO, :KUBN, :SIIRE, :DENP, :MEISAI, :GYO, :LINE, :NDATE, :NDATE1, :TANTO," & _
                         " :MAKER, :BUMON, :JAN, :TOKUBAI, :HAKUBN, :HAHOU, :ITAK, :TAXKUBN, :KOSU, :IRISUU, :DKIN, :DKINS, :UKIN, :UKINS," & _
                         " :MEMO1, :MEMO2, :HINBAN, :COLONO, :SIZENO, :KISETU, :COLOR, :SSIZE," & _
                         " :TAGFLAG, :LABELNO, :BUMONNM, :KISETUNM, :HINKUBNNM, :TAGKOSU, :TAGTEIKA, :NM)"
                For intI = 1 To mintM_udt_Max
                    With mudtM(intI)
                        Using cmd As OracleCommand = FncKeyCommand(strSQL, trnMate)
                            subSQL_Parameter(cmd, "MEISAI", intI)
                            subSQL_Parameter(cmd, "GYO", .intGYO)
                            subSQL_Parameter(cmd, "LINE", .intLine)
                            subSQL_Parameter(cmd, "NDATE", .intNDATE)
                            subSQL_Parameter(cmd, "NDATE1", .intNDATE1)
                            subSQL_Parameter(cmd, "TANTO", .lngTANTO)
                            subSQL_Parameter(cmd, "MAKER", .intMAKER)
                            subSQL_Parameter(cmd, "BUMON", .intBUMON)
                            subSQL_Parameter(cmd, "JAN", .lngJAN)
                            subSQL_Parameter(cmd, "TOKUBAI", .intTOKUBAI)
                            subSQL_Parameter(cmd, "HAKUBN", .intHAKUBN)
                            subSQL_Parameter(cmd, "HAHOU", .intHAHOU)
                            subSQL_Parameter(cmd, "ITAK", .intITAK)
                            subSQL_Parameter(cmd, "TAXKUBN", .intTAXKUBN)
                            subSQL_Parameter(cmd, "KOSU", .decKOSU)
                            subSQL_Parameter(cmd, "IRISUU", .intIRISUU)
                            subSQL_Parameter(cmd, "DKIN", .decDKIN)
                            subSQL_Parameter(cmd, "DKINS", .decDKINS)
                            subSQL_Parameter(cmd, "UKIN", .decUKIN)
                            subSQL_Parameter(cmd, "UKINS", .decUKINS)
                            subSQL_Parameter(cmd, "MEMO1", .strMEMO1)
                            subSQL_Parameter(cmd, "MEMO2", .strMEMO2)
                            subSQL_Parameter(cmd, "HINBAN", .strHINBAN)
                            subSQL_Parameter(cmd, "COLONO", .intCOLONO)
                            subSQL_Parameter(cmd, "SIZENO", .intSIZENO)
                            subSQL_Parameter(cmd, "KISETU", .intKISETU)
                            subSQL_Parameter(cmd, "COLOR", .strCOLONAME)
                            subSQL_Parameter(cmd, "SSIZE", .strSIZENAME)
                            subSQL_Parameter(cmd, "TAGFLAG", .intTAG_Flag)
                            subSQL_Parameter(cmd, "LABELNO", .intLABELNO)
                            subSQL_Parameter(cmd, "BUMONNM", .strBumonNm)
                            subSQL_Parameter(cmd, "KISETUNM", .strKISETUNM)
                            subSQL_Parameter(cmd, "HINKUBNNM", .strHINKUBNNM)
                            subSQL_Parameter(cmd, "TAGKOSU", .decTAGKOSU)
                            subSQL_Parameter(cmd, "TAGTEIKA", .decTAGTEIKA)
                            subSQL_Parameter(cmd, "NM", .strNAME)
                            cmd.ExecuteNonQuery()
                        End Using
                    End With
                Next intI

                trnMate.Commit()
            Catch ex As Exception
                If trnMate IsNot Nothing Then trnMate.Rollback()
                mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, ex)
                Return False
            End Try

            Return True
        End Function

        ' 伝票キーの条件を持つコマンド
        Private Function FncKeyCommand(ByVal strSQL As String, ByVal trnMate As OracleTransaction) As OracleCommand
            Dim cmd As OracleCommand = fncSQL_Command(mcnnMate, strSQL, "KAISYA", mudtKey.intKAISYA, "SDATE", mudtKey.intS_DATE,
                "TENPO", mudtKey.intTENPO, "KUBN", mudtKey.intKUBN, "SIIRE", mudtKey.intSIIRE, "DENP", mudtKey.intDENP)
            cmd.Transaction = trnMate
            Return cmd
        End Function


        Public Structure Data_M
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public decKOSU As Decimal
            Public decTAGKOSU As Decimal
            Public decTAGTEIKA As Decimal
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public intBUMON As Integer
            Public intCOLONO As Integer
            Public intGYO As Integer
            Public intHAHOU As Integer
            Public intHAKUBN As Integer
            Public intIRISUU As Integer
            Public intITAK As Integer
            Public intKISETU As Integer
            Public intLABELNO As Integer
            Public intLine As Integer
            Public intMAKER As Integer
            Public intNDATE As Integer
            Public intNDATE1 As Integer
            Public intSIZENO As Integer
            Public intTAG_Flag As Integer
            Public intTAXKUBN As Integer
            Public intTOKUBAI As Integer
            Public lngJAN As Long
            Public lngTANTO As Long
            Public strBumonNm As String
            Public strCOLONAME As String
            Public strHINBAN As String
            Public strHINKUBNNM As String
            Public strKISETUNM As String
            Public strMEMO1 As String
            Public strMEMO2 As String
            Public strNAME As String
            Public strSIZENAME As String
        End Structure

        Public Structure Data_Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer
            Public intTENPO As Integer
            Public intKUBN As Integer
            Public intSIIRE As Integer
            Public intDENP As Integer
        End Structure
    End Class

End Namespace
