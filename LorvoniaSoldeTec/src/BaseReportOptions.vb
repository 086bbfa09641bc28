Partial Public Class BaseReportOptions

End Class
