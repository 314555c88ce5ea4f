''' <summary>
''' Adds only the table name; every other member comes from clsTableItemCrossMatrix.
''' </summary>
Public Class clsTableGroupItemCrossMatrix
    Inherits clsTableItemCrossMatrix

    Public Const TABLENAME As String = "GroupItemCrossMatrix"

End Class
