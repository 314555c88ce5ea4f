Public Class frmShapeMemo
    Public Property ItemData As DataRow
End Class
