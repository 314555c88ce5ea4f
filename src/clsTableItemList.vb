''' <summary>
''' 図形項目のデータリスト(ItemList)
''' </summary>
Public Class clsTableItemList
End Class
