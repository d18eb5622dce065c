Namespace H1280MTA
    ''' <summary>
    ''' 商品CSV取込のエラーリスト。
    ''' </summary>
    Public Class RptH1280MTA_Out
        Inherits GrapeCity.ActiveReports.SectionReport
    End Class
End Namespace
