''' <summary>
''' Declares no members of its own; all of its behavior comes from clsTableItemList.
''' </summary>
Public Class clsTableGroupItemList
    Inherits clsTableItemList

End Class
