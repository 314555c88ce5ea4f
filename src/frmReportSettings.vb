Public Class frmReportSettings
End Class
