' Builds one section report from up to three report classes and then previews it, prints it at
' once or exports it to PDF, as the global gintPrintType selects. In preview mode Load starts a
' background STA thread whose only job is to Invoke report building back onto the viewer's UI
' thread. Print and PDF modes build the report synchronously and close the form. The Invalidated
' handler sizes the form and viewer from the shared gobj画面 settings. Shown adds two toolbar
' buttons, and these buttons and the F1 and F9 keys either close the form or open the print
' dialog.
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports
Imports System.Threading
Imports System.Drawing.Graphics
Imports System.Drawing
Imports System.IO.Path
Imports GrapeCity.ActiveReports.Extensibility.Printing

Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Const mstrPGMID As String = "mFrmRptPrint"

#Region " ボタン宣言 "
    ''' <summary>
    ''' These are declared WithEvents so the Handles clauses below bind to them. They only appear
    ''' once Shown adds them to the viewer toolbar.
    ''' </summary>
    Private WithEvents btn1 As New ToolStripButton("F1 終了")
    Private WithEvents btn2 As New ToolStripButton("F9 印刷")
#End Region
    ''' <summary>
    ''' Used by Thread1 to marshal subCreateRun onto the thread that owns Viewer1.
    ''' </summary>
    Public Delegate Sub CreatereportDelegate()

#Region " 画面 クローズ "

    '************************************************************************************************
    '* 関 数 名 PRINT_Invalidated()
    '*
    '* 機能説明 PRINT_InvalidatedのForm_Resize ｲﾍﾞﾝﾄｸ ﾗｲﾍﾞﾝﾄ 手続き
    '*
    '* 備    考
    '************************************************************************************************
    Private Sub mFrmRptPrint_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated

        ' This runs on every invalidation, so size, position and zoom are reapplied whenever the
        ' form is invalidated, not only once.
        With gobj画面
            .Pint画面解像度 = gobjCommDB.Xml初期設定.Xml画面解像度
            .sub画面Check()

            ' A value of 0 centres the form and 1 pins it to the top-left corner. Any other value
            ' leaves StartPosition unchanged.
            Select Case .PintStartPosition
                Case 0
                    Me.StartPosition = FormStartPosition.CenterScreen
                Case 1
                    Me.StartPosition = FormStartPosition.Manual
                    Me.Location = New Point(0, 0)
            End Select

            Me.Size = New Size(gobj画面.PintFrmWidth, gobj画面.PintFrmHeight)
            Viewer1.Height = .PintVewHeight
            Viewer1.Width = .PintVewWidth
            Viewer1.ReportViewer.Zoom = CType(gobj画面.PdecZoom, Single)

        End With
    End Sub

#End Region
#Region " 画面 ロード "

    '************************************************************************************************
    '* 関 数 名 mFRMRptPrint_Load()
    '*
    '* 機能説明 mFrmPrintのFrmForm_Load ｲﾍﾞﾝﾄｸ ﾗｲﾍﾞﾝﾄ 手続き
    '*
    '* 備    考
    '************************************************************************************************
    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '***** 文書管理連番 再取得 *****
        gobjCommDB.pfcGetSysdate()
        ' Refreshes the sequence number that each log line below writes with eight digits, for
        ' example 42 becomes "00000042".
        gobjCommDB.pfcGetRrinrSEQ_999()

        Select Case gintPrintType
            Case 1

                ' The thread does no report work itself. Invoke runs subCreateRun on the UI thread
                ' once that thread processes the call, so building happens there rather than
                ' inside this Load handler.
                Dim thrd As New System.Threading.Thread(AddressOf Thread1)
                thrd.IsBackground = True
                thrd.SetApartmentState(Threading.ApartmentState.STA)
                thrd.Start()

                ' The nested Replace calls strip both full-width and half-width spaces from the
                ' title before it is logged.
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))

            Case 2

                Dim report As GrapeCity.ActiveReports.SectionReport
                Dim Flg印字 As Boolean
                Dim Printer As String
                report = CreateReport()
                Flg印字 = False
                Me.Viewer1.Document = report.Document

                ' A non-blank gstrPrinterNm overrides the printer name read from the ini settings.
                ' A blank one keeps the ini value.
                If gstrPrinterNm.Trim = "" Then
                Else
                    gstrIniプリンター = gstrPrinterNm
                End If


                ' With no printer configured, or the value "NON", the print dialog is shown so the
                ' user chooses the printer.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
                    GrapeCity.ActiveReports.PrintExtension.Print(report.Document, True, True, False)
                Else
                    ' The configured name must match an installed printer exactly. On a match,
                    ' printing goes straight to it without a dialog.
                    For Each Printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If Printer = gstrIniプリンター Then
                            ' 印刷するプリンタを指定
                            ' デフォルト(通常はPDF保存用のプリンタ）から選択されたプリンタ名図に変更してから印刷
                            report.Document.Printer.PrinterName = gstrIniプリンター
                            GrapeCity.ActiveReports.PrintExtension.Print(report.Document, False, False, False)
                            Flg印字 = True
                            Exit For
                        End If
                    Next
                    ' The configured printer was not found among the installed printers, so the
                    ' code falls back to the dialog.
                    If Flg印字 = False Then '　ｉｎｉファイルの指定が無い時はダイアログから選択する
                        GrapeCity.ActiveReports.PrintExtension.Print(report.Document, True, True, False)
                    End If
                End If
                ' Close does not leave this method, so the log line after it still runs.
                Me.Close()
                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))

            Case 3
                Dim report As GrapeCity.ActiveReports.SectionReport
                report = CreateReport()
                Me.Viewer1.Document = report.Document
                ' The PDF is written to the path held in mstrCSV_Write_File_Name.
                Me.PdfExport1.Export(report.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()

                gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format(glngIni担当者, "####0"))

        End Select

    End Sub

    Private Sub Thread1()
        Me.Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))  '（delegeteオブジェクト）
    End Sub

    Private Sub subCreateRun()
        Dim report As GrapeCity.ActiveReports.SectionReport
        report = CreateReport()
        Viewer1.Document = report.Document
    End Sub
    ''' <summary>
    ''' Each module's gintNG_Co count decides whether its report is included. The first report with
    ''' a positive count becomes the base, and later ones append their pages to it. For example, if
    ''' only the H0291MT and H0291HO counts are positive, the H0291MT report is the base and the
    ''' H0291HO pages follow. When no count is positive, the function returns Nothing.
    ''' </summary>
    Private Function CreateReport() As GrapeCity.ActiveReports.SectionReport
        Dim report As GrapeCity.ActiveReports.SectionReport = Nothing
        If H0291HO.H1280MTA.ModH1280MTA_Main.gintNG_Co > 0 Then
            report = New H0291HO.H1280MTA.RptH1280MTA_Out
            report.Run(False)
        End If
        If H0291HO.H0291MT.ModH0291MT_Main.gintNG_Co > 0 Then
            If report Is Nothing Then
                report = New H0291HO.H0291MT.RptH0291MT_Out
                report.Run(False)
            Else
                Dim report2 As New H0291HO.H0291MT.RptH0291MT_Out
                report2.Run(False)
                report.Document.Pages.AddRange(report2.Document.Pages)
            End If
        End If


        If ModH0291HO_Main.gintNG_Co > 0 Then
            If report Is Nothing Then
                report = New H0291HO.RptH0291HO_Out
                report.Run(False)
            Else
                Dim report2 As New H0291HO.RptH0291HO_Out
                report2.Run(False)
                report.Document.Pages.AddRange(report2.Document.Pages)
            End If
        End If
        Return report
    End Function


#End Region
#Region " 画面終了 "
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With Me
            With Me
                .StartPosition = FormStartPosition.CenterScreen
                .MaximizeBox = False
                .MinimizeBox = False
                .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
                .BringToFront()
            End With

            ' The print button is added before the exit button, so it appears first on the
            ' toolbar.
            With Viewer1.Toolbar.ToolStrip
                .Items.Add(btn2)
                .Items.Add(btn1)
            End With
        End With
    End Sub
    ''' <summary>
    ''' The keys mirror the button captions: F1 closes the form and F9 prints.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown
        If e.KeyCode = Keys.F1 Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F9 Then
            subPRINT_Go()
        End If
    End Sub

    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click

        subPRINT_Go()

    End Sub
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        Me.Close()
    End Sub
    Private Sub subPRINT_Go()

        Call Me.Refresh()

        Dim prtdlg As New PrintDialog()

        prtdlg.Document = Viewer1.Document.Printer
        prtdlg.AllowPrintToFile = False
        ' A page range is preselected only for multi-page documents. For example, 5 pages gives a
        ' range of 1 to 5.
        If (1 < Me.Viewer1.Document.Pages.Count) Then
            prtdlg.AllowSomePages = True
            prtdlg.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
            prtdlg.PrinterSettings.FromPage = 1
            prtdlg.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If

        If prtdlg.ShowDialog() = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()

            ' No second dialog appears, because the choices made in the dialog are held on
            ' Viewer1.Document.Printer.
            GrapeCity.ActiveReports.PrintExtension.Print(Viewer1.Document, False, False, False)

            Me.Cursor = Cursors.Default

            ' The form closes only after OK. Cancelling leaves the preview open.
            Me.Close()
        End If

    End Sub

    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub
#End Region

End Class
