Public Class frmDecisionTreeOrder
    Public Property ItemData As DataRow
    Public Property EditOrderData As DataTable
End Class
