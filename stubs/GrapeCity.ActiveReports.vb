' Stand-in for the ActiveReports report renderer (a commercial library not available here): section reports laid out into pages, a page viewer, PDF export (PDFsharp) and printing (System.Drawing.Printing).

Namespace GrapeCity.ActiveReports

    '************************************************************************************************
    '* セクション帳票: 派生クラスが Sections にページヘッダー・明細・ページフッターを並べ、
    '* FetchData で明細の有無を返す。位置と大きさの単位はインチ。
    '************************************************************************************************
    Public Class SectionReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ' 明細を返すときに False にする
            Public Property EOF As Boolean = True
        End Class

        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Document As New Document.SectionDocument
        Public ReadOnly Property Sections As New List(Of SectionReportModel.Section)
        Public ReadOnly Property PageSettings As New PageSettings
        ' 作成中のページ番号 (1 から)
        Public ReadOnly Property PageNumber As Integer

        '明細を取り出し尽くすまでページに並べる。明細が無くてもヘッダーとフッターの 1 ページを作る。
        Public Sub Run(syncDocument As Boolean)
            ' Only the first PageHeader, Detail and PageFooter in Sections are laid out. Report
            ' headers, group headers and their footers are never formatted in this stub, unlike
            ' ActiveReports, which formats every section of the report.
            Dim hdr = Sections.OfType(Of SectionReportModel.PageHeader).FirstOrDefault
            Dim dtl = Sections.OfType(Of SectionReportModel.Detail).FirstOrDefault
            Dim ftr = Sections.OfType(Of SectionReportModel.PageFooter).FirstOrDefault
            Dim sngBottom As Single = PageSettings.PaperHeight - PageSettings.Margins.Bottom - If(ftr Is Nothing, 0!, ftr.Height)
            Dim page As Document.Page = Nothing
            Dim sngY As Single

            Document.Pages.Clear()
            _PageNumber = 0
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                dtl.OnFormat()
                ' Every detail takes exactly its designed Height here, so text that does not fit
                ' is cut off. ActiveReports can grow a section (CanGrow) to fit its contents.
                If page Is Nothing OrElse sngY + dtl.Height > sngBottom Then
                    subEndPage(page, ftr)
                    page = fncNewPage(hdr)
                    sngY = PageSettings.Margins.Top + If(hdr Is Nothing, 0!, hdr.Height)
                End If
                subPlace(page, dtl, sngY)
                sngY += dtl.Height
            Loop
            If page Is Nothing Then page = fncNewPage(hdr)
            subEndPage(page, ftr)
        End Sub

        Private Function fncNewPage(hdr As SectionReportModel.Section) As Document.Page
            _PageNumber += 1
            Dim page As New Document.Page With {.Width = PageSettings.PaperWidth, .Height = PageSettings.PaperHeight}
            Document.Pages.Add(page)
            If hdr IsNot Nothing Then
                hdr.OnFormat()
                subPlace(page, hdr, PageSettings.Margins.Top)
            End If
            Return page
        End Function

        Private Sub subEndPage(page As Document.Page, ftr As SectionReportModel.Section)
            If page Is Nothing OrElse ftr Is Nothing Then Return
            ftr.OnFormat()
            subPlace(page, ftr, PageSettings.PaperHeight - PageSettings.Margins.Bottom - ftr.Height)
        End Sub

        Private Sub subPlace(page As Document.Page, sec As SectionReportModel.Section, sngTop As Single)
            For Each ctl In sec.Controls
                ' Only controls with non-empty Text reach the page, so lines, shapes, pictures,
                ' borders and back colours are never drawn in this stub. ActiveReports renders
                ' them.
                If ctl.Text <> "" Then
                    page.Texts.Add(New Document.PageText With {.Text = ctl.Text, .Left = PageSettings.Margins.Left + ctl.Left, .Top = sngTop + ctl.Top,
                        .Width = ctl.Width, .Height = ctl.Height, .FontSize = ctl.Font.SizeInPoints, .Bold = ctl.Font.Bold, .Alignment = ctl.Alignment})
                End If
            Next
        End Sub
    End Class

    '用紙の大きさと余白 (インチ)
    Public Class PageSettings
        Public Property PaperWidth As Single = 8.27!
        Public Property PaperHeight As Single = 11.69!
        Public ReadOnly Property Margins As New Margins
    End Class

    Public Class Margins
        Public Property Top As Single = 0.4!
        Public Property Bottom As Single = 0.4!
        Public Property Left As Single = 0.4!
        Public Property Right As Single = 0.4!
    End Class

    Public Module PrintExtension
        '印刷する。プリンターが 1 台も無いときは選ぶものが無いのでダイアログを出さない (Printer.Print が各ページを画像にする)。
        Public Function Print(sectionDocument As Document.SectionDocument, showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            Dim prn = sectionDocument.Printer
            If showPrintDialog AndAlso PrinterSettings.InstalledPrinters.Count > 0 Then
                Using dlg As New PrintDialog With {.Document = prn, .AllowSomePages = True}
                    If dlg.ShowDialog() <> DialogResult.OK Then Return False
                End Using
            End If
            prn.Print()
            Return True
        End Function
    End Module

End Namespace

Namespace GrapeCity.ActiveReports.SectionReportModel

    Public MustInherit Class Section
        Public Property Name As String
        Public Property Height As Single
        Public ReadOnly Property Controls As New List(Of ARControl)
        ' ページに置く直前に起きる (値を入れる所)
        Public Event Format As EventHandler

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ARControl
        Public Property Name As String
        Public Property Text As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Font As New Font("IPAGothic", 9.0!)
        Public Property Alignment As StringAlignment = StringAlignment.Near
    End Class

    Public Class TextBox
        Inherits ARControl
    End Class

    Public Class Label
        Inherits ARControl
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Document

    Public Class SectionDocument
        Public ReadOnly Property Pages As New PagesCollection
        Public ReadOnly Property Printer As Extensibility.Printing.Printer

        Public Sub New()
            Printer = New Extensibility.Printing.Printer(Me)
        End Sub
    End Class

    Public Class PagesCollection
        Inherits List(Of Page)
    End Class

    '1 ページ: 置かれた文字の並び (インチ)
    Public Class Page
        ''' <summary>
        ''' Every text is drawn and exported in this one font family, whatever Font family a control
        ''' has, while ActiveReports uses each control's own font. Only the point size and bold
        ''' style are carried over.
        ''' </summary>
        Public Const FontName As String = "IPAGothic"
        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property Texts As New List(Of PageText)

        '画面・プリンター・画像の Graphics にピクセル単位で描く (sngZoom 倍。原点は今の座標変換のまま)
        Public Sub Draw(g As Graphics, Optional sngZoom As Single = 1.0!)
            g.PageUnit = GraphicsUnit.Pixel
            Dim sngX = g.DpiX * sngZoom, sngY = g.DpiY * sngZoom
            For Each t In Texts
                Using f As New Font(FontName, t.FontSize / 72 * sngY, If(t.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                      sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = t.Alignment}
                    g.DrawString(t.Text, f, Brushes.Black, New RectangleF(t.Left * sngX, t.Top * sngY, t.Width * sngX, t.Height * sngY), sf)
                End Using
            Next
        End Sub
    End Class

    Public Class PageText
        Public Property Text As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property FontSize As Single
        Public Property Bold As Boolean
        Public Property Alignment As StringAlignment
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Extensibility.Printing

    Public Class Printer
        Inherits PrintDocument

        Private ReadOnly mDocument As Document.SectionDocument
        Private mintPage As Integer
        Private mintLast As Integer

        Friend Sub New(doc As Document.SectionDocument)
            mDocument = doc
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Friend ReadOnly Property CurrentPage As Document.Page
            Get
                Return mDocument.Pages(mintPage)
            End Get
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            mintPage = 0
            mintLast = mDocument.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mintPage = Math.Max(PrinterSettings.FromPage - 1, 0)
                mintLast = Math.Min(PrinterSettings.ToPage - 1, mintLast)
            End If
            e.Cancel = mintPage > mintLast
            MyBase.OnBeginPrint(e)
        End Sub

        '印刷する。プリンターが無いと PageSettings が用紙を返さず PrintDocument.Print は動かないので、
        '同じ手順 (BeginPrint・PrintPage・EndPrint) をページの大きさで ImagePrintController に流す。
        Public Shadows Sub Print()
            If PrinterSettings.InstalledPrinters.Count > 0 Then
                MyBase.Print()
                Return
            End If
            Dim ctl As New ImagePrintController
            Dim args As New PrintEventArgs
            OnBeginPrint(args)
            If args.Cancel Then Return
            ctl.OnStartPrint(Me, args)
            Dim e As PrintPageEventArgs
            Do
                Dim rect As New Rectangle(0, 0, CInt(CurrentPage.Width * 100), CInt(CurrentPage.Height * 100))
                e = New PrintPageEventArgs(ctl.OnStartPage(Me, Nothing), rect, rect, DefaultPageSettings)
                OnPrintPage(e)
                ctl.OnEndPage(Me, e)
            Loop While e.HasMorePages
            OnEndPrint(args)
            ctl.OnEndPrint(Me, args)
        End Sub

        Protected Overrides Sub OnQueryPageSettings(e As QueryPageSettingsEventArgs)
            e.PageSettings.Landscape = CurrentPage.Width > CurrentPage.Height
            MyBase.OnQueryPageSettings(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            CurrentPage.Draw(e.Graphics)
            mintPage += 1
            e.HasMorePages = mintPage <= mintLast
            MyBase.OnPrintPage(e)
        End Sub
    End Class

    '************************************************************************************************
    '* プリンターの代わり: 各ページを PNG にして H0291HO_PRINT_DIR (環境変数、無ければプログラムの
    '* 横の PRINT) に書く。
    '************************************************************************************************
    Public Class ImagePrintController
        Inherits PrintController

        Private Const Dpi As Single = 150
        Private mstrDir As String
        Private mstrJob As String
        Private mintNo As Integer
        Private mBitmap As Bitmap
        Private mGraphics As Graphics

        Public Overrides Sub OnStartPrint(document As PrintDocument, e As PrintEventArgs)
            mstrDir = Environment.GetEnvironmentVariable("H0291HO_PRINT_DIR")
            If String.IsNullOrEmpty(mstrDir) Then mstrDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINT")
            Directory.CreateDirectory(mstrDir)
            mstrJob = Now.ToString("yyyyMMddHHmmss")
            mintNo = 0
        End Sub

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Dim page = DirectCast(document, Printer).CurrentPage
            mBitmap = New Bitmap(CInt(page.Width * Dpi), CInt(page.Height * Dpi))
            mBitmap.SetResolution(Dpi, Dpi)
            mGraphics = Graphics.FromImage(mBitmap)
            mGraphics.Clear(Color.White)
            Return mGraphics
        End Function

        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            mintNo += 1
            mGraphics.Dispose()
            mBitmap.Save(Path.Combine(mstrDir, mstrJob & "_" & mintNo.ToString("000") & ".png"), Imaging.ImageFormat.Png)
            mBitmap.Dispose()
        End Sub
    End Class

End Namespace

Namespace GrapeCity.Viewer.Common.Model

    Public Enum ViewType
        SinglePage
    End Enum

End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    '************************************************************************************************
    '* ページビューア: ツールバー (前頁・次頁・頁表示) と 1 ページの表示。PageUp/PageDown で頁を
    '* 移り、キーはすべて KeyDown として親へ上げる。
    '************************************************************************************************
    Public Class Viewer
        Inherits UserControl

        Private WithEvents mPanel As New PagePanel
        Private WithEvents btnPrev As New ToolStripButton("◀ 前頁")
        Private WithEvents btnNext As New ToolStripButton("次頁 ▶")
        Private ReadOnly lblPage As New ToolStripLabel
        Private mDocument As Document.SectionDocument
        Private mintPage As Integer

        Public ReadOnly Property ReportViewer As New ReportViewerPart
        Public ReadOnly Property TableOfContents As New TableOfContentsPart
        Public ReadOnly Property Toolbar As New ToolbarPart

        Public Sub New()
            Toolbar.ToolStrip.Items.AddRange(New ToolStripItem() {btnPrev, btnNext, lblPage})
            Controls.Add(mPanel)
            Controls.Add(Toolbar.ToolStrip)
        End Sub

        Public Property Document As Document.SectionDocument
            Get
                Return mDocument
            End Get
            Set(value As Document.SectionDocument)
                mDocument = value
                subShowPage(0)
            End Set
        End Property

        Private Sub subShowPage(intPage As Integer)
            Dim intCount = If(mDocument Is Nothing, 0, mDocument.Pages.Count)
            mintPage = Math.Max(0, Math.Min(intPage, intCount - 1))
            ' ReportViewer.CurrentPage is only written here. Setting it from calling code does not
            ' change the shown page, unlike the ActiveReports viewer, where setting CurrentPage
            ' moves to that page.
            ReportViewer.CurrentPage = mintPage
            lblPage.Text = If(intCount = 0, "", (mintPage + 1) & " / " & intCount)
            mPanel.AutoScrollPosition = Point.Empty
            mPanel.Invalidate()
        End Sub

        '表示: Zoom 倍 (0 以下なら幅に合わせる)。ページが枠より大きいときはスクロールする
        Private Sub mPanel_Paint(sender As Object, e As PaintEventArgs) Handles mPanel.Paint
            If mDocument Is Nothing OrElse mDocument.Pages.Count = 0 Then Return
            Dim page = mDocument.Pages(mintPage)
            Dim g = e.Graphics
            Dim sngZoom = If(ReportViewer.Zoom > 0, ReportViewer.Zoom, Math.Max(0.1!, (mPanel.ClientSize.Width - 20 - SystemInformation.VerticalScrollBarWidth) / (page.Width * g.DpiX)))
            Dim rect As New Rectangle(0, 0, CInt(page.Width * g.DpiX * sngZoom), CInt(page.Height * g.DpiY * sngZoom))
            mPanel.AutoScrollMinSize = New Size(rect.Width + 20, rect.Height + 20)
            g.TranslateTransform(mPanel.AutoScrollPosition.X + 10, mPanel.AutoScrollPosition.Y + 10)
            g.FillRectangle(Brushes.White, rect)
            g.DrawRectangle(Pens.Gray, rect)
            page.Draw(g, sngZoom)
        End Sub

        Private Sub mPanel_KeyDown(sender As Object, e As KeyEventArgs) Handles mPanel.KeyDown
            If e.KeyCode = Keys.PageDown Then subShowPage(mintPage + 1)
            If e.KeyCode = Keys.PageUp Then subShowPage(mintPage - 1)
            OnKeyDown(e)
        End Sub

        Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
            subShowPage(mintPage - 1)
        End Sub

        Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
            subShowPage(mintPage + 1)
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            mPanel.Focus()
        End Sub

        '表示面: フォーカスを取ってキーを受ける
        Private Class PagePanel
            Inherits Panel

            Public Sub New()
                SetStyle(ControlStyles.Selectable Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
                Dock = DockStyle.Fill
                AutoScroll = True
                BackColor = SystemColors.AppWorkspace
                TabStop = True
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                Focus()
                MyBase.OnMouseDown(e)
            End Sub
        End Class
    End Class

    Public Class ReportViewerPart
        Public Property CurrentPage As Integer
        ''' <summary>
        ''' MultiplePageCols, MultiplePageRows and ViewType are stored but never read, so this
        ''' viewer always shows one page at a time.
        ''' </summary>
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        Public Property ViewType As GrapeCity.Viewer.Common.Model.ViewType
        Public Property Zoom As Single
    End Class

    ''' <summary>
    ''' Text and Width are never read and no contents pane is shown, whereas the ActiveReports
    ''' viewer has a table-of-contents pane.
    ''' </summary>
    Public Class TableOfContentsPart
        Public Property Text As String
        Public Property Width As Integer
    End Class

    Public Class ToolbarPart
        Public ReadOnly Property ToolStrip As New ToolStrip With {.Dock = DockStyle.Top}
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section

    <Flags>
    Public Enum PdfPermissions
        None = 0
        AllowPrint = 1
        AllowModifyContents = 2
        AllowCopy = 4
        AllowModifyAnnotations = 8
        AllowFillIn = 16
        AllowAccessibleReaders = 32
        AllowAssembly = 64
    End Enum

    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class

    '************************************************************************************************
    '* PDF 書出: PDFsharp で各ページの文字を IPA ゴシック (Unicode) で置く。
    '************************************************************************************************
    Public Class PdfExport
        Private Const FontFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"

        Public ReadOnly Property Security As New PdfSecurity

        Shared Sub New()
            PdfSharp.Fonts.GlobalFontSettings.FontResolver = New IPAFontResolver
        End Sub

        Public Sub Export(document As Document.SectionDocument, filePath As String)
            Dim options As New PdfSharp.Drawing.XPdfFontOptions(PdfSharp.Pdf.PdfFontEncoding.Unicode)
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For Each page In document.Pages
                    Dim pdfPage = pdf.AddPage()
                    pdfPage.Width = PdfSharp.Drawing.XUnit.FromInch(page.Width)
                    pdfPage.Height = PdfSharp.Drawing.XUnit.FromInch(page.Height)
                    Using xg = PdfSharp.Drawing.XGraphics.FromPdfPage(pdfPage)
                        For Each t In page.Texts
                            Dim font As New PdfSharp.Drawing.XFont(GrapeCity.ActiveReports.Document.Page.FontName, t.FontSize,
                                If(t.Bold, PdfSharp.Drawing.XFontStyleEx.Bold, PdfSharp.Drawing.XFontStyleEx.Regular), options)
                            Dim fmt = If(t.Alignment = StringAlignment.Far, PdfSharp.Drawing.XStringFormats.TopRight,
                                If(t.Alignment = StringAlignment.Center, PdfSharp.Drawing.XStringFormats.TopCenter, PdfSharp.Drawing.XStringFormats.TopLeft))
                            xg.DrawString(t.Text, font, PdfSharp.Drawing.XBrushes.Black,
                                New PdfSharp.Drawing.XRect(t.Left * 72, t.Top * 72, t.Width * 72, t.Height * 72), fmt)
                        Next
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub

        Private Class IPAFontResolver
            Implements PdfSharp.Fonts.IFontResolver

            Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
                Return New PdfSharp.Fonts.FontResolverInfo(GrapeCity.ActiveReports.Document.Page.FontName, bold, italic)
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
                Return File.ReadAllBytes(FontFile)
            End Function
        End Class
    End Class

End Namespace
