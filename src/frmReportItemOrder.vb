Public Class frmReportItemOrder
    Public Property ExcelFileName As String
End Class
