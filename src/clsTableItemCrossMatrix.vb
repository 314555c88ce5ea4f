''' <summary>
''' 図形項目のクロスマトリクス(ItemCrossMatrix)
''' </summary>
Public Class clsTableItemCrossMatrix
End Class
