''' <summary>
''' Holds the column names of the group item table, plus small predicates that classify a row by one
''' of its field values. Each predicate compares the raw string exactly against a single code, so
''' values such as " 1" or "01" do not match. A Nothing argument compares as an empty string and
''' returns False.
''' </summary>
Public Class clsTableGroupItem

    ' テーブル定義ClsItemを参照されたい

    Public Class Column

        Public Const ShapeId As String = "ShapeId"
        Public Const GroupShapeName As String = "GroupShapeName"
        Public Const ID As String = "Id"  'ItemId→Idに変更
        Public Const Genre As String = "Genre"
        Public Const Name As String = "Name"
        Public Const DispName As String = "DispName"
        Public Const ItemType As String = "Type"
        Public Const ItemAttribute As String = "Attribute"
        Public Const InputCondition As String = "InputCondition"
        Public Const Format As String = "Format"
        Public Const Length As String = "Length"
        Public Const CustomDataName As String = "CustomDataName"
        Public Const DisplayOrder As String = "DisplayOrder"
        Public Const ReferenceShapeID As String = "ReferenceShapeID"
        Public Const ReferenceItemId As String = "ReferenceItemId"
        Public Const ParentItemShapeId As String = "ParentItemShapeId"
        Public Const ParentItemId As String = "ParentItemId"
        Public Const ReportCondition As String = "ReportCondition"
        Public Const Explanation As String = "Explanation"
        Public Const FormalDispName As String = "FormalDispName"
        Public Const KeywordQuery As String = "KeywordQuery"
        Public Const AdminKitFlag As String = "AdminKitFlag"
        Public Const UserDefineFlag As String = "UserDefineFlag"
        Public Const SystemFlag As String = "SystemFlag"
        Public Const MemoCheck As String = "MemoCheck"
        Public Const DispName4Formula As String = "DispName4Formula"
        Public Const DispName4Memo As String = "DispName4Memo"

    End Class

    ''' <summary>
    ''' Returns True only for "1". A UserDefineFlag of "2" is a separate state tested by
    ''' isUserDefineNotDelItem, so at most one of the two returns True for a given value.
    ''' </summary>
    Public Shared Function isUserDefineItem(ByVal p_strUserDefineFlag As String) As Boolean
        Dim blReturn As Boolean = False

        If p_strUserDefineFlag = "1" Then blReturn = True
        Return blReturn

    End Function

    ''' <summary>
    ''' Checks the same UserDefineFlag column as isUserDefineItem, but for the value "2".
    ''' </summary>
    Public Shared Function isUserDefineNotDelItem(ByVal p_strUserDefineFlag As String) As Boolean
        Dim blReturn As Boolean = False

        If p_strUserDefineFlag = "2" Then blReturn = True
        Return blReturn

    End Function

    Public Shared Function isSystemItem(ByVal p_strSystemFlag As String) As Boolean
        Dim blReturn As Boolean = False

        If p_strSystemFlag = "1" Then blReturn = True
        Return blReturn

    End Function

    ''' <summary>
    ''' Tests the Genre value, not an id, and returns True only for "0".
    ''' </summary>
    Public Shared Function isCommonItem(ByVal p_strGenre As String) As Boolean
        Dim blReturn As Boolean = False

        If p_strGenre = "0" Then blReturn = True
        Return blReturn

    End Function

    ''' <summary>
    ''' Uses the same "0" rule as isCommonItem, but it is meant to be given an item id rather than a
    ''' Genre value.
    ''' </summary>
    Public Shared Function isCommonSourceItem(ByVal p_strItemID As String) As Boolean
        Dim blReturn As Boolean = False

        If p_strItemID = "0" Then blReturn = True

        Return blReturn

    End Function

End Class
