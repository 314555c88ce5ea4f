''' <summary>
''' 図形項目のデータリスト(ItemList)
''' </summary>
Public Class clsTableItemList
    Public Const TABLENAME As String = "ItemList"
End Class
