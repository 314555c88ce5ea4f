Public Class frmAutoComputeFormula
    Public Property ItemData As DataRow
End Class
