Public Class frmCrossMatrixInput
    Public Property ItemData As DataRow
End Class
