Public Class frmGroupTabAndExtClass
    Public Property Mode As Integer
    Public Property ItemData As DataRow
    Public Property ParentGroupShapeData As DataRow
    Public Property ParentItemData As DataRow
End Class
