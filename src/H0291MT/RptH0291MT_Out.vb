Namespace H0291MT
    ''' <summary>
    ''' 発注CSV取込のエラーリスト。
    ''' </summary>
    Partial Public Class RptH0291MT_Out
        Inherits GrapeCity.ActiveReports.SectionReport

        ' 明細にしている gudtHACYU の添字 (0 は使わない)
        Private mintRow As Integer = 0

        '************************************************************************************************
        '* 関 数 名 RptH0291MT_Out_FetchData()
        '*
        '* 機能説明 エラーのある行 (mintERR <> 0) を 1 行ずつ明細にする
        '*
        '* 備    考 CSV書出 (fncCSV_Write_Item) と同じ行
        '************************************************************************************************
        Private Sub RptH0291MT_Out_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
            Do
                mintRow = mintRow + 1
                ' The upper bound is the size given to the ReDim, not the line count; unfilled
                ' entries keep mintERR 0 and are passed over.
                If mintRow > UBound(gudtHACYU) Then
                    eArgs.EOF = True
                    Exit Sub
                End If
            Loop Until gudtHACYU(mintRow).mintERR <> 0
            eArgs.EOF = False
        End Sub

        Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
            lblTitle.Text = gHeaderTitle
            txtDate.Text = "作成日 " & Format(Now, "yyyy/MM/dd HH:mm")
            ' Only the first nine titles of header set 0 are shown, matching the nine columns of
            ' each detail row and of the error CSV.
            With gudt帳票ヘッダー項目Data(0)
                lblHeader1.Text = .mstrHeaderNm1
                lblHeader2.Text = .mstrHeaderNm2
                lblHeader3.Text = .mstrHeaderNm3
                lblHeader4.Text = .mstrHeaderNm4
                lblHeader5.Text = .mstrHeaderNm5
                lblHeader6.Text = .mstrHeaderNm6
                lblHeader7.Text = .mstrHeaderNm7
                lblHeader8.Text = .mstrHeaderNm8
                lblHeader9.Text = .mstrHeaderNm9
            End With
        End Sub

        Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
            ' mintRow was left on an error row by the FetchData call just before.
            With gudtHACYU(mintRow)
                txtFileName.Text = .mstrFileName
                txtLine.Text = .mintLinePerFile.ToString
                ' "#0" prints 0 when a numeric field was never set, as on lines that failed the
                ' column count and skipped every field check.
                txtSDATE.Text = Format(.mintSDATE, "#0")
                txtTENPO.Text = Format(.mintTENPO, "#0")
                txtSIIRE.Text = Format(.mintSIIRE, "#0")
                txtDENP.Text = Format(.mintDENP, "#0")
                txtGYO.Text = Format(.mintGYO, "#0")
                txtJAN.Text = Format(.mlngJAN, "#0")
                ' mstrErr は "," で始まり "," で区切られる
                txtErr.Text = Replace(Mid(Trim(.mstrErr), 2), ",", "、")
            End With
        End Sub

        Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
            txtPage.Text = Format(Me.PageNumber, "#0") & " 頁"
        End Sub
    End Class
End Namespace
