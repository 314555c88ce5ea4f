Public Class frmShapeTabAndExtClass
    Public Property ItemData As DataRow
End Class
