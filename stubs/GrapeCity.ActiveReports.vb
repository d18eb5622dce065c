' Stand-in for the ActiveReports report renderer (a commercial library not available here): the
' members mFrmRptPrint and the three Rpt…_Out reports call. Finished in issue 6.

Namespace GrapeCity.ActiveReports

    Public Class SectionReport
        Public ReadOnly Property Document As New Document.SectionDocument

        Public Sub Run(syncDocument As Boolean)
            Throw New NotImplementedException("issue 6")
        End Sub
    End Class

    Public Module PrintExtension
        Public Function Print(sectionDocument As Document.SectionDocument, showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean) As Boolean
            Throw New NotImplementedException("issue 6")
        End Function
    End Module

End Namespace

Namespace GrapeCity.ActiveReports.Document

    Public Class SectionDocument
        Public ReadOnly Property Pages As New PagesCollection
        Public ReadOnly Property Printer As New Extensibility.Printing.Printer
    End Class

    Public Class PagesCollection
        Public ReadOnly Property Count As Integer

        Public Sub AddRange(pages As PagesCollection)
            Throw New NotImplementedException("issue 6")
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Extensibility.Printing

    Public Class Printer
        Inherits PrintDocument

        Public Property PrinterName As String
    End Class

End Namespace

Namespace GrapeCity.Viewer.Common.Model

    Public Enum ViewType
        SinglePage
    End Enum

End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win

    Public Class Viewer
        Inherits UserControl

        Public Property Document As Document.SectionDocument
        Public ReadOnly Property ReportViewer As New ReportViewerPart
        Public ReadOnly Property TableOfContents As New TableOfContentsPart
        Public ReadOnly Property Toolbar As New ToolbarPart
    End Class

    Public Class ReportViewerPart
        Public Property CurrentPage As Integer
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        Public Property ViewType As GrapeCity.Viewer.Common.Model.ViewType
        Public Property Zoom As Single
    End Class

    Public Class TableOfContentsPart
        Public Property Text As String
        Public Property Width As Integer
    End Class

    Public Class ToolbarPart
        Public ReadOnly Property ToolStrip As New ToolStrip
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

    Public Class PdfExport
        Public ReadOnly Property Security As New PdfSecurity

        Public Sub Export(document As Document.SectionDocument, filePath As String)
            Throw New NotImplementedException("issue 6")
        End Sub
    End Class

End Namespace
