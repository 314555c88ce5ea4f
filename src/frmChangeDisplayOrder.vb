Public Class frmChangeDisplayOrder
    Public Property ItemData As DataRow
End Class
