Namespace H0291MT
    ''' <summary>
    ''' 発注CSV取込のエラーリスト。
    ''' </summary>
    Public Class RptH0291MT_Out
        Inherits GrapeCity.ActiveReports.SectionReport
    End Class
End Namespace
