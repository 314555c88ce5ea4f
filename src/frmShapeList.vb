' Builds a tree of groups, the shapes under each group and each shape's nested items from three
' query results, storing every node's source DataRow in its Tag. On load, init localizes the two
' edit menu captions and then setTreeNodeItem fills the tree. A mouse-down selects the node under
' the cursor and picks a context menu from the row's Type column. The chosen menu opens a modal
' edit dialog for the node's row. When RefreshTreeNodeFlag is True afterwards, resetOwnNode
' re-reads that single row and updates the node.
Imports System.Windows.Forms

''' <summary>図形別項目一覧</summary>
Public Class frmShapeList
    Inherits cmpFormBaseAdminKit

    ''' <summary>図形設定/項目編集かどうかフラグ</summary>
    Public Property RefreshTreeNodeFlag As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>フォームロード</summary>
    ''' <param name="sender">obj</param>
    ''' <param name="e">EventArgs</param>
    Private Sub frmShapeList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Menu captions are localized before the tree is built; neither step depends on the
        ' other's result.
        gLogger.WriteInfo4StartMethod()

        Call init()
        Call setTreeNodeItem()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>TreeViewでマウスダウンイベント</summary>
    ''' <param name="sender">obj</param>
    ''' <param name="e">MouseEventArgs</param>
    Private Sub trvShapeItem_MouseDown(sender As Object, e As MouseEventArgs) Handles trvShapeItem.MouseDown
        gLogger.WriteInfo4StartMethod()

        '項目のコンテキストメニューが表示されないように
        trvShapeItem.ContextMenuStrip = Nothing

        ' Reads the screen cursor position and converts it to tree coordinates, so the clicked
        ' node is selected for any mouse button before a menu opens.
        Dim objTreePoint As Point = trvShapeItem.PointToClient(Cursor.Position)
        Dim objSelectedNode As TreeNode = trvShapeItem.GetNodeAt(objTreePoint)
        ' Clicking empty space sets SelectedNode to Nothing, and the context menu stays cleared.
        trvShapeItem.SelectedNode = objSelectedNode

        If Not objSelectedNode Is Nothing Then
            Dim drNode As DataRow = TryCast(objSelectedNode.Tag, DataRow)

            ' When the tagged row has no Type column, no menu is attached, because it was cleared
            ' above.
            If Not drNode Is Nothing AndAlso drNode.Table.Columns.Contains("Type") Then

                Dim strType As String = drNode.Item("Type").ToString

                '設定項目のコンテキストメニュー
                If strType = CStr(FieldType.Tab) OrElse strType = CStr(FieldType.ExtClass) Then
                    ' Tab and ExtClass rows get the menu that opens frmShapeTabAndExtClass. Every
                    ' other typed row gets cmsItem, which opens frmShapeItem.
                    trvShapeItem.ContextMenuStrip = cmsTabAndExtClass
                Else
                    trvShapeItem.ContextMenuStrip = cmsItem
                End If

            End If

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    ''' <summary>TreeViewでダブルクリックイベント</summary>
    ''' <param name="sender">obj</param>
    ''' <param name="e">EventArgs</param>
    Private Sub trvShapeItem_DoubleClick(sender As Object, e As EventArgs) Handles trvShapeItem.DoubleClick
        gLogger.WriteInfo4StartMethod()

        Dim objNode As TreeNode = trvShapeItem.SelectedNode

        ' Only leaf nodes react. The menu set by the preceding MouseDown decides whether editing
        ' starts, so a double-click on a Tab or ExtClass leaf does nothing.
        If Not objNode Is Nothing AndAlso objNode.Nodes.Count <= 0 Then

            '項目を修正項目へ移動行う
            If trvShapeItem.ContextMenuStrip Is cmsItem Then tsmEdit.PerformClick()

            gLogger.WriteInfo4EndMethod()

        End If
    End Sub

    ''' <summary>編集メニューイベント</summary>
    ''' <param name="sender">obj</param>
    ''' <param name="e">EventArgs</param>
    Private Sub tsmEdit_Click(sender As Object, e As EventArgs) Handles tsmEdit.Click
        gLogger.WriteInfo4StartMethod()

        Dim objSelectNode As TreeNode = trvShapeItem.SelectedNode

        Using frmShapeItem As New frmShapeItem
            ' The dialog receives the node's own DataRow, taken from the Tag that was set when the
            ' tree was built.
            frmShapeItem.ItemData = TryCast(objSelectNode.Tag, DataRow)
            ' ShowDialog blocks until the dialog closes, so the flag read next reflects the
            ' editing session. This class never resets the flag, so once it is True every later
            ' edit refreshes the node.
            frmShapeItem.ShowDialog(Me)

            '項目編集している場合
            If RefreshTreeNodeFlag Then resetOwnNode(objSelectNode, True)

        End Using

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>編集メニューイベント</summary>
    ''' <param name="sender">obj</param>
    ''' <param name="e">EventArgs</param>
    Private Sub tsmEditTabAndExtClass_Click(sender As Object, e As EventArgs) Handles tsmEditTabAndExtClass.Click
        gLogger.WriteInfo4StartMethod()

        Dim objSelectNode As TreeNode = trvShapeItem.SelectedNode

        Using frmShapeTabAndExtClass As New frmShapeTabAndExtClass
            ' Same flow as tsmEdit_Click, but it opens the Tab/ExtClass dialog.
            frmShapeTabAndExtClass.ItemData = TryCast(objSelectNode.Tag, DataRow)
            frmShapeTabAndExtClass.ShowDialog(Me)

            '項目編集している場合
            If RefreshTreeNodeFlag Then resetOwnNode(objSelectNode, True)

        End Using

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>初期処理</summary>
    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        ' Each menu item's control name is the key passed to Localize for its caption.
        For Each tsmItem As ToolStripMenuItem In {tsmEdit, tsmEditTabAndExtClass}
            tsmItem.Text = CStr(Localize(tsmItem.Name))
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>TreeViewで項目のデータを設定する</summary>
    Private Sub setTreeNodeItem()
        gLogger.WriteInfo4StartMethod()

        Dim dtGroupShape As DataTable = clsSQLExec.Query.getGroupShape(Nothing)     '図形/グループテーブル
        Dim dtGroupShapeList As DataTable = clsSQLExec.Query.getGroupShapeList(Nothing)     '図形/グループに設定されている図形リスト
        ' With no argument, getItemData loads the item rows. They are then filtered in memory for
        ' every shape rather than queried per shape.
        Dim dtItemData As DataTable = getItemData()

        With Me.trvShapeItem
            .Nodes.Clear()

            '図形/グループテーブル読込、TreeNode追加
            For Each drGroupShape As DataRow In dtGroupShape.Rows
                ' Finds the shape rows of this group by GroupId. A group with no shapes is skipped
                ' and gets no node.
                Dim drGroupShapeList() As DataRow = dtGroupShapeList.Select("GroupId = " & drGroupShape.Item("Id"))

                '図形/グループ配下にない場合
                If Not drGroupShapeList.Count > 0 Then Continue For

                ' Only groups with at least one shape row reach here.
                Dim nodeGroupShape As TreeNode = New TreeNode(drGroupShape("Name"))
                Dim nodeShape As TreeNode
                Dim nodeItem As TreeNode
                Dim strFilter As String

                nodeGroupShape.Tag = drGroupShape 'TreeNodeにTagを設定する
                .Nodes.Add(nodeGroupShape)

                For Each drGroupShapeRow As DataRow In drGroupShapeList
                    nodeShape = New TreeNode(drGroupShapeRow.Item("DispName"))
                    nodeShape.Tag = drGroupShapeRow     'TreeNodeにTagを設定する
                    nodeGroupShape.Nodes.Add(nodeShape)

                    ' For ShapeId 5 this gives "(ShapeId = 5) AND (ParentItemShapeId = 0 Or
                    ' ParentItemShapeId IS NULL )", which selects only the shape's top-level
                    ' items. Nested items are attached by setTreeNodeChildItem.
                    strFilter = "(ShapeId = " & drGroupShapeRow.Item("ShapeId") & ")" &
                                " AND " & "(" & "ParentItemShapeId" & " = 0 " &
                                " Or " & "ParentItemShapeId" & " IS NULL " & ")"  '他の図形の設定項目を読み込まない

                    ' Sibling order in the tree follows DisplayOrder.
                    Dim drItemTmp() As DataRow = dtItemData.Select(strFilter, "DisplayOrder")

                    For Each drItem As DataRow In drItemTmp
                        nodeItem = New TreeNode(drItem.Item("DispName"))
                        nodeItem.Tag = drItem
                        nodeShape.Nodes.Add(nodeItem)

                        setTreeNodeChildItem(nodeItem, dtItemData)
                    Next
                Next
            Next

            If .Nodes.Count > 0 Then
                ' The first group starts selected, so SelectedNode is not Nothing after loading.
                .SelectedNode = .Nodes(0)
            End If
        End With

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>TreeViewで項目のデータを設定する</summary>
    ''' <param name="p_objParentNode">親ノード</param>
    ''' <param name="p_dtItem">項目DataTable</param>
    Private Sub setTreeNodeChildItem(p_objParentNode As TreeNode, p_dtItem As DataTable)
        gLogger.WriteInfo4StartMethod()

        ' A node whose Tag is Nothing gets no children.
        Dim drParent As DataRow = CType(p_objParentNode.Tag, DataRow)

        If Not drParent Is Nothing Then
            ' Existing children are cleared first, so a repeated call rebuilds the subtree instead
            ' of duplicating it.
            p_objParentNode.Nodes.Clear()

            '項目の末端に達する場合、ChildのTreeNodeを作成しない
            Dim nodeItem As TreeNode
            ' Children point back to their parent by shape and item id. For a parent with ShapeId
            ' 5 and Id 12, the filter is "ParentItemShapeId = 5 And ParentItemId = 12". The
            ' recursion stops at rows that no other row references.
            Dim drItemTmp() As DataRow = p_dtItem.Select("ParentItemShapeId = " & drParent("ShapeId") &
                                                         " And " & "ParentItemId" & " = " & drParent("Id"), "DisplayOrder")

            For Each drItem As DataRow In drItemTmp
                nodeItem = New TreeNode(drItem("DispName").ToString)
                nodeItem.Tag = drItem
                p_objParentNode.Nodes.Add(nodeItem)

                setTreeNodeChildItem(nodeItem, p_dtItem)    'childのTreeNode設定
            Next

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    ''' <summary>ノードの内容を更新する</summary>
    ''' <param name="p_objNode">AdminKit項目一覧TreeViewのNode</param>
    ''' <param name="p_blOverWrite">True：ノードの情報を上書きする</param>
    Private Sub resetOwnNode(p_objNode As TreeNode, Optional p_blOverWrite As Boolean = True)
        gLogger.WriteInfo4StartMethod()

        ' Tag is converted to DataRow implicitly. The node must carry a row with ShapeId and Id
        ' columns.
        Dim drTag As DataRow = p_objNode.Tag        'Tag
        Dim dtItemData As DataTable
        Dim htParam As New Hashtable     'Filter条件

        '図形IDと項目IDを設定し、DataTableを検索する
        htParam.Item("ShapeId") = drTag("ShapeId")
        htParam.Item("Id") = drTag("Id")
        ' Re-queries only the edited item, keyed by its shape id and item id.
        dtItemData = getItemData(htParam)

        ' If the query finds nothing, the node keeps its old text and Tag.
        If dtItemData.Rows.Count > 0 Then
            Dim drItemData As DataRow = dtItemData.Rows(0)

            '上書き時ノードの内容を設定する
            If p_blOverWrite Then
                ' Only the first returned row is used. The node's Tag and text change, but its
                ' child nodes are not rebuilt.
                p_objNode.Tag = drItemData
                p_objNode.Text = drItemData.Item("DispName").ToString
            End If
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>項目情報を取得</summary>
    ''' <param name="p_htParam">ハッシュテーブル</param>
    ''' <returns>項目DataTable</returns>
    Private Function getItemData(Optional p_htParam As Hashtable = Nothing) As DataTable
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable()

        ' Without a filter, both keys are passed as DBNull.Value, which is the form
        ' setTreeNodeItem uses.
        If p_htParam Is Nothing Then
            htParam.Item("ShapeId") = DBNull.Value
            htParam.Item("Id") = DBNull.Value
        Else
            ' A caller's Hashtable is passed on as the same object, not copied.
            htParam = p_htParam
        End If

        gLogger.WriteInfo4EndMethod()
        Return clsSQLExec.Query.getShapeItem(htParam)      '図形わけ項目テーブル
    End Function
End Class
