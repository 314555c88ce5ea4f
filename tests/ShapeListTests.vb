''' <summary>Issue "Items by shape (HACCP)": frmShapeList, frmShapeItem, frmShapeTabAndExtClass.</summary>
Public Class ShapeListTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    ''' <summary>
    ''' Shows the list and expands every node, so tests that index child nodes or select a node
    ''' start from a fully opened tree.
    ''' </summary>
    Private Function openList() As frmShapeList
        Dim frm As New frmShapeList
        frm.Show()
        frm.trvShapeItem.ExpandAll()
        Return frm
    End Function

    ''' <summary>The node of a shape's item (Tag ShapeId/Id).</summary>
    Private Function findNode(p_frm As frmShapeList, p_intShapeId As Integer, p_intId As Integer) As TreeNode
        ' Every node's Tag must be a DataRow, because the cast runs before any column check. Only
        ' rows whose table has a Type column are matched, and then only by ShapeId and Id. First
        ' throws when no node matches, so a wrong pair of ids fails the test at once.
        Return p_frm.trvShapeItem.GetAllNodes().Cast(Of TreeNode).First(
            Function(n) CType(n.Tag, DataRow).Table.Columns.Contains("Type") AndAlso CInt(CType(n.Tag, DataRow)("ShapeId")) = p_intShapeId AndAlso CInt(CType(n.Tag, DataRow)("Id")) = p_intId)
    End Function

    <Fact>
    Public Sub MainMenuOpensShapesOfEachGroupWithTheirItemsInOrder()
        AppHarness.StartFresh("HACCP")
        Dim frmMenu As New frmMainMenu
        frmMenu.Show()
        Dim lstSeen As New List(Of String)
        AppHarness.OnDialog(Of frmShapeList)(
            Sub(f)
                f.trvShapeItem.ExpandAll()
                ' a group with one shape is shown too
                Dim objShape As TreeNode = f.trvShapeItem.Nodes(1).Nodes(0)
                lstSeen.Add(f.Text & "|" & String.Join(",", f.trvShapeItem.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & "|" &
                            f.trvShapeItem.Nodes(0).Nodes(0).Text & "|" & String.Join(",", f.trvShapeItem.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
                lstSeen.Add(String.Join(",", objShape.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
                lstSeen.Add(String.Join(",", objShape.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
                lstSeen.Add(String.Join(",", objShape.Nodes(1).Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
                ' the menu fits the node: none on a shape, tab/class editor on tabs and classes, item editor on items
                lstSeen.Add(String.Join(",", {AppHarness.RightClick(f.trvShapeItem, objShape), AppHarness.RightClick(f.trvShapeItem, objShape.Nodes(1)), AppHarness.RightClick(f.trvShapeItem, objShape.Nodes(1).Nodes(0)), AppHarness.RightClick(f.trvShapeItem, objShape.Nodes(0).Nodes(0))}.Select(Function(m) If(m Is Nothing, "-", m.Name & ":" & m.Items(0).Text))))
                f.cmdClose.PerformClick()
            End Sub)
        frmMenu.cmdShapeList.PerformClick()
        Assert.Equal({"図形別項目一覧|図,業務|図|作業,判断", "基本,拡張項目", "図形番号,辞書番号,辞書グループID,内容,区分,工程情報",
                      "リスク評価,評価点,重要度判定", "-,cmsTabAndExtClass:編集,cmsTabAndExtClass:編集,cmsItem:編集"}, lstSeen)
        Assert.True(frmMenu.Visible)
    End Sub

    <Fact>
    Public Sub ShapeItemIsEditedForThatShapeOnly()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmShapeList = openList()
        Dim objNode As TreeNode = findNode(frm, 1001, 16)
        frm.trvShapeItem.SelectedNode = objNode
        AppHarness.OnDialog(Of frmShapeItem)(
            Sub(d)
                d.uctItemName.txtValue.Text = "担当者名"
                d.chkUnUse.Checked = True
                d.uctInputLength.txtValue.Text = "30"
                d.cmdOk.PerformClick()
            End Sub)
        frm.tsmEdit.PerformClick()
        Assert.Equal("担当者名", objNode.Text)
        Assert.Equal("担当者名,Hide,30", AppHarness.Rows("SELECT DispName, Attribute, Length FROM Item WHERE ShapeId = 1001 AND Id = 16"))
        Assert.Equal("担当,Enable,20", AppHarness.Rows("SELECT DispName, Attribute, Length FROM Item WHERE ShapeId = 1002 AND Id = 16"))
        Assert.Equal("担当,Enable,20", AppHarness.Rows("SELECT DispName, Attribute, Length FROM GroupItem WHERE ShapeId = 2 AND Id = 16"))
    End Sub

    <Fact>
    Public Sub ShapeTabOrClassIsRenamedAndHiddenForThatShape()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmShapeList = openList()
        ' Id 15 is a tab/class node, so it is edited through tsmEditTabAndExtClass rather than
        ' tsmEdit.
        Dim objNode As TreeNode = findNode(frm, 1002, 15)
        frm.trvShapeItem.SelectedNode = objNode
        Dim strShown As String = Nothing
        AppHarness.OnDialog(Of frmShapeTabAndExtClass)(
            Sub(d)
                strShown = String.Join(",", d.Text, d.uctShapeGroupName.txtValue.Text, d.uctShapeName.txtValue.Text, d.uctItemName.txtValue.Text, d.chkUnUse.Checked)
                d.uctItemName.txtValue.Text = "分類A"
                d.chkUnUse.Checked = True
                d.cmdOk.PerformClick()
            End Sub)
        frm.tsmEditTabAndExtClass.PerformClick()
        ' The dialog captured its caption, group name, shape name, current item name and an
        ' unchecked use box before it was edited.
        Assert.Equal("項目定義(図形 タブ・分類),業務,Decision,分類1,False", strShown)
        Assert.Equal("分類A", objNode.Text)
        ' ORDER BY ShapeId DESC lists shape 1002 first. Only that shape's row takes the new name
        ' and Hide, while shape 1001 keeps its name and Enable.
        Assert.Equal("分類A,Hide;分類1,Enable", AppHarness.Rows("SELECT DispName, Attribute FROM Item WHERE Id = 15 ORDER BY ShapeId DESC"))
        Assert.Equal("分類1", AppHarness.Rows("SELECT DispName FROM GroupItem WHERE ShapeId = 2 AND Id = 15"))
    End Sub

    <Fact>
    Public Sub ShapeCrossMatrixValuesAreEditedAndSaved()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmShapeList = openList()
        frm.trvShapeItem.SelectedNode = findNode(frm, 1002, 22)
        Dim strShown As String = Nothing
        AppHarness.OnDialog(Of frmCrossMatrixInput)(
            Sub(m)
                strShown = String.Join(",", m.uctXItem.ddlValue.Text, m.uctYItem.ddlValue.Text, m.uctXItem.Enabled, m.uctYItem.Enabled, m.dgvCrossMatrix.Rows(1).Cells(2).Value)
                m.dgvCrossMatrix.Rows(1).Cells(2).Value = "X"
                m.cmdOk.PerformClick()
            End Sub)
        AppHarness.OnDialog(Of frmShapeItem)(
            Sub(d)
                d.cmdCrossMatrix.PerformClick()
                d.cmdOk.PerformClick()
            End Sub)
        frm.tsmEdit.PerformClick()
        Assert.Equal("頻度,影響度,False,False,C", strShown)
        ' Six values in rowid order: the fifth changes from C to X for shape 1002. Shape 1001
        ' keeps its own six values.
        Assert.Equal("A,B,C,B,X,C", AppHarness.Rows("SELECT group_concat(Value) FROM (SELECT Value FROM ItemCrossMatrix WHERE ShapeId = 1002 AND ItemId = 22 ORDER BY rowid)"))
        Assert.Equal("A,B,B,C,C,C", AppHarness.Rows("SELECT group_concat(Value) FROM (SELECT Value FROM ItemCrossMatrix WHERE ShapeId = 1001 AND ItemId = 22 ORDER BY rowid)"))
        ' Every "1002," in the joined row becomes "2,", so the leading ShapeId compares as 2
        ' against the expected string.
        Assert.Equal("2,22,17,18,毎週,小,X", AppHarness.Rows("SELECT * FROM ItemCrossMatrix WHERE ShapeId = 1002 AND Value = 'X'").Replace("1002,", "2,"))
    End Sub

    <Fact>
    Public Sub EmptyNameIsRefusedAndSystemItemUseIsLocked()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmShapeList = openList()
        Dim lstSeen As New List(Of String)
        frm.trvShapeItem.SelectedNode = findNode(frm, 1001, 7)
        AppHarness.OnDialog(Of frmShapeItem)(
            Sub(d)
                lstSeen.Add("item:" & d.chkUnUse.Enabled & "," & d.uctInputLength.Enabled)
                ' A single space is refused like an empty name. The dialog stays visible and the
                ' last harness message is the empty-name error. Cancel then closes it so that
                ' tsmEdit returns.
                d.uctItemName.txtValue.Text = " "
                d.cmdOk.PerformClick()
                lstSeen.Add(d.Visible & ":" & AppHarness.Messages.Last)
                d.cmdCancel.PerformClick()
            End Sub)
        frm.tsmEdit.PerformClick()
        frm.trvShapeItem.SelectedNode = findNode(frm, 1001, 6)
        AppHarness.OnDialog(Of frmShapeTabAndExtClass)(
            Sub(d)
                lstSeen.Add("tab:" & d.chkUnUse.Enabled)
                d.uctItemName.txtValue.Text = ""
                d.cmdOk.PerformClick()
                lstSeen.Add(d.Visible & ":" & AppHarness.Messages.Last)
                d.cmdCancel.PerformClick()
            End Sub)
        frm.tsmEditTabAndExtClass.PerformClick()
        Assert.Equal({"item:False,False", "True:項目名が未入力です", "tab:False", "True:項目名が未入力です"}, lstSeen)
        ' Both names are unchanged after the refused saves. ORDER BY Id DESC lists item 7 before
        ' tab 6.
        Assert.Equal("図形番号;基本", AppHarness.Rows("SELECT DispName FROM Item WHERE ShapeId = 1001 AND Id IN (7, 6) ORDER BY Id DESC"))
    End Sub
End Class
