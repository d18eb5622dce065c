Namespace H1280MTA
    ''' <summary>
    ''' 商品CSV取込のエラーリスト。
    ''' </summary>
    Partial Public Class RptH1280MTA_Out
        Inherits GrapeCity.ActiveReports.SectionReport

        ' 明細にしている gudtSYOHN の添字 (0 は使わない)
        Private mintRow As Integer = 0

        '************************************************************************************************
        '* 関 数 名 RptH1280MTA_Out_FetchData()
        '*
        '* 機能説明 エラーのある行 (mintERR <> 0) を 1 行ずつ明細にする
        '*
        '* 備    考 CSV書出 (fncCSV_Write_Item) と同じ行
        '************************************************************************************************
        Private Sub RptH1280MTA_Out_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
            ' mintRow keeps its value between FetchData calls, and the loop advances it before
            ' testing, so each call resumes after the last row shown. With errors only on rows 2
            ' and 5 and UBound 6, calls stop at 2, then 5, then reach 7 and end the report.
            Do
                mintRow = mintRow + 1
                ' The bound is tested before Loop Until reads the row, so no index past the
                ' array's end is read.
                If mintRow > UBound(gudtSYOHN) Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            Loop Until gudtSYOHN(mintRow).mintERR <> 0
            ' The report then formats Detail, which reads the row at the index left in mintRow.
            eArgs.EOF = False
        End Sub

        Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
            lblTitle.Text = gHeaderTitle
            txtDate.Text = "作成日 " & Format(Now, "yyyy/MM/dd HH:mm")
            With gudt帳票ヘッダー項目Data(0)
                lblHeader1.Text = .mstrHeaderNm1
                lblHeader2.Text = .mstrHeaderNm2
                ' 店舗・部門は CSV書出 と同じく項目 2・8 の指定があるときだけ出す
                lblHeader3.Text = If(gudt項目Data(2).intFlag = 1, .mstrHeaderNm3, "")
                lblHeader4.Text = If(gudt項目Data(8).intFlag = 1, .mstrHeaderNm4, "")
                lblHeader5.Text = .mstrHeaderNm5
                lblHeader6.Text = .mstrHeaderNm6
                lblHeader7.Text = .mstrHeaderNm7
            End With
        End Sub

        Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
            ' mintRow is the index FetchData stopped at, so every detail line shows a row whose
            ' error flag is set.
            With gudtSYOHN(mintRow)
                txtFileName.Text = .mstrFileName
                txtLine.Text = .mintLinePerFile.ToString
                ' These use the same flag tests as the page header, so a column is blank exactly
                ' when its heading is.
                txtTENPO.Text = If(gudt項目Data(2).intFlag = 1, Format(.mintTENPO, "#0"), "")
                txtBUMON.Text = If(gudt項目Data(8).intFlag = 1, Format(.mintBUMON, "#0"), "")
                txtCD.Text = Format(.mlngCD, "#0")
                txtNM.Text = .mstrNM
                ' mstrErr は "," で始まり "," で区切られる
                txtErr.Text = Replace(Mid(Trim(.mstrErr), 2), ",", "、")
            End With
        End Sub

        Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
            ' The "#0" format prints the page number with no leading zeros or separators, for
            ' example 12 頁.
            txtPage.Text = Format(Me.PageNumber, "#0") & " 頁"
        End Sub
    End Class
End Namespace
