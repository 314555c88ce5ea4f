''' <summary>
''' Holds the column names of the group shape list table: group id, shape id, display name,
''' dictionary flag and shape name.
''' </summary>
Public Class clsTableGroupShapeList

    Public Class Column
        Public Const GroupId As String = "GroupId"
        Public Const ShapeId As String = "ShapeId"
        Public Const DispName As String = "DispName"
        Public Const DictionaryFlag As String = "DictionaryFlag"
        Public Const ShapeName As String = "ShapeName"
    End Class

End Class
