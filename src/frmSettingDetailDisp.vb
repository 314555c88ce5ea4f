Public Class frmSettingDetailDisp
    Public Property GroupShapeData As DataRow
End Class
