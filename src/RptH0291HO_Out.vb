''' <summary>
''' 配分CSV取込のエラーリスト。
''' </summary>
Public Class RptH0291HO_Out
    Inherits GrapeCity.ActiveReports.SectionReport
End Class
