''' <summary>
''' Holds the column names of the group shape table and the fixed ids 0 and 1 of its common and
''' diagram groups.
''' </summary>
Public Class clsTableGroupShape

    Public Const F_GROUP_ID_COMMON As Integer = 0
    Public Const F_GROUP_ID_DIAGRAM As Integer = 1

    Public Class Column
        Public Const ID As String = "Id"
        Public Const Name As String = "Name"
    End Class

End Class
