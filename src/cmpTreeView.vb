' A TreeView that flattens its nodes into one ArrayList in depth-first pre-order. GetAllNodes
' chooses the starting point: the whole control when no node is given, otherwise the given node,
' which is placed first in the list. GetAllChildNodes recurses through each collection and adds
' every node before its descendants. For a root A whose children are B (which has child C) and D,
' the result is A, B, C, D.
Imports System.Windows.Forms
''' <summary>
''' コントロールの拡張クラス用基底クラス(TreeView)[実装時に使用している機能追加メソッド]
''' </summary>
''' <remarks></remarks>
Public Class cmpTreeView
    Inherits System.Windows.Forms.TreeView

    ''' <summary>
    ''' コントロール内の全ノードをコレクション形式で取得する
    ''' </summary>
    ''' <param name="p_objNode">対象ノードがある場合、指定したノードの直下をコレクションに格納する即時処理用</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllNodes(Optional ByVal p_objNode As TreeNode = Nothing) As ArrayList

        Dim arlReturn As New ArrayList
        Dim objFocusNode As Object
        If p_objNode Is Nothing Then
            objFocusNode = Me
        Else
            objFocusNode = p_objNode
        End If

        '指定ノードからのコントロールツリーを取得
        arlReturn = GetAllChildNodes(objFocusNode.Nodes)

        'トップノードを追加
        If TypeOf objFocusNode Is TreeNode Then arlReturn.Insert(0, objFocusNode)

        Return arlReturn

    End Function

    ''' <summary>
    ''' 指定されたノードのコレクションからノードツリーのコレクションを取得(GetAllNodesから呼出)
    ''' </summary>
    ''' <param name="p_objNodes">対象ノードのコレクション</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllChildNodes(ByVal p_objNodes As TreeNodeCollection) As ArrayList
        Dim objTndAdding As TreeNode
        Dim arlReturn As New ArrayList
        For Each objTndAdding In p_objNodes
            arlReturn.Add(objTndAdding)
            ' GetNodeCount(False) counts direct children only; the recursive call takes care of
            ' deeper levels.
            If objTndAdding.GetNodeCount(False) > 0 Then
                arlReturn.AddRange(GetAllChildNodes(objTndAdding.Nodes))
            End If
        Next objTndAdding

        Return arlReturn

    End Function

End Class
