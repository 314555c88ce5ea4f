Public Class frmSelectExtClass
    Public Property ItemData As DataRow
End Class
