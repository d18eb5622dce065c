Namespace H0291MT
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class RptH0291MT_Out
        Inherits GrapeCity.ActiveReports.SectionReport

        'メモ: 以下のプロシージャは帳票デザイナで必要です。
        'コード エディタを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
            Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
            Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
            Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.txtDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.lblHeader1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.lblHeader9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.txtFileName = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtLine = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtSDATE = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtTENPO = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtSIIRE = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtDENP = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtGYO = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtJAN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtErr = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            Me.txtPage = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
            '
            'PageHeader
            '
            Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblTitle, Me.txtDate, Me.lblHeader1, Me.lblHeader2, Me.lblHeader3, Me.lblHeader4, Me.lblHeader5, Me.lblHeader6, Me.lblHeader7, Me.lblHeader8, Me.lblHeader9})
            Me.PageHeader.Height = 0.95!
            Me.PageHeader.Name = "PageHeader"
            '
            'lblTitle
            '
            Me.lblTitle.Alignment = System.Drawing.StringAlignment.Center
            Me.lblTitle.Font = New System.Drawing.Font("IPAGothic", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTitle.Height = 0.35!
            Me.lblTitle.Left = 0.0!
            Me.lblTitle.Name = "lblTitle"
            Me.lblTitle.Top = 0.0!
            Me.lblTitle.Width = 10.89!
            '
            'txtDate
            '
            Me.txtDate.Alignment = System.Drawing.StringAlignment.Far
            Me.txtDate.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtDate.Height = 0.2!
            Me.txtDate.Left = 8.39!
            Me.txtDate.Name = "txtDate"
            Me.txtDate.Top = 0.05!
            Me.txtDate.Width = 2.5!
            '
            'lblHeader1
            '
            Me.lblHeader1.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader1.Height = 0.2!
            Me.lblHeader1.Left = 0.0!
            Me.lblHeader1.Name = "lblHeader1"
            Me.lblHeader1.Top = 0.5!
            Me.lblHeader1.Width = 2.6!
            '
            'lblHeader2
            '
            Me.lblHeader2.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader2.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader2.Height = 0.2!
            Me.lblHeader2.Left = 2.6!
            Me.lblHeader2.Name = "lblHeader2"
            Me.lblHeader2.Top = 0.5!
            Me.lblHeader2.Width = 0.6!
            '
            'lblHeader3
            '
            Me.lblHeader3.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader3.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader3.Height = 0.2!
            Me.lblHeader3.Left = 3.3!
            Me.lblHeader3.Name = "lblHeader3"
            Me.lblHeader3.Top = 0.5!
            Me.lblHeader3.Width = 0.9!
            '
            'lblHeader4
            '
            Me.lblHeader4.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader4.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader4.Height = 0.2!
            Me.lblHeader4.Left = 4.3!
            Me.lblHeader4.Name = "lblHeader4"
            Me.lblHeader4.Top = 0.5!
            Me.lblHeader4.Width = 0.6!
            '
            'lblHeader5
            '
            Me.lblHeader5.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader5.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader5.Height = 0.2!
            Me.lblHeader5.Left = 5.0!
            Me.lblHeader5.Name = "lblHeader5"
            Me.lblHeader5.Top = 0.5!
            Me.lblHeader5.Width = 0.8!
            '
            'lblHeader6
            '
            Me.lblHeader6.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader6.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader6.Height = 0.2!
            Me.lblHeader6.Left = 5.9!
            Me.lblHeader6.Name = "lblHeader6"
            Me.lblHeader6.Top = 0.5!
            Me.lblHeader6.Width = 1.0!
            '
            'lblHeader7
            '
            Me.lblHeader7.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader7.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader7.Height = 0.2!
            Me.lblHeader7.Left = 7.0!
            Me.lblHeader7.Name = "lblHeader7"
            Me.lblHeader7.Top = 0.5!
            Me.lblHeader7.Width = 0.4!
            '
            'lblHeader8
            '
            Me.lblHeader8.Alignment = System.Drawing.StringAlignment.Far
            Me.lblHeader8.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader8.Height = 0.2!
            Me.lblHeader8.Left = 7.5!
            Me.lblHeader8.Name = "lblHeader8"
            Me.lblHeader8.Top = 0.5!
            Me.lblHeader8.Width = 1.5!
            '
            'lblHeader9
            '
            Me.lblHeader9.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblHeader9.Height = 0.2!
            Me.lblHeader9.Left = 0.3!
            Me.lblHeader9.Name = "lblHeader9"
            Me.lblHeader9.Top = 0.7!
            Me.lblHeader9.Width = 10.59!
            '
            'Detail
            '
            Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtFileName, Me.txtLine, Me.txtSDATE, Me.txtTENPO, Me.txtSIIRE, Me.txtDENP, Me.txtGYO, Me.txtJAN, Me.txtErr})
            Me.Detail.Height = 0.42!
            Me.Detail.Name = "Detail"
            '
            'txtFileName
            '
            Me.txtFileName.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtFileName.Height = 0.18!
            Me.txtFileName.Left = 0.0!
            Me.txtFileName.Name = "txtFileName"
            Me.txtFileName.Top = 0.02!
            Me.txtFileName.Width = 2.6!
            '
            'txtLine
            '
            Me.txtLine.Alignment = System.Drawing.StringAlignment.Far
            Me.txtLine.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtLine.Height = 0.18!
            Me.txtLine.Left = 2.6!
            Me.txtLine.Name = "txtLine"
            Me.txtLine.Top = 0.02!
            Me.txtLine.Width = 0.6!
            '
            'txtSDATE
            '
            Me.txtSDATE.Alignment = System.Drawing.StringAlignment.Far
            Me.txtSDATE.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtSDATE.Height = 0.18!
            Me.txtSDATE.Left = 3.3!
            Me.txtSDATE.Name = "txtSDATE"
            Me.txtSDATE.Top = 0.02!
            Me.txtSDATE.Width = 0.9!
            '
            'txtTENPO
            '
            Me.txtTENPO.Alignment = System.Drawing.StringAlignment.Far
            Me.txtTENPO.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtTENPO.Height = 0.18!
            Me.txtTENPO.Left = 4.3!
            Me.txtTENPO.Name = "txtTENPO"
            Me.txtTENPO.Top = 0.02!
            Me.txtTENPO.Width = 0.6!
            '
            'txtSIIRE
            '
            Me.txtSIIRE.Alignment = System.Drawing.StringAlignment.Far
            Me.txtSIIRE.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtSIIRE.Height = 0.18!
            Me.txtSIIRE.Left = 5.0!
            Me.txtSIIRE.Name = "txtSIIRE"
            Me.txtSIIRE.Top = 0.02!
            Me.txtSIIRE.Width = 0.8!
            '
            'txtDENP
            '
            Me.txtDENP.Alignment = System.Drawing.StringAlignment.Far
            Me.txtDENP.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtDENP.Height = 0.18!
            Me.txtDENP.Left = 5.9!
            Me.txtDENP.Name = "txtDENP"
            Me.txtDENP.Top = 0.02!
            Me.txtDENP.Width = 1.0!
            '
            'txtGYO
            '
            Me.txtGYO.Alignment = System.Drawing.StringAlignment.Far
            Me.txtGYO.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtGYO.Height = 0.18!
            Me.txtGYO.Left = 7.0!
            Me.txtGYO.Name = "txtGYO"
            Me.txtGYO.Top = 0.02!
            Me.txtGYO.Width = 0.4!
            '
            'txtJAN
            '
            Me.txtJAN.Alignment = System.Drawing.StringAlignment.Far
            Me.txtJAN.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtJAN.Height = 0.18!
            Me.txtJAN.Left = 7.5!
            Me.txtJAN.Name = "txtJAN"
            Me.txtJAN.Top = 0.02!
            Me.txtJAN.Width = 1.5!
            '
            'txtErr
            '
            Me.txtErr.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtErr.Height = 0.18!
            Me.txtErr.Left = 0.3!
            Me.txtErr.Name = "txtErr"
            Me.txtErr.Top = 0.2!
            Me.txtErr.Width = 10.59!
            '
            'PageFooter
            '
            Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtPage})
            Me.PageFooter.Height = 0.3!
            Me.PageFooter.Name = "PageFooter"
            '
            'txtPage
            '
            Me.txtPage.Alignment = System.Drawing.StringAlignment.Center
            Me.txtPage.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.txtPage.Height = 0.2!
            Me.txtPage.Left = 0.0!
            Me.txtPage.Name = "txtPage"
            Me.txtPage.Top = 0.05!
            Me.txtPage.Width = 10.89!
            '
            'RptH0291MT_Out
            '
            Me.PageSettings.Margins.Bottom = 0.4!
            Me.PageSettings.Margins.Left = 0.4!
            Me.PageSettings.Margins.Right = 0.4!
            Me.PageSettings.Margins.Top = 0.4!
            Me.PageSettings.PaperHeight = 8.27!
            Me.PageSettings.PaperWidth = 11.69!
            Me.Sections.Add(Me.PageHeader)
            Me.Sections.Add(Me.Detail)
            Me.Sections.Add(Me.PageFooter)

        End Sub
        Friend WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Friend WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
        Friend WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Friend WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents txtDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents lblHeader1 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader2 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader3 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader4 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader5 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader6 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader7 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader8 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents lblHeader9 As GrapeCity.ActiveReports.SectionReportModel.Label
        Friend WithEvents txtFileName As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtLine As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtSDATE As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtTENPO As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtSIIRE As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtDENP As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtGYO As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtJAN As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtErr As GrapeCity.ActiveReports.SectionReportModel.TextBox
        Friend WithEvents txtPage As GrapeCity.ActiveReports.SectionReportModel.TextBox
    End Class
End Namespace
