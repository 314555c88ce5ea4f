''' <summary>
''' 図形項目のクロスマトリクス(ItemCrossMatrix)
''' </summary>
Public Class clsTableItemCrossMatrix
    Public Const TABLENAME As String = "ItemCrossMatrix"
End Class
