''' <summary>
''' Shows every group shape and its nested items as a tree, and lets the user edit, add, reorder,
''' move and delete those items through context menus while keeping the database and the tree in
''' step. On load, menu captions are localized and the tree is built from one group-shape query and
''' one group-item query. Root nodes carry group shape rows, and deeper nodes carry item rows keyed
''' by the name "ShapeId:Id". MouseDown picks the menu and enables its entries from the clicked
''' node's row, and each menu handler works on the selected node. After a dialog closes, a handler
''' reads RefreshTreeNodeFlag (and MoveToItemData for moves) to decide how much of the tree to
''' rebuild. Deletions first check report and cross-matrix usage, then run deleteData inside a gDa
''' transaction before the node is removed from the tree.
''' </summary>
Public Class frmGroupShapeList

#Region "変数"
    ''' <summary>
    ''' ツリーノード再読込み再読込みフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private _RefreshTreeNodeFlag As Boolean

    ''' <summary>
    ''' 移動先項目情報
    ''' </summary>
    ''' <remarks></remarks>
    Private _MoveToItemData As DataRow
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' ツリーノード再読込み再読込みフラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RefreshTreeNodeFlag As Boolean
        Get
            ' Read by every dialog handler after ShowDialog returns, to decide whether to rebuild
            ' tree nodes. Nothing in this class assigns it, so the refresh depends on whoever sets
            ' this public property while the dialog is open.
            Return _RefreshTreeNodeFlag
        End Get
        Set(value As Boolean)
            _RefreshTreeNodeFlag = value
        End Set
    End Property

    ''' <summary>
    ''' 項目情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MoveToItemData As DataRow
        Get
            ' Read only by tsmMoveExtItem_Click after the move dialog closes; its ShapeId and Id
            ' form the key of the destination node. This class never assigns it.
            Return _MoveToItemData
        End Get
        Set(value As DataRow)
            _MoveToItemData = value
        End Set
    End Property
#End Region

#Region "メソッド"

#Region "フォームイベント処理"
    ''' <summary>
    ''' フォームOAD
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmGroupShapeList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Menu captions are localized before the tree is filled, and the tree is rebuilt from
        ' scratch on each load.
        gLogger.WriteInfo4StartMethod()

        '初期化
        init()

        'ツリーノードをセット
        setTreeNodeGroupItem()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' マウスボタン操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trvGroupItem_MouseDown(sender As Object, e As MouseEventArgs) Handles trvGroupItem.MouseDown
        gLogger.WriteInfo4StartMethod()

        ' Cleared first so that a click on empty space, or on a node that matches no branch below,
        ' shows no menu at all.
        trvGroupItem.ContextMenuStrip = Nothing

        'クリックされた位置のノードを取得する
        Dim nd As TreeNode = trvGroupItem.GetNodeAt(trvGroupItem.PointToClient(Cursor.Position))
        ' Selecting the node under the cursor matters because every menu handler acts on
        ' SelectedNode, not on the click position, so a right-click retargets the handlers.
        trvGroupItem.SelectedNode = nd

        If Not nd Is Nothing Then
            Dim drTreeItem As DataRow = TryCast(nd.Tag, DataRow)
            If Not drTreeItem Is Nothing Then
                ' The presence of a Type column is how the code tells item rows from group-shape
                ' rows; only root nodes carry rows without it.
                If drTreeItem.Table.Columns.Contains("Type") Then
                    '図形グループ情報以外の場合
                    If CType(drTreeItem("Type").ToString, Double) = clsTableItem.ItemType.TYPE_PAGE Then
                        'タブページの場合
                        trvGroupItem.ContextMenuStrip = cmsTab

                        ' Only tabs whose Name starts with "ExtItem" may gain new classes or be
                        ' reordered; for any other tab both entries are disabled.
                        Dim blExtendFlag As Boolean = drTreeItem("Name").ToString.StartsWith("ExtItem")
                        Dim blSystemFlag As Boolean = clsTableGroupItem.isSystemItem(drTreeItem("SystemFlag").ToString)    'システム固定拡張項目フラグ

                        '項目種別が拡張項目の場合
                        tsmAddExtClass.Enabled = blExtendFlag                           '新しいExtClass追加
                        tsmChangeOrderExtClass.Enabled = blExtendFlag                   'タブ内の項目順序設定

                        ' Tab deletion is disabled if either flag is set. For example, SystemFlag
                        ' false with a not-deletable user flag still gives Enabled = Not(False Or
                        ' True) = False.
                        Dim blNotDelFlag As Boolean = clsTableGroupItem.isUserDefineNotDelItem(drTreeItem("UserDefineFlag").ToString)
                        'システム固定の場合、移動不可
                        tsmDelTab.Enabled = Not (blSystemFlag Or blNotDelFlag)              'タブページ削除
                    ElseIf CType(drTreeItem("Type").ToString, Double) = clsTableItem.ItemType.TYPE_EXT_CLASSIFICATION Then
                        '分類項目の場合
                        tsmAddExtItem.Enabled = Not clsTableGroupItem.isSystemItem(drTreeItem("SystemFlag").ToString)                 '新規拡張項目の追加
                        ' All three classification entries follow the same system flag, so a
                        ' system classification can neither gain items nor be deleted or
                        ' reordered.
                        tsmDelExtClass.Enabled = Not clsTableGroupItem.isSystemItem(drTreeItem("SystemFlag").ToString)                '拡張項目分類項目の削除
                        tsmChangeOrderExtItem.Enabled = Not clsTableGroupItem.isSystemItem(drTreeItem("SystemFlag").ToString)         '分類内の項目順序設定

                        trvGroupItem.ContextMenuStrip = cmsExtClass
                    ElseIf clsTableItem.isExtItem(drTreeItem("Type").ToString) Then
                        'いずれの場合
                        tsmDeleteExtItem.Enabled = clsTableGroupItem.isUserDefineItem(drTreeItem("UserDefineFlag").ToString)   '項目削除
                        ' Delete and move are offered only for user-defined extension items. Other
                        ' extension items still get the menu, so they can be edited.
                        tsmMoveExtItem.Enabled = clsTableGroupItem.isUserDefineItem(drTreeItem("UserDefineFlag").ToString)     '項目移動

                        trvGroupItem.ContextMenuStrip = cmsExtItem
                    ElseIf CType(drTreeItem("Type").ToString, Double) = clsTableItem.ItemType.TYPE_PROCESS_INFO_OBJECT And drTreeItem("Name").ToString = gSe("ProcessInfoObjectName") Then
                        '工程情報	の場合
                        trvGroupItem.ContextMenuStrip = cmsProcessInfo
                    ElseIf CType(drTreeItem("Type").ToString, Double) = clsTableItem.ItemType.TYPE_PROCESS_INFO Then
                        ' A process-info child can be deleted only when user-defined. The
                        ' process-info object branch above needs both its Type and a Name equal to
                        ' the configured gSe value, so an object row with another Name falls
                        ' through to the later branches.
                        tsmDelProcessInfoItem.Enabled = clsTableGroupItem.isUserDefineItem(drTreeItem("UserDefineFlag").ToString)      '工程情報	の場合

                        trvGroupItem.ContextMenuStrip = cmsProcessInfoItem
                    Else
                        ' Any other item type gets the normal menu, which DoubleClick also maps to
                        ' the edit entry.
                        trvGroupItem.ContextMenuStrip = cmsNormalItem
                    End If
                Else
                    ' Rows without a Type column are handled only at level 0, where they are group
                    ' shapes; any other such node keeps the cleared menu.
                    If nd.Level = 0 Then
                        '図形グループの場合、子項目は全項目設定をサポートしない
                        tsmInitChildAllItem.Visible = False
                        ' Visibility of the detail-display entry depends on the global product
                        ' name, separately from the enabling by group Id below.
                        If gProductName = "HACCP" Then
                            tsmDetailDispSetting.Visible = False
                        End If

                        trvGroupItem.ContextMenuStrip = cmsGroup

                        'リストブロック無しあるいは画像ブロックありの場合、欄外記載設定不可
                        Select Case drTreeItem("Id").ToString
                            ' The group Id is compared as a string. The common group allows none
                            ' of the four entries, the diagram group allows only adding tabs, and
                            ' every other group allows all four.
                            Case clsTableGroupShape.F_GROUP_ID_COMMON
                                tsmAddTab.Enabled = False
                                tsmMemoSetting.Enabled = False
                                tsmDetailDispSetting.Enabled = False
                                tsmShapeNoDispSetting.Enabled = False
                            Case clsTableGroupShape.F_GROUP_ID_DIAGRAM
                                tsmAddTab.Enabled = True
                                tsmMemoSetting.Enabled = False
                                tsmDetailDispSetting.Enabled = False
                                tsmShapeNoDispSetting.Enabled = False
                            Case Else
                                tsmAddTab.Enabled = True
                                tsmMemoSetting.Enabled = True
                                tsmDetailDispSetting.Enabled = True
                                tsmShapeNoDispSetting.Enabled = True
                        End Select

                    End If
                End If
            End If

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    ''' <summary>
    ''' マウスのダブルクリック操作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trvGroupItem_DoubleClick(sender As Object, e As EventArgs) Handles trvGroupItem.DoubleClick
        gLogger.WriteInfo4StartMethod()

        ' Works only on a leaf node. Parents keep the default tree behaviour of expanding and
        ' collapsing on double-click.
        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        If Not ndTvMain Is Nothing Then
            '末端ノード以外は処理しない
            If ndTvMain.Nodes.Count <= 0 Then
                ' WinForms raises MouseDown before DoubleClick, so ContextMenuStrip already
                ' reflects the clicked node. Only nodes given the normal or extension-item menu
                ' open an editor; all others do nothing.
                If trvGroupItem.ContextMenuStrip Is cmsNormalItem Then
                    '通常項目の場合
                    tsmEditNormalItem.PerformClick()
                ElseIf trvGroupItem.ContextMenuStrip Is cmsExtItem Then
                    '図形項目の場合
                    tsmEditExtItem.PerformClick()
                End If

                gLogger.WriteInfo4EndMethod()
            End If
        End If
    End Sub

    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditItem_Click_Common(sender As Object, e As EventArgs) Handles tsmEditNormalItem.Click, tsmEditExtItem.Click, tsmEditTab.Click, tsmEditProcessInfo.Click, tsmEditExtClass.Click, tsmEditProcessInfoItem.Click
        gLogger.WriteInfo4StartMethod()

        ' Shared by six edit entries. The dialog is chosen from the row's Type, not from which
        ' menu was clicked.
        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim drItemData As DataRow = TryCast(ndTvMain.Tag, DataRow)
        Dim frmEditDialog As cmpFormBaseAdminKit = Nothing

        Try
            If Not drItemData Is Nothing Then
                ' Non-input types (tabs, classifications, process info) use the tab/class dialog,
                ' and input items use the item dialog. Both receive Edit mode and the node's own
                ' row.
                If clsTableItem.isNotInputItem(drItemData("Type").ToString) Then
                    '各種項目の基本設定変更の場合
                    frmEditDialog = New frmGroupTabAndExtClass()
                    DirectCast(frmEditDialog, frmGroupTabAndExtClass).Mode = clsCommon.emMode.Edit
                    DirectCast(frmEditDialog, frmGroupTabAndExtClass).ItemData = TryCast(ndTvMain.Tag, DataRow)
                Else
                    '拡張項目の基本設定変更の場合
                    frmEditDialog = New frmGroupShapeItem
                    DirectCast(frmEditDialog, frmGroupShapeItem).Mode = clsCommon.emMode.Edit
                    DirectCast(frmEditDialog, frmGroupShapeItem).ItemData = TryCast(ndTvMain.Tag, DataRow)
                End If

                '現在の項目の詳細設定
                If Not frmEditDialog Is Nothing Then
                    ' The dialog is modal with this form as owner, so the refresh check below runs
                    ' only after it closes.
                    frmEditDialog.ShowDialog(Me)
                End If

                ' resetOwnNode replaces only this node's row and caption; its children stay as
                ' they were.
                If RefreshTreeNodeFlag = True Then
                    resetOwnNode(ndTvMain, True)
                End If
            End If
        Finally
            ' The dialog is created inside Try, so this Nothing check also covers a failed
            ' construction. Disposal runs even if ShowDialog or the refresh throws.
            If Not frmEditDialog Is Nothing Then
                frmEditDialog.Dispose()
            End If
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChangeOrderExtClass_Click(sender As Object, e As EventArgs) Handles tsmChangeOrderExtItem.Click, tsmChangeOrderExtClass.Click, tsmChangeOrderProcessItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode

        ' Used for extension classes in a tab, extension items in a class and process items. The
        ' dialog receives the parent node's row, whose children it reorders.
        Using frmEditDialog As New frmChangeDisplayOrder
            frmEditDialog.ItemData = TryCast(ndTvMain.Tag, DataRow)
            frmEditDialog.ShowDialog(Me)

            If RefreshTreeNodeFlag = True Then
                ' This uses the default reset mode, which clears the children and re-adds them
                ' sorted by DisplayOrder. The non-reset mode would keep existing nodes where they
                ' are, so a new order would never show.
                setTreeNodeChildItem(ndTvMain, getGroupItemData)
                ndTvMain.Expand()
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' タブページ追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmAddTab_Click(sender As Object, e As EventArgs) Handles tsmAddTab.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim htParam As New Hashtable()


        Using frmEditDialog As New frmGroupTabAndExtClass
            Dim drParentGroup As DataRow = TryCast(ndTvMain.Tag, DataRow)
            ' Tabs are counted per group shape. Exit Sub inside Using still disposes the dialog.
            htParam("ShapeId") = drParentGroup("Id")
            ' The limit comes from gSe. For example, with a limit of 5 and five tabs already
            ' present, 5 >= 5 blocks the add.
            If clsSQLExec.Query.getGroupItemExtTabPage(htParam).Rows.Count >= gSe("ExtTabPageMaxCount") Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "登録可能なタブページの最大数を超えるため、登録できません。", Nothing)
                Exit Sub
            End If

            frmEditDialog.Mode = clsCommon.emMode.Add
            frmEditDialog.ParentGroupShapeData = drParentGroup '新規追加ボタンが押された項目情報
            ' The query reuses the group's ShapeId with Id left as DBNull. Its result serves only
            ' as a table for NewRow, so the new detached row has the same columns as the tree's
            ' item tags.
            htParam("Id") = DBNull.Value
            htParam("AdminKitFlag") = 1
            Dim dtGroupItem As DataTable = clsSQLExec.Query.getGroupItem(htParam)
            frmEditDialog.ItemData = dtGroupItem.NewRow()
            ' Presetting Type to page is what makes MouseDown later treat the saved row as a tab.
            frmEditDialog.ItemData("Type") = clsTableItem.ItemType.TYPE_PAGE
            frmEditDialog.ShowDialog(Me)    'タブページ設定ダイアログをオープン

            If RefreshTreeNodeFlag = True Then
                ' The non-reset mode keeps existing tab nodes and their subtrees. Rows not yet in
                ' the tree are appended at the end, so a new tab appears last whatever its
                ' DisplayOrder until the next full load.
                setTreeNodeChildItem(ndTvMain, getGroupItemData(), False)
                ndTvMain.Expand()
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 欄外記載設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmMemoSetting_Click(sender As Object, e As EventArgs) Handles tsmMemoSetting.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode

        ' The memo, detail-display and shape-number settings dialogs only receive the row; none of
        ' these handlers refresh the tree afterwards.
        Using frmEditDialog As New frmShapeMemo
            frmEditDialog.ItemData = TryCast(ndTvMain.Tag, DataRow)
            frmEditDialog.ShowDialog(Me)

        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 図形全項目の初期化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmInitChildAllItem_Click(sender As Object, e As EventArgs) Handles tsmInitChildAllItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode

        ' initChildAllItem runs in its own transaction and rethrows on failure, so the "updated"
        ' message appears only after a successful commit.
        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, "この図形グループ配下の図形の全項目を初期化します。", True) Then
            initChildAllItem(TryCast(ndTvMain.Tag, DataRow))
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, "更新しました", Nothing)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 詳細表示設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDetailDispSetting_Click(sender As Object, e As EventArgs) Handles tsmDetailDispSetting.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode

        ' Passes the group shape row of a root node, since cmsGroup is only assigned at level 0.
        Using frmEditDialog As New frmSettingDetailDisp
            frmEditDialog.GroupShapeData = TryCast(ndTvMain.Tag, DataRow)
            frmEditDialog.ShowDialog(Me)

        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 図形番号入替設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmShapeNoDispSetting_Click(sender As Object, e As EventArgs) Handles tsmShapeNoDispSetting.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode

        ' Same pattern as the detail-display setting, with no tree refresh after the dialog.
        Using frmEditDialog As New frmSettingShapeNoDisp
            frmEditDialog.GroupShapeData = TryCast(ndTvMain.Tag, DataRow)
            frmEditDialog.ShowDialog(Me)

        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Adds a process-info child under the selected process-info object node. The limit compares
    ''' the count of the parent's existing children, looked up by ParentItemShapeId and
    ''' ParentItemId, with the gSe value ProcessInfoMaxCount.
    ''' </summary>
    Private Sub tsmAddProcessItem_Click(sender As Object, e As EventArgs) Handles tsmAddProcessItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim htParam As New Hashtable()

        Using frmEditDialog As New frmGroupTabAndExtClass
            Dim drParentItem As DataRow = TryCast(ndTvMain.Tag, DataRow)
            htParam("ParentItemShapeId") = drParentItem("ShapeId")
            htParam("ParentItemId") = drParentItem("Id")
            If clsSQLExec.Query.getChildGroupItem(htParam).Rows.Count >= gSe("ProcessInfoMaxCount") Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "登録可能な項目の最大数を超えるため、登録できません。", Nothing)
                Exit Sub
            End If

            frmEditDialog.Mode = clsCommon.emMode.Add
            frmEditDialog.ParentItemData = drParentItem
            ' NewRow on the parent's own table gives a detached row with the same columns as the
            ' other item rows.
            frmEditDialog.ItemData = frmEditDialog.ParentItemData.Table.NewRow()
            frmEditDialog.ItemData("Type") = clsTableItem.ItemType.TYPE_PROCESS_INFO
            frmEditDialog.ShowDialog(Me)    '分類項目設定ダイアログをオープン

            If RefreshTreeNodeFlag = True Then
                ' The non-reset refresh appends the new child after the existing ones.
                setTreeNodeChildItem(ndTvMain, getGroupItemData(), False)
                ndTvMain.Expand()
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub tsmDelProcessInfoItem_Click(sender As Object, e As EventArgs) Handles tsmDelProcessInfoItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        ' All nodes collected from the selected process-info item are checked and deleted
        ' together.
        Dim colNdSub As ArrayList = trvGroupItem.GetAllNodes(ndTvMain)

        '一覧項目を編集中の場合は処理させない
        For Each ndSub As TreeNode In colNdSub
            ' Every node is checked before the confirmation dialog; the first one used by a report
            ' shows a warning inside isUsingReportItem and aborts the whole delete.
            If isUsingReportItem(ndSub) = False Then
                Exit Sub
            End If
        Next

        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Del, "", True) Then
            Try
                ' deleteData receives False so it joins this single transaction instead of opening
                ' its own. Nodes are removed from the tree only after every database delete has
                ' succeeded.
                gDa.BeginTransaction()

                For Each ndSub As TreeNode In colNdSub
                    deleteData(ndSub, False)
                Next

                For Each ndSub As TreeNode In colNdSub
                    ndSub.Remove()
                Next
                gDa.Commit(False)
            Catch ex As Exception
                ' Rolling back and rethrowing undoes the deletes made for earlier nodes when a
                ' later one fails.
                gDa.Rollback()
                Throw
            End Try
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張項目分類追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmAddExtClass_Click(sender As Object, e As EventArgs) Handles tsmAddExtClass.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim htParam As New Hashtable()

        Using frmAddDialog As New frmGroupTabAndExtClass
            Dim drParentItem As DataRow = TryCast(ndTvMain.Tag, DataRow)
            htParam("ParentItemShapeId") = drParentItem("ShapeId")
            htParam("ParentItemId") = drParentItem("Id")
            ' Classifications are counted as children of the selected tab and compared with the
            ' gSe value ExtClassMaxCount.
            If clsSQLExec.Query.getChildGroupItem(htParam).Rows.Count >= gSe("ExtClassMaxCount") Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "登録可能な分類の最大数を超えるため、登録できません。", Nothing)
                Exit Sub
            End If

            frmAddDialog.Mode = clsCommon.emMode.Add
            frmAddDialog.ParentItemData = drParentItem
            ' The new classification row comes from the tab row's table, so it shares its columns.
            frmAddDialog.ItemData = frmAddDialog.ParentItemData.Table.NewRow()
            frmAddDialog.ItemData("Type") = clsTableItem.ItemType.TYPE_EXT_CLASSIFICATION
            frmAddDialog.ShowDialog(Me)    '分類項目設定ダイアログをオープン

            If RefreshTreeNodeFlag = True Then
                setTreeNodeChildItem(ndTvMain, getGroupItemData(), False)
                ndTvMain.Expand()
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDelTab_Click(sender As Object, e As EventArgs) Handles tsmDelTab.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim ndTvParent As TreeNode = ndTvMain.Parent

        '削除対象の配下項目が残っていた場合エラー処理
        If ndTvMain.GetNodeCount(True) > 0 Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "子項目が存在する為、削除できません。", Nothing)
            Exit Sub
        End If

        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Del, "", True) Then
            ' deleteData opens its own transaction here, and the node is removed only if it
            ' returns without throwing, so a failure leaves the tree unchanged.
            deleteData(ndTvMain, True)
            ndTvMain.Remove()
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張項目追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmAddExtItem_Click(sender As Object, e As EventArgs) Handles tsmAddExtItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim htParam As New Hashtable()

        Using frmAddDialog As New frmGroupShapeItem
            Dim drParent As DataRow = TryCast(ndTvMain.Tag, DataRow)
            htParam("ParentItemShapeId") = drParent("ShapeId")
            htParam("ParentItemId") = drParent("Id")
            ' Items are counted as children of the selected classification and compared with the
            ' gSe value ExtItemMaxCount.
            If clsSQLExec.Query.getChildGroupItem(htParam).Rows.Count >= gSe("ExtItemMaxCount") Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "登録可能な項目の最大数を超えるため、登録できません。", Nothing)
                Exit Sub
            End If

            frmAddDialog.Mode = clsCommon.emMode.Add
            frmAddDialog.ParentExtClassData = drParent  '新規追加ボタンが押された項目情報
            frmAddDialog.ItemData = frmAddDialog.ParentExtClassData.Table.NewRow()
            ' The new item takes the classification's ShapeId, so it belongs to the same group
            ' shape.
            frmAddDialog.ItemData("ShapeId") = frmAddDialog.ParentExtClassData("ShapeId")
            frmAddDialog.ShowDialog(Me)    '項目詳細設定ダイアログをオープン

            If RefreshTreeNodeFlag = True Then
                '変更元を更新する
                setTreeNodeChildItem(ndTvMain, getGroupItemData(), False)
                ndTvMain.Expand()
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張項目分類削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDelExtClass_Click(sender As Object, e As EventArgs) Handles tsmDelExtClass.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim ndTvParent As TreeNode = ndTvMain.Parent

        '削除対象の配下項目が残っていた場合エラー処理
        If ndTvMain.GetNodeCount(True) > 0 Then
            ' Same rule as tab deletion: a classification with any descendant cannot be deleted.
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "子項目が存在する為、削除できません。", Nothing)
            Exit Sub
        End If

        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Del, "", True) Then
            deleteData(ndTvMain, True)
            ndTvMain.Remove()
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張項目削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmDeleteExtItem_Click(sender As Object, e As EventArgs) Handles tsmDeleteExtItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim ndTvParent As TreeNode = ndTvMain.Parent

        '一覧項目を編集中の場合は処理させない
        If isUsingReportItem(ndTvMain) = False Then
            Exit Sub
        ElseIf isUsingCrossMatrixItem(ndTvMain) = False Then
            Exit Sub
        End If

        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Del, "", True) Then
            ' deleteData removes the item's rows in its own transaction before the node leaves the
            ' tree.
            deleteData(ndTvMain, True)
            ndTvMain.Remove()
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張項目移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmMoveExtItem_Click(sender As Object, e As EventArgs) Handles tsmMoveExtItem.Click
        gLogger.WriteInfo4StartMethod()

        Dim ndTvMain As TreeNode = trvGroupItem.SelectedNode
        Dim ndTvParent As TreeNode = ndTvMain.Parent
        Dim ndTvDestination As TreeNode
        Using frmMoveDialog As New frmSelectExtClass
            ' The dialog gets the moved item's row. The destination row is read afterwards from
            ' MoveToItemData.
            frmMoveDialog.ItemData = TryCast(ndTvMain.Tag, DataRow)

            frmMoveDialog.ShowDialog(Me)
            ' The source parent is rebuilt in reset mode, so the moved item's node disappears from
            ' it.
            If RefreshTreeNodeFlag = True Then
                '変更元を更新する
                setTreeNodeChildItem(ndTvParent, getGroupItemData())
                ' The key has the same format as the Name of every non-root node. For example,
                ' ShapeId 3 and Id 12 give "3:12". Root group nodes have no Name, so they never
                ' match.
                Dim strKey As String = MoveToItemData("ShapeId") & ":" & MoveToItemData("Id")
                Dim colNdSub As ArrayList = trvGroupItem.GetAllNodes(Nothing)
                ' The whole tree is scanned, and every node whose Name matches is rebuilt from a
                ' fresh query and expanded.
                For Each ndSub As TreeNode In colNdSub
                    If ndSub.Name = strKey Then
                        ndTvDestination = ndSub
                        setTreeNodeChildItem(ndTvDestination, getGroupItemData())
                        ndTvDestination.Expand()
                    End If
                Next
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub
#End Region

#Region "個別処理"
    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        'ローカライズ対応
        For Each oItem As ToolStripMenuItem In {tsmEditNormalItem, tsmAddExtItem, tsmChangeOrderExtItem, tsmEditExtItem,
                                                tsmDeleteExtItem, tsmMoveExtItem, tsmEditExtClass, tsmAddExtClass, tsmEditTab,
                                                tsmDelTab, tsmChangeOrderExtClass, tsmDelExtClass, tsmAddTab, tsmMemoSetting, tsmEditProcessInfo, tsmAddProcessItem, tsmEditProcessInfoItem, tsmDelProcessInfoItem,
                                                tsmChangeOrderProcessItem, tsmInitChildAllItem, tsmDetailDispSetting, tsmShapeNoDispSetting}

            ' Captions are looked up by control Name, so renaming a menu item changes its lookup
            ' key, and a new menu item stays unlocalized unless it is added to this array.
            oItem.Text = Localize(oItem.Name)
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 処理内容（セットツリーノード図形グループ）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setTreeNodeGroupItem()
        gLogger.WriteInfo4StartMethod()

        ' Passing Nothing fetches the group shapes without a filter. The item table is loaded once
        ' and then filtered in memory for each group.
        Dim dtGrpShape As DataTable = clsSQLExec.Query.getGroupShape(Nothing) '図形グループ情報の取得
        Dim dtGroupItem As DataTable = getGroupItemData() '項目一覧の取得

        With trvGroupItem
            .Nodes.Clear()

            Dim nodeGrpItem As TreeNode
            Dim nodeTreeItem As TreeNode
            Dim strFilter As String

            For Each drGrpItem As DataRow In dtGrpShape.Rows
                nodeGrpItem = New TreeNode(drGrpItem("Name").ToString)
                ' A root node holds the group shape row as its Tag but gets no Name, unlike the
                ' item nodes below it.
                nodeGrpItem.Tag = drGrpItem
                .Nodes.Add(nodeGrpItem)

                'タブページ情報をセット
                strFilter = "(" & "ShapeId = " & drGrpItem("Id") & ")" _
                               & " AND " & "(" & "ParentItemShapeId" & " = 0 " & " Or " & "ParentItemShapeId" & " IS NULL ) " _
                               & " AND " & "(" & "ParentItemId" & " = 0 " & " Or " & "ParentItemId" & " IS NULL ) "

                ' This selects the group's top-level items sorted by DisplayOrder. For group Id 3
                ' the filter reads (ShapeId = 3) AND (ParentItemShapeId = 0 Or IS NULL) AND
                ' (ParentItemId = 0 Or IS NULL).
                For Each drGrpTab As DataRow In dtGroupItem.Select(strFilter, "DisplayOrder")
                    nodeTreeItem = New TreeNode(drGrpTab("DispName").ToString)
                    nodeTreeItem.Tag = drGrpTab
                    ' This Name is the key that setTreeNodeChildItem and the move handler use to
                    ' find nodes.
                    nodeTreeItem.Name = drGrpTab("ShapeId").ToString & ":" & drGrpTab("Id").ToString
                    nodeGrpItem.Nodes.Add(nodeTreeItem)

                    ' Children of each tab are built recursively from the same in-memory table.
                    setTreeNodeChildItem(nodeTreeItem, dtGroupItem)
                Next
            Next

            ' The first root node is selected so the handlers have a selection on first use.
            If .Nodes.Count > 0 Then
                .SelectedNode = .Nodes(0)
            End If

        End With

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 処理内容（セットツリーノード）
    ''' </summary>
    ''' <param name="p_objParentNode">親ノード</param>
    ''' <param name="p_dtGroupItem">図形グループのDataTable</param>
    ''' <param name="p_blReset"></param>
    ''' <remarks></remarks>
    Private Sub setTreeNodeChildItem(p_objParentNode As TreeNode, p_dtGroupItem As DataTable, Optional p_blReset As Boolean = True)
        gLogger.WriteInfo4StartMethod()

        ' The Tag is assigned to a DataRow without a cast check, so a Tag of another type would
        ' throw. A node without a Tag is skipped entirely.
        Dim drParent As DataRow = p_objParentNode.Tag
        If drParent IsNot Nothing Then
            '配下項目のノードをセット
            Dim strNodeKey As String        '更新キー
            Dim strFilter As String          'フィルター
            Dim nodeChildItem As TreeNode 'ノードオブジェクト

            ' With reset, every child is rebuilt from the table. Without it, existing children
            ' keep their old Tag and caption, and only missing rows are added at the end.
            If p_blReset = True Then
                p_objParentNode.Nodes.Clear()
            End If

            ' For an item row, the children are rows whose parent columns point at it. For
            ' example, ShapeId 3 and Id 10 give "ParentItemShapeId = 3 And ParentItemId = 10".
            If drParent.Table.Columns.Contains("Type") Then
                'タブページの場合フィルタを変更
                strFilter = "ParentItemShapeId = " & drParent("ShapeId") _
                                & " And " & "ParentItemId" & " = " & drParent("Id")
            Else
                ' For a root group row, the filter matches the top-level items used in
                ' setTreeNodeGroupItem, so refreshing a root rebuilds its tabs.
                strFilter = "(" & "ShapeId = " & drParent("Id") & ")" _
                               & " AND " & "(" & "ParentItemShapeId" & " = 0 " & " Or " & "ParentItemShapeId" & " IS NULL " & ")" _
                               & " AND " & "(" & "ParentItemId" & " = 0 " & " Or " & "ParentItemId" & " IS NULL " & ")"
            End If

            For Each drChildItem As DataRow In p_dtGroupItem.Select(strFilter, "DisplayOrder")
                strNodeKey = drChildItem("ShapeId").ToString & ":" & drChildItem("Id").ToString

                ' A lookup by key returns Nothing when no child has that Name. After a reset the
                ' collection is empty, so every row creates a new node.
                nodeChildItem = p_objParentNode.Nodes.Item(strNodeKey) '対象ノードへのアクセス
                If nodeChildItem Is Nothing Then
                    nodeChildItem = New Windows.Forms.TreeNode(drChildItem("DispName").ToString) 'ノードの登録
                    nodeChildItem.Tag = drChildItem
                    nodeChildItem.Name = strNodeKey
                    p_objParentNode.Nodes.Add(nodeChildItem)
                End If

                ' The recursion follows the parent links in the data, carrying the same reset mode
                ' down each level.
                setTreeNodeChildItem(nodeChildItem, p_dtGroupItem, p_blReset)
            Next

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    ''' <summary>
    ''' 指定したノードの情報を再取得する
    ''' </summary>
    ''' <param name="p_objNode"></param>
    ''' <param name="p_blOverWrite"></param>
    ''' <remarks>既存の部下を上書きする為、再取得の単位はタブ、拡張項目分類、工程情報のいずれか</remarks>
    Private Sub resetOwnNode(p_objNode As TreeNode, Optional p_blOverWrite As Boolean = True)
        gLogger.WriteInfo4StartMethod()

        Dim drItem As DataRow = p_objNode.Tag
        Dim htParam As Hashtable

        htParam = New Hashtable()
        ' The lookup uses the node row's ShapeId and Id with AdminKitFlag 1, the same flag used
        ' when the tree is loaded, so the fresh row matches what the tree shows.
        htParam("ShapeId") = drItem("ShapeId")
        htParam("Id") = drItem("Id")
        htParam("AdminKitFlag") = 1
        Dim dtItem As DataTable = getGroupItemData(htParam)

        ' If the item is no longer returned, the node keeps its old row and caption.
        If dtItem.Rows.Count > 0 Then
            Dim drNewItem As DataRow = dtItem.Rows(0)

            ' With p_blOverWrite False the fetched row is discarded, so the call has no visible
            ' effect.
            If p_blOverWrite Then
                p_objNode.Tag = drNewItem
                p_objNode.Text = drNewItem("DispName").ToString
            End If

        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 図形グループ情報の更新
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getGroupItemData(Optional p_htParam As Hashtable = Nothing) As DataTable
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable()
        ' The default parameters leave ShapeId and Id as DBNull with AdminKitFlag 1. This is the
        ' set used to load the whole tree.
        If p_htParam Is Nothing Then
            htParam("ShapeId") = DBNull.Value
            htParam("Id") = DBNull.Value
            htParam("AdminKitFlag") = 1
        Else
            ' The caller's Hashtable is used directly, so AdminKitFlag is added to it as a side
            ' effect. A flag the caller already set, even DBNull, is kept.
            htParam = p_htParam
            If Not htParam.ContainsKey("AdminKitFlag") Then
                htParam("AdminKitFlag") = 1
            End If
        End If

        gLogger.WriteInfo4EndMethod()

        Return clsSQLExec.Query.getGroupItem(htParam)
    End Function

    ''' <summary>
    ''' 指定したノードの情報を削除する
    ''' </summary>
    ''' <param name="p_objNode"></param>
    ''' <remarks></remarks>
    Private Sub deleteData(p_objNode As TreeNode, Optional p_blTransaction As Boolean = True)
        gLogger.WriteInfo4StartMethod()

        Try
            ' Callers that delete several nodes in one batch pass False and manage the transaction
            ' themselves.
            If p_blTransaction = True Then
                gDa.BeginTransaction()
            End If

            '帳票のカスタムデータの削除
            '図形情報の削除
            '永続課題の回答順序の削除
            '結果集計の削除
            Dim htParam As New Hashtable
            Dim dtGroupList As DataTable
            Dim drGroupItem As DataRow
            drGroupItem = TryCast(p_objNode.Tag, DataRow)

            ' The values are passed as strings. ItemId repeats Id for the delete calls that take
            ' the item under that key.
            htParam("ShapeId") = drGroupItem("ShapeId").ToString
            htParam("Id") = drGroupItem("Id").ToString
            htParam("ItemId") = drGroupItem("Id").ToString
            'レイアウト・イベントマスタを削除
            htParam("GroupId") = htParam("ShapeId").ToString
            clsSQLExec.Delete.deleteGroupItem(htParam)
            'レイアウトリストイベントマスタを削除
            clsSQLExec.Delete.deleteGroupItemList(htParam)

            htParam("ShapeId") = drGroupItem("ShapeId").ToString
            htParam("ItemId") = drGroupItem("Id").ToString
            clsSQLExec.Delete.deleteGroupQuestionOrder(htParam)

            htParam("ShapeId") = drGroupItem("ShapeId").ToString
            htParam("ItemId") = drGroupItem("Id").ToString
            clsSQLExec.Delete.deleteGroupItemCrossMatrix(htParam)
            Dim strCustomDataName As String
            ' Each custom data name (the item's own, plus its decision-tree result name if there
            ' is one) has its list entries deleted and renumbered.
            For Each strCustomDataName In getDeleteListConfigItemCustomDataNames(drGroupItem("CustomDataName").ToString)
                'カスタムデータ名
                htParam("CustomDataName") = strCustomDataName
                deleteListConfigItemAndRenumber(htParam)
            Next

            '序列破綻を防ぐために以下最後に実行
            dtGroupList = clsSQLExec.Query.getGroupShapeListByGroup(htParam)
            For Each drList As DataRow In dtGroupList.Rows
                ' Only ShapeId changes per shape, so each shape's delete calls pair that shape's
                ' ShapeId with the deleted item's Id.
                htParam("ShapeId") = drList("ShapeId").ToString
                'レイアウトイベントマスタを削除
                clsSQLExec.Delete.deleteItem(htParam)
                'レイアウトリストイベントマスタを削除
                clsSQLExec.Delete.deleteItemList(htParam)

                htParam("ShapeId") = drList("ShapeId").ToString
                '永続課題の回答順序の削除
                clsSQLExec.Delete.deleteQuestionOrder(htParam)

                '結果集計の削除
                htParam("ShapeId") = drList("ShapeId").ToString
                clsSQLExec.Delete.deleteItemCrossMatrix(htParam)
            Next


            If p_blTransaction = True Then
                gDa.Commit(False)
            End If

        Catch ex As Exception
            ' Only a transaction opened here is rolled back; the rethrow lets an outer caller roll
            ' back its own.
            If p_blTransaction = True Then
                gDa.Rollback()
            End If
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 項目一覧をチェックし、使用されている場合メッセージ表示とともに回線（Falseを返す）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isUsingReportItem(p_objNode As TreeNode) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        Dim drItem As DataRow = TryCast(p_objNode.Tag, DataRow)
        ' The node's custom data name and any derived decision-tree name are each checked.
        For Each strCustomDataName As String In getDeleteListConfigItemCustomDataNames(drItem("CustomDataName").ToString)
            htParam("CustomDataName") = strCustomDataName
            htParam("DeleteFlag") = 0
            ' Empty names are skipped, so an item without custom data always passes.
            If String.IsNullOrEmpty(htParam("CustomDataName")) = False Then
                ' Only list entries with DeleteFlag 0 count as in use. Returning False means "in
                ' use", so callers proceed only on True.
                If clsSQLExec.Query.getListConfigItemByCustomData(htParam).Rows.Count > 0 Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "帳票に使用されている為、削除できません。", Nothing)
                    Return False
                End If
            End If
        Next

        gLogger.WriteInfo4EndMethod()

        Return True

    End Function

    ''' <summary>
    ''' 一覧項目の物理削除
    ''' </summary>
    ''' <param name="p_htParam">パラメータ</param>
    ''' <remarks></remarks>
    Private Sub deleteListConfigItemAndRenumber(p_htParam As Hashtable)
        gLogger.WriteInfo4StartMethod()

        Dim iColNo As Integer = 1
        Dim htParam As New Hashtable
        Dim dtListConfigItem As DataTable
        Dim drListConfigItemBefore As DataRow = Nothing

        ' Renumbering is done only when the query with DeleteFlag 1 finds rows for this custom
        ' data name.
        htParam("CustomDataName") = p_htParam("CustomDataName")
        htParam("DeleteFlag") = 1
        If clsSQLExec.Query.getListConfigItemByCustomData(htParam).Rows.Count <> 0 Then
            ' The rows to renumber are fetched before the delete call, so the reinsert below works
            ' from this in-memory copy.
            dtListConfigItem = clsSQLExec.Query.getListConfigItem4RenumberColNo(htParam)
            clsSQLExec.Delete.deleteListConfigItem(Nothing)

            ' The comparison row starts as a detached empty row, so the first data row compares
            ' against empty values.
            drListConfigItemBefore = dtListConfigItem.NewRow
            ' ColNo restarts at 1 whenever ListName or DrawTypeID differs from the previous row.
            ' For example, rows (A,1), (A,1), (B,1) get ColNo 1, 2, 1. Numbering therefore depends
            ' on the query returning rows of the same list next to each other.
            For Each drListConfigItem As DataRow In dtListConfigItem.Rows
                '対象行よりも前にある同じ一覧定義の項目に含まれない場合
                If Not (Not drListConfigItemBefore Is Nothing And
                       drListConfigItem("ListName").ToString = drListConfigItemBefore("ListName").ToString And
                       drListConfigItem("DrawTypeID").ToString = drListConfigItemBefore("DrawTypeID").ToString) Then
                    iColNo = 1
                End If

                htParam("ListName") = drListConfigItem("ListName")                                   'リスト項目名
                htParam("DrawTypeID") = drListConfigItem("DrawTypeID")                               '帳票種別ID
                htParam("CustomDataName") = drListConfigItem("CustomDataName")                       'カスタムデータ名
                htParam("UniqueCustomDataName") = drListConfigItem("UniqueCustomDataName")           '一意のカスタムデータ名
                htParam("ColNo") = iColNo                                                            '列番号
                htParam("DataGetKind") = drListConfigItem("DataGetKind")                             'データ取得方法
                htParam("EditData") = drListConfigItem("EditData")                                   '編集可能項目
                htParam("ImportCheck") = drListConfigItem("ImportCheck")                             '取込対象チェック
                htParam("SpecialField") = drListConfigItem("SpecialField")                           '特定欄フラグ
                htParam("ImportTarget") = drListConfigItem("ImportTarget")                           '取込対象リスト内項目
                htParam("OutputKind") = drListConfigItem("OutputKind")                               '出力方法
                htParam("SystemFlag") = drListConfigItem("SystemFlag")                               'システムフラグ
                htParam("DeleteFlag") = drListConfigItem("DeleteFlag")                               '削除フラグ

                ' Each row is written back with its new ColNo, and every other column is copied
                ' unchanged.
                clsSQLExec.Insert.renumberListConfigItemColNo(htParam)

                '比較用に保持（削除済みの項目は含めない）
                drListConfigItemBefore.ItemArray = drListConfigItem.ItemArray

                iColNo += 1
            Next

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    ''' <param name="p_strCustomDataName">カスタムデータ名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getDeleteListConfigItemCustomDataNames(p_strCustomDataName As String) As ArrayList
        gLogger.WriteInfo4StartMethod()

        Dim colDeleteCustomDataNames As ArrayList = New ArrayList
        ' The derived decision-tree name is looked up from the given name.
        Dim strDecTreeCustomDataName As String = clsCustomData.getResultDecTreeCustomDataName(p_strCustomDataName)

        ' The given name always comes first and is added even when empty. The derived name is
        ' added only when non-empty, so the list holds one or two entries.
        colDeleteCustomDataNames.Add(p_strCustomDataName)
        If strDecTreeCustomDataName <> "" Then
            colDeleteCustomDataNames.Add(strDecTreeCustomDataName)
        End If

        gLogger.WriteInfo4EndMethod()

        Return colDeleteCustomDataNames
    End Function

    ''' <summary>
    ''' Replaces the items of every shape in the group with fresh copies of the group's definition
    ''' items, all in one transaction.
    ''' </summary>
    Private Sub initChildAllItem(p_drGroup As DataRow)
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        Dim dtGroupItem As DataTable
        Dim dtGroupList As DataTable
        Try
            gDa.BeginTransaction()

            htParam.Clear()
            'Default（定義）図形項目を取得する。
            htParam("ShapeId") = p_drGroup("Id")
            htParam("Id") = DBNull.Value
            htParam("AdminKitFlag") = DBNull.Value
            dtGroupItem = clsSQLExec.Query.getGroupItem(htParam)

            '関連する全図形に対して初期化処理を行う。
            '全図形項目は削除する
            htParam.Clear()
            htParam("GroupId") = p_drGroup("Id")
            ' The shapes belonging to the group are looked up through GroupId.
            dtGroupList = clsSQLExec.Query.getGroupShapeListByGroup(htParam)
            For Each drItem As DataRow In dtGroupList.Rows
                '図形項目を削除
                htParam("ShapeId") = drItem("ShapeId")
                ' Id, ItemId and ItemID are reset to DBNull before each shape's deletes, because
                ' the inner loop below leaves them holding the last definition item's Id.
                ' Hashtable keys are case-sensitive, so ItemId and ItemID are two separate
                ' entries.
                htParam("Id") = DBNull.Value
                clsSQLExec.Delete.deleteItem(htParam)
                'レイアウトリストイベントマスタを削除
                htParam("ShapeId") = drItem("ShapeId")
                htParam("ItemId") = DBNull.Value
                clsSQLExec.Delete.deleteItemList(htParam)
                '永続課題の回答順序を削除
                htParam("ShapeId") = drItem("ShapeId")
                htParam("ItemID") = DBNull.Value
                clsSQLExec.Delete.deleteQuestionOrder(htParam)
                ' For each definition item, the item, its list entry and its question order are
                ' inserted for the current shape.
                For Each drGroupItem As DataRow In dtGroupItem.Rows

                    htParam("Id") = drGroupItem("Id")
                    clsSQLExec.Insert.InsertItemFromGroup(htParam)

                    htParam("ItemId") = drGroupItem("Id")
                    clsSQLExec.Insert.insertItemListFromGroup(htParam)

                    htParam("ItemID") = drGroupItem("Id")
                    clsSQLExec.Insert.insertQuestionOrderFromGroup(htParam)

                Next
            Next
            ' One commit covers every shape. Any failure rolls back all of them and is rethrown to
            ' the caller.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 項目一覧をチェックし、使用されている場合メッセージ表示とともに回線（Falseを返す）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isUsingCrossMatrixItem(p_objNode As TreeNode) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim htDefCustomdataName As New Hashtable

        ' The usage lookup receives the node's row and True. Any returned row means the item is an
        ' axis of a cross-matrix.
        Dim dtUsing As DataTable = clsFormControlAdmin.EditItem.getUsingCrossMatrixItem(TryCast(p_objNode.Tag, DataRow), True)
        If dtUsing.Rows.Count > 0 Then
            ' Only the first user's DispName is named in the warning. Returning False stops the
            ' delete.
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "[" & dtUsing.Rows(0)("DispName") & "]の軸項目に使用されている為、削除できません。", Nothing)
            Return False
        End If

        gLogger.WriteInfo4EndMethod()

        Return True

    End Function

#End Region

#Region "MOVE確認処理"
#End Region
#End Region

End Class
