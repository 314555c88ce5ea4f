''' <summary>Issue "Item maintenance by shape group": frmGroupShapeList and its dialogs.</summary>
Public Class GroupShapeTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    Private Shared Function ShowList(Optional p_strProduct As String = "BPR") As frmGroupShapeList
        AppHarness.StartFresh(p_strProduct)
        Dim frm As New frmGroupShapeList
        frm.Show()
        Return frm
    End Function

    ''' <summary>A group node by its text, an item node by its "ShapeId:Id" name.</summary>
    Private Shared Function Node(p_frm As frmGroupShapeList, p_strKey As String) As TreeNode
        ' A key without ":" is matched against top-level group texts only. A key with ":" is
        ' looked up by node Name anywhere in the tree, and Single fails if none or several match.
        If Not p_strKey.Contains(":") Then
            Return p_frm.trvGroupItem.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = p_strKey)
        End If
        Return p_frm.trvGroupItem.Nodes.Find(p_strKey, True).Single()
    End Function

    Private Shared Function ChildTexts(p_nd As TreeNode) As String
        ' Child texts in tree order, joined by commas, so one assertion checks both membership and
        ' order.
        Return String.Join(",", p_nd.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Function

    <Fact>
    Public Sub BrowseFromMainMenuShowsGroupsAndAdminItemsInOrder()
        AppHarness.StartFresh("BPR")
        Dim strTree As String = Nothing, strMenu As String = Nothing
        AppHarness.OnDialog(Of frmGroupShapeList)(
            Sub(f)
                strTree = String.Join(",", f.trvGroupItem.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & "|" &
                          ChildTexts(Node(f, "業務")) & "|" & ChildTexts(Node(f, "2:6")) & "|" & ChildTexts(Node(f, "2:15"))
                strMenu = f.tsmAddTab.Text & "," & f.tsmMoveExtItem.Text & "," & f.cmdClose.Text
                f.cmdClose.PerformClick()
            End Sub)
        Dim frmMenu As New frmMainMenu
        frmMenu.Show()
        frmMenu.cmdGroupeShapeList.PerformClick()

        ' 図形種別ID (AdminKitFlag 0) is not shown
        Assert.Equal("共通,図,業務|基本,拡張項目|図形番号,辞書番号,辞書グループID,内容,区分,工程情報|担当,頻度,影響度,確認事項,備考,数量", strTree)
        Assert.Equal("タブページの追加,拡張項目の移動,閉じる", strMenu)
        ' Closing the list leaves the main menu showing.
        Assert.True(frmMenu.Visible)
    End Sub

    <Fact>
    Public Sub ContextMenuFollowsNodeKindGroupIdAndFlags()
        Dim frm As frmGroupShapeList = ShowList()
        ' RightClick returns the context menu it opened, so Assert.Same checks which menu a node
        ' kind gets. With Or, the assertion passes only if all three entries are disabled for 共通.
        Assert.Same(frm.cmsGroup, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "共通")))
        Assert.False(frm.tsmAddTab.Enabled Or frm.tsmMemoSetting.Enabled Or frm.tsmShapeNoDispSetting.Enabled)
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "図"))
        Assert.True(frm.tsmAddTab.Enabled)
        ' 図 allows adding tabs but neither memo nor detail settings.
        Assert.False(frm.tsmMemoSetting.Enabled Or frm.tsmDetailDispSetting.Enabled)
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        Assert.True(frm.tsmMemoSetting.Enabled And frm.tsmDetailDispSetting.Enabled And frm.tsmShapeNoDispSetting.Enabled)
        ' Available, not Enabled, decides whether an entry is laid out on the menu at all. Detail
        ' display is placed for BPR, and the child-item reset entry is not placed for a group.
        Assert.True(frm.tsmDetailDispSetting.Available)
        Assert.False(frm.tsmInitChildAllItem.Available)

        ' system tab: no classes, no delete; extension tab: both
        Assert.Same(frm.cmsTab, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:6")))
        Assert.False(frm.tsmAddExtClass.Enabled Or frm.tsmDelTab.Enabled)
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:14"))
        Assert.True(frm.tsmAddExtClass.Enabled And frm.tsmChangeOrderExtClass.Enabled And frm.tsmDelTab.Enabled)

        Assert.Same(frm.cmsExtClass, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:15")))
        Assert.True(frm.tsmAddExtItem.Enabled And frm.tsmDelExtClass.Enabled)
        Assert.Same(frm.cmsExtItem, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:16")))
        Assert.True(frm.tsmDeleteExtItem.Enabled And frm.tsmMoveExtItem.Enabled)
        ' Process-info nodes, their child items and plain items each get their own menu.
        Assert.Same(frm.cmsProcessInfo, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:10")))
        Assert.Same(frm.cmsProcessInfoItem, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:11")))
        Assert.Same(frm.cmsNormalItem, AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:7")))

        ' HACCP offers no detail display setting
        frm = ShowList("HACCP")
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        Assert.False(frm.tsmDetailDispSetting.Available)
    End Sub

    <Fact>
    Public Sub EditItemSavesToGroupAndMemberShapes()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:17"))
        Dim strType As String = Nothing
        Dim strMenu As String = Nothing
        AppHarness.OnDialog(Of frmGroupShapeItem)(
            Sub(f)
                strType = f.uctItemType.ddlValue.Text
                strMenu = String.Join(",", f.uctItemDataList.cmsDataList.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                f.uctItemName.txtValue.Text = "頻度2"
                f.uctItemAttribute.optHide.Checked = True
                f.uctInputLength.txtValue.Text = "4"
                ' Putting the first list row into edit mode before deleting it checks that delete
                ' works while a cell is being edited.
                f.uctItemDataList.dgvItemList.CurrentCell = f.uctItemDataList.dgvItemList.Rows(0).Cells("Value")
                f.uctItemDataList.dgvItemList.BeginEdit(True)
                f.uctItemDataList.tsmDataListDel.PerformClick()
                f.cmdOk.PerformClick()
            End Sub)
        frm.tsmEditExtItem.PerformClick()

        Assert.Equal("拡張ラジオボタン", strType)
        Assert.Equal("追加,削除,上へ,下へ,一括入力", strMenu)
        ' The group row and the Item row of each member shape, 1001 and 1002, take the new name.
        ' The list loses its first value, leaving 毎週,毎月, and shape 1002 keeps two list rows.
        Assert.Equal("頻度2,Hide,4", AppHarness.Value("SELECT DispName || ',' || Attribute || ',' || Length FROM GroupItem WHERE ShapeId = 2 AND Id = 17"))
        Assert.Equal("頻度2,頻度2", AppHarness.Value("SELECT group_concat(DispName) FROM Item WHERE Id = 17 AND ShapeId IN (1001, 1002)"))
        Assert.Equal("毎週,毎月", AppHarness.Value("SELECT group_concat(Value) FROM (SELECT Value FROM GroupItemList WHERE ShapeId = 2 AND ItemId = 17 ORDER BY Id)"))
        Assert.Equal("2", AppHarness.Value("SELECT count(*) FROM ItemList WHERE ShapeId = 1002 AND ItemId = 17"))
        ' the item is a cross-matrix axis: the deleted list value is warned about
        Assert.Contains(AppHarness.Messages, Function(m) m.Contains("[リスク評価]の軸項目"))
        Assert.Equal("頻度2", Node(frm, "2:17").Text)
    End Sub

    <Fact>
    Public Sub AddExtItemUnderClass()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:21"))
        AppHarness.OnDialog(Of frmGroupShapeItem)(
            Sub(f)
                f.uctItemName.txtValue.Text = "新項目"
                f.uctItemType.ddlValue.SelectedValue = clsTableItem.ItemType.TYPE_EXT_SINGLE_TEXT
                f.uctInputLength.txtValue.Text = "10"
                f.cmdOk.PerformClick()
            End Sub)
        frm.tsmAddExtItem.PerformClick()

        Dim dr As DataRow = AppHarness.Query("SELECT * FROM GroupItem WHERE DispName = '新項目'").Rows(0)
        ' ShapeId 2, parent 21, Type 11 (the value behind TYPE_EXT_SINGLE_TEXT), both flags 1 and
        ' DisplayOrder 4, after the class's three existing children.
        Assert.Equal("2,21,11,1,1,4", String.Join(",", {dr("ShapeId"), dr("ParentItemId"), dr("Type"), dr("UserDefineFlag"), dr("AdminKitFlag"), dr("DisplayOrder")}))
        ' Each member shape gets its own Item row whose ParentItemShapeId is that shape, 1001 and
        ' then 1002.
        Assert.Equal("1001,1002", AppHarness.Value("SELECT group_concat(ParentItemShapeId) FROM (SELECT ParentItemShapeId FROM Item WHERE Id = " & dr("Id").ToString & " ORDER BY ShapeId)"))
        Assert.Equal("リスク評価,評価点,重要度判定,新項目", ChildTexts(Node(frm, "2:21")))
    End Sub

    <Fact>
    Public Sub AddAndEditTabClassAndProcessInfoItem()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f)
                                                           f.uctItemName.txtValue.Text = "追加タブ"
                                                           f.cmdOk.PerformClick()
                                                       End Sub)
        frm.tsmAddTab.PerformClick()
        Dim drTab As DataRow = AppHarness.Query("SELECT * FROM GroupItem WHERE DispName = '追加タブ'").Rows(0)
        ' A tab added to a group has Type 9 and parent 0/0. DisplayOrder 3 follows 基本 and 拡張項目.
        Assert.Equal("9,0,0,3", String.Join(",", {drTab("Type"), drTab("ParentItemShapeId"), drTab("ParentItemId"), drTab("DisplayOrder")}))
        ' The internal Name is generated with the prefix "ExtItem", whatever display name was
        ' typed.
        Assert.StartsWith("ExtItem", drTab("Name").ToString)
        Assert.Equal("基本,拡張項目,追加タブ", ChildTexts(Node(frm, "業務")))

        ' the new tab takes classes
        Dim strTabKey As String = "2:" & drTab("Id").ToString
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, strTabKey))
        Assert.True(frm.tsmAddExtClass.Enabled)
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f)
                                                           f.uctItemName.txtValue.Text = "分類3"
                                                           f.cmdOk.PerformClick()
                                                       End Sub)
        frm.tsmAddExtClass.PerformClick()
        ' A class has Type 18, and its ParentItemId is the new tab's Id.
        Assert.Equal("18," & drTab("Id").ToString, AppHarness.Value("SELECT Type || ',' || ParentItemId FROM GroupItem WHERE DispName = '分類3'"))
        Assert.Equal("分類3", ChildTexts(Node(frm, strTabKey)))

        ' a process-info item comes with its id and name items
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:10"))
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f)
                                                           f.uctItemName.txtValue.Text = "工程2"
                                                           f.cmdOk.PerformClick()
                                                       End Sub)
        frm.tsmAddProcessItem.PerformClick()
        ' A process-info item has Type 15 and gets two child items, 工程ID and 工程名. Six Item rows
        ' follow: three items for each of the two member shapes.
        Dim strId As String = AppHarness.Value("SELECT Id FROM GroupItem WHERE DispName = '工程2' AND Type = 15")
        Assert.Equal("工程ID,工程名", ChildTexts(Node(frm, "2:" & strId)))
        Assert.Equal("6", AppHarness.Value("SELECT count(*) FROM Item WHERE ShapeId IN (1001, 1002) AND (Id = " & strId & " OR ParentItemId = " & strId & ")"))

        ' edit: name and hide, copied to the member shapes
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:14"))
        Dim strGroup As String = Nothing
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f)
                                                           strGroup = f.uctShapeGroupName.txtValue.Text
                                                           f.uctItemName.txtValue.Text = "拡張"
                                                           f.uctItemAttribute.optHide.Checked = True
                                                           f.cmdOk.PerformClick()
                                                       End Sub)
        frm.tsmEditTab.PerformClick()
        Assert.Equal("業務", strGroup)
        ' Editing changes DispName and Attribute only. The generated Name ExtItem1 is kept.
        Assert.Equal("拡張,Hide,ExtItem1", AppHarness.Value("SELECT DispName || ',' || Attribute || ',' || Name FROM GroupItem WHERE ShapeId = 2 AND Id = 14"))
        Assert.Equal("拡張,拡張", AppHarness.Value("SELECT group_concat(DispName) FROM Item WHERE Id = 14 AND ShapeId IN (1001, 1002)"))
        Assert.Equal("拡張", Node(frm, "2:14").Text)

        ' a system tab's use can't be changed
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:6"))
        ' It starts at True, so the assertion fails if the handler never ran as well as when the
        ' attribute control was enabled.
        Dim blAttributeOpen As Boolean = True
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f) blAttributeOpen = f.uctItemAttribute.Enabled)
        frm.tsmEditTab.PerformClick()
        Assert.False(blAttributeOpen)
    End Sub

    <Fact>
    Public Sub EmptyNameIsRefusedAndCancelLeavesNoFlag()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:15"))
        Dim blStillOpen As Boolean
        ' A blank name is refused and the dialog stays open. Cancel then closes it without saving.
        AppHarness.OnDialog(Of frmGroupTabAndExtClass)(Sub(f)
                                                           f.uctItemName.txtValue.Text = " "
                                                           f.cmdOk.PerformClick()
                                                           blStillOpen = f.Visible
                                                           f.cmdCancel.PerformClick()
                                                       End Sub)
        ' The flag is set to True beforehand, so the False that follows proves Cancel cleared it.
        frm.RefreshTreeNodeFlag = True
        frm.tsmEditExtClass.PerformClick()
        Assert.True(blStillOpen)
        Assert.Equal("項目名が未入力です", AppHarness.Messages.Single())
        Assert.False(frm.RefreshTreeNodeFlag)
        Assert.Equal("分類1", AppHarness.Value("SELECT DispName FROM GroupItem WHERE ShapeId = 2 AND Id = 15"))
    End Sub

    <Fact>
    Public Sub AddingStopsAtEachCountLimit()
        Dim frm As frmGroupShapeList = ShowList()
        ' Each limit is set no higher than the count already present for that kind, so every add
        ' below must be refused before anything is written.
        gSe("ExtTabPageMaxCount") = 1
        gSe("ExtClassMaxCount") = 2
        gSe("ExtItemMaxCount") = 6
        gSe("ProcessInfoMaxCount") = 1
        Dim strCount As String = AppHarness.Value("SELECT count(*) FROM GroupItem")
        For Each objCase As Object() In {New Object() {"業務", frm.tsmAddTab, "タブページ"}, New Object() {"2:14", frm.tsmAddExtClass, "分類"},
                                         New Object() {"2:15", frm.tsmAddExtItem, "項目"}, New Object() {"2:10", frm.tsmAddProcessItem, "項目"}}
            AppHarness.RightClick(frm.trvGroupItem, Node(frm, objCase(0)))
            CType(objCase(1), ToolStripMenuItem).PerformClick()
            ' The message differs only in the kind word from the case: タブページ, 分類 or 項目.
            Assert.Equal("登録可能な" & objCase(2) & "の最大数を超えるため、登録できません。", AppHarness.Messages.Last())
        Next
        ' Exactly four messages, one refusal per add, and GroupItem gains no rows.
        Assert.Equal(4, AppHarness.Messages.Count)
        Assert.Equal(strCount, AppHarness.Value("SELECT count(*) FROM GroupItem"))
    End Sub

    <Fact>
    Public Sub ChangeDisplayOrderOfClassItems()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:15"))
        AppHarness.OnDialog(Of frmChangeDisplayOrder)(Sub(f)
                                                          ' The six children start as 担当,頻度,影響度,確認事項,備考,数量.
                                                          ' Moving 頻度 up once puts it first, so the second Up
                                                          ' leaves it there. 数量 at index 5 is already last, so
                                                          ' Down leaves it too.
                                                          f.lstItem.SelectedIndex = 1
                                                          f.cmdUp.PerformClick()
                                                          f.cmdUp.PerformClick()
                                                          f.lstItem.SelectedIndex = 5
                                                          f.cmdDown.PerformClick()
                                                          f.cmdOk.PerformClick()
                                                      End Sub)
        frm.tsmChangeOrderExtItem.PerformClick()

        Assert.Equal("頻度,担当,影響度,確認事項,備考,数量", ChildTexts(Node(frm, "2:15")))
        ' Shape 1002 follows the new order: its first three children by DisplayOrder are 17, 16,
        ' 18.
        Assert.Equal("17,16,18", AppHarness.Value("SELECT group_concat(Id) FROM (SELECT Id FROM Item WHERE ShapeId = 1002 AND ParentItemId = 15 ORDER BY DisplayOrder LIMIT 3)"))
        ' In the group, item 17 now has DisplayOrder 1 and item 16 has 2. Sorting by Id descending
        ' lists 17 first.
        Assert.Equal("1,2", AppHarness.Value("SELECT group_concat(DisplayOrder) FROM (SELECT DisplayOrder FROM GroupItem WHERE ShapeId = 2 AND Id IN (17, 16) ORDER BY Id DESC)"))
    End Sub

    <Fact>
    Public Sub DeleteItemAndProcessInfoSubtree()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.ApplyFixtures()
        ' 備考 is only in a report column flagged as deleted: that column goes and List1 is renumbered
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:20"))
        frm.tsmDeleteExtItem.PerformClick()
        Assert.Equal("0", AppHarness.Value("SELECT count(*) FROM Item WHERE Id = 20"))
        ' After the deleted column is removed, the remaining ColNo values of List1 run from 1 to 4
        ' without a gap.
        Assert.Equal("1,2,3,4", AppHarness.Value("SELECT group_concat(ColNo) FROM (SELECT ColNo FROM ListConfigItem WHERE DrawTypeID = 1 ORDER BY ColNo)"))
        Assert.DoesNotContain("備考", ChildTexts(Node(frm, "2:15")))

        ' Deleting process-info item 11 also removes items 12 and 13 from both GroupItem and the
        ' member shapes' Item rows, which leaves node 2:10 with no children.
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:11"))
        frm.tsmDelProcessInfoItem.PerformClick()
        Assert.Equal("0", AppHarness.Value("SELECT count(*) FROM GroupItem WHERE Id IN (11, 12, 13)"))
        Assert.Equal("0", AppHarness.Value("SELECT count(*) FROM Item WHERE Id IN (11, 12, 13)"))
        Assert.Equal(0, Node(frm, "2:10").Nodes.Count)
        ' Two messages in all, one for each of the two deletes.
        Assert.Equal(2, AppHarness.Messages.Count)
    End Sub

    <Fact>
    Public Sub DeleteIsRefusedWithChildrenReportOrCrossMatrixAndOnCancel()
        Dim frm As frmGroupShapeList = ShowList()
        ' A class with children is refused first. The item at 2:16 is refused because a report
        ' uses it.
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:15"))
        frm.tsmDelExtClass.PerformClick()
        Assert.Equal("子項目が存在する為、削除できません。", AppHarness.Messages.Last())
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:16"))
        frm.tsmDeleteExtItem.PerformClick()
        Assert.Equal("帳票に使用されている為、削除できません。", AppHarness.Messages.Last())
        ' Removing the report columns that use this item lets its delete reach the cross-matrix
        ' check, which refuses it next.
        AppHarness.Query("DELETE FROM ListConfigItem WHERE CustomDataName = 'bp_UserDefine200101000002'")
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:17"))
        frm.tsmDeleteExtItem.PerformClick()
        Assert.Equal("[リスク評価]の軸項目に使用されている為、削除できません。", AppHarness.Messages.Last())
        ' False answers the confirmation for item 24, so it stays. Four messages in all, and every
        ' one of the four items still exists.
        AppHarness.Answers.Enqueue(False)
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:24"))
        frm.tsmDeleteExtItem.PerformClick()
        Assert.Equal(4, AppHarness.Messages.Count)
        Assert.Equal("4", AppHarness.Value("SELECT count(*) FROM GroupItem WHERE Id IN (15, 16, 17, 24)"))
    End Sub

    <Fact>
    Public Sub MoveExtItemToAnotherClass()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "2:24"))
        Dim intCount As Integer
        AppHarness.OnDialog(Of frmSelectExtClass)(Sub(f)
                                                      ' nothing chosen yet: refused
                                                      f.cmdOk.PerformClick()
                                                      intCount = f.uctExtClass.ddlValue.Items.Count
                                                      f.uctExtClass.ddlValue.SelectedIndex = 0
                                                      f.cmdOk.PerformClick()
                                                  End Sub)
        frm.tsmMoveExtItem.PerformClick()

        Assert.Equal(1, intCount)
        Assert.Equal("移動先の分類が選択されていません", AppHarness.Messages(0))
        ' The item moves under class 21 with DisplayOrder 4, after its three children, and both
        ' member shapes point at 21 too.
        Assert.Equal("21,4", AppHarness.Value("SELECT ParentItemId || ',' || DisplayOrder FROM GroupItem WHERE ShapeId = 2 AND Id = 24"))
        Assert.Equal("1001:21,1002:21", AppHarness.Value("SELECT group_concat(ParentItemShapeId || ':' || ParentItemId) FROM (SELECT * FROM Item WHERE Id = 24 ORDER BY ShapeId)"))
        Assert.Equal("リスク評価,評価点,重要度判定,数量", ChildTexts(Node(frm, "2:21")))
        Assert.DoesNotContain("数量", ChildTexts(Node(frm, "2:15")))
    End Sub

    <Fact>
    Public Sub MemoSettingOfGroup()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        Dim strShown As String = Nothing
        AppHarness.OnDialog(Of frmShapeMemo)(Sub(f)
                                                 ' Only 担当 starts checked. The handler checks the
                                                 ' first entry and unchecks 担当.
                                                 strShown = String.Join(",", f.clstItem.CheckedItems.Cast(Of String))
                                                 f.clstItem.SetItemChecked(0, True)
                                                 f.clstItem.SetItemChecked(f.clstItem.Items.IndexOf("担当"), False)
                                                 f.cmdOk.PerformClick()
                                             End Sub)
        frm.tsmMemoSetting.PerformClick()

        Assert.Equal("担当", strShown)
        ' Item 16 is 担当, so its member copy in shape 1002 is cleared.
        Assert.Equal("0", AppHarness.Value("SELECT MemoCheck FROM Item WHERE ShapeId = 1002 AND Id = 16"))
        ' The subquery picks the group item that is now checked. Its copies in both member shapes
        ' are checked too.
        Assert.Equal("1,1", AppHarness.Value("SELECT group_concat(MemoCheck) FROM Item WHERE ShapeId IN (1001, 1002) AND Id = (SELECT Id FROM GroupItem WHERE ShapeId = 2 AND MemoCheck = 1)"))
    End Sub

    <Fact>
    Public Sub DetailDisplaySettingOfGroup()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        AppHarness.OnDialog(Of frmSettingDetailDisp)(Sub(f)
                                                         ' Turning detail display on with no item chosen is
                                                         ' refused. Choosing bp_Content then saves.
                                                         f.chkDetailDisp.Checked = True
                                                         f.cmdOk.PerformClick()
                                                         f.uctDetailItem.ddlValue.SelectedValue = "bp_Content"
                                                         f.cmdOk.PerformClick()
                                                     End Sub)
        frm.tsmDetailDispSetting.PerformClick()
        Assert.Equal("表示する項目が選択されていません", AppHarness.Messages(0))
        ' One DETAILDISP row per member shape, keyed by shape ID in SubCode.
        Assert.Equal("1001=bp_Content,1002=bp_Content", AppHarness.Value("SELECT group_concat(SubCode || '=' || Value) FROM (SELECT * FROM VariousSetting WHERE Code = 'DETAILDISP' ORDER BY SubCode)"))

        ' reopened it shows the setting; switched off the rows go
        Dim strShown As String = Nothing
        AppHarness.OnDialog(Of frmSettingDetailDisp)(Sub(f)
                                                         ' On reopening, the dialog shows the saved choice by
                                                         ' its display name 内容. Turning it off deletes every
                                                         ' DETAILDISP row.
                                                         strShown = f.chkDetailDisp.Checked & "," & f.uctDetailItem.ddlValue.Text
                                                         f.chkDetailDisp.Checked = False
                                                         f.cmdOk.PerformClick()
                                                     End Sub)
        frm.tsmDetailDispSetting.PerformClick()
        Assert.Equal("True,内容", strShown)
        Assert.Equal("0", AppHarness.Value("SELECT count(*) FROM VariousSetting WHERE Code = 'DETAILDISP'"))
    End Sub

    <Fact>
    Public Sub ShapeNumberDisplaySettingOfGroup()
        Dim frm As frmGroupShapeList = ShowList()
        AppHarness.ApplyFixtures()
        AppHarness.RightClick(frm.trvGroupItem, Node(frm, "業務"))
        AppHarness.OnDialog(Of frmSettingShapeNoDisp)(Sub(f)
                                                          ' A length of 7 falls outside the 2 to 6 range in
                                                          ' the refusal message. A length of 5 is accepted and
                                                          ' saved to each member shape's SHAPENODISP row.
                                                          f.uctZeroPaddingLength.txtValue.Text = "7"
                                                          f.cmdOk.PerformClick()
                                                          f.uctZeroPaddingLength.txtValue.Text = "5"
                                                          f.cmdOk.PerformClick()
                                                      End Sub)
        frm.tsmShapeNoDispSetting.PerformClick()
        Assert.Equal("桁数は2～6の範囲で入力して下さい", AppHarness.Messages(0))
        Assert.Equal("5,5", AppHarness.Value("SELECT group_concat(Value) FROM VariousSetting WHERE Code = 'SHAPENODISP'"))
    End Sub
End Class
