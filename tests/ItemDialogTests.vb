''' <summary>Issue "Item sub-dialogs": decision tree order, auto-compute formula, cross matrix.</summary>
Public Class ItemDialogTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    ''' <summary>Opens a group item of group 2 the way frmGroupShapeList does.</summary>
    Private Function openItem(p_intId As Integer) As frmGroupShapeItem
        ' Row 0 is read without a check, so an item id that group 2 lacks fails here with an index
        ' error, not an assertion.
        Dim drItem As DataRow = clsSQLExec.Query.getGroupItem(New Hashtable From {{"ShapeId", 2}, {"Id", p_intId}, {"AdminKitFlag", 1}}).Rows(0)
        ' Edit mode with the fetched row as ItemData, and a list form as Owner, as when the item
        ' is opened from that list.
        Dim frm As New frmGroupShapeItem With {.Mode = ProDMCommon.clsCommon.emMode.Edit, .ItemData = drItem, .Owner = New frmGroupShapeList}
        frm.Show()
        Return frm
    End Function

    Private Function nodeNames(p_frm As frmDecisionTreeOrder) As String
        ' Names come in GetAllNodes order; the expected strings show parents before children and a
        ' yes branch (-1) before its no sibling (-2), e.g. "1 1-1 1-1-2 1-2".
        Return String.Join(" ", p_frm.trvOrder.GetAllNodes().Cast(Of TreeNode).Select(Function(n) n.Name))
    End Function

    <Fact>
    Public Sub DecisionTreeIsSavedToGroupAndMembersAndReopens()
        AppHarness.StartFresh("HACCP")
        AppHarness.ApplyFixtures()
        Dim frm As frmGroupShapeItem = openItem(25)
        Assert.True(frm.cmdDecTree.Visible)
        Dim strBefore As String = Nothing
        ' The handler is registered before the click that opens the modal dialog and runs while it
        ' is shown; values are only captured inside it and asserted once the click returns.
        AppHarness.OnDialog(Of frmDecisionTreeOrder)(
            Sub(d)
                strBefore = nodeNames(d)
                d.trvOrder.SelectedNode = d.trvOrder.Nodes(0)
                ' With the root selected, its no branch is added as 1-2; the saved row for 1-2
                ' shows that the question and both values set next belong to that new node.
                d.cmdAddNo.PerformClick()
                d.uctQuestion.ddlValue.SelectedValue = 3L
                d.uctYesValue.txtValue.Text = "委託先管理"
                d.uctNoValue.txtValue.Text = "対象外"
                d.cmdOk.PerformClick()
            End Sub)
        frm.cmdDecTree.PerformClick()
        ' The fixture tree holds only the root and its yes branch.
        Assert.Equal("1 1-1", strBefore)
        frm.cmdOk.PerformClick()

        ' Rows are joined with ";" and fields with ","; the root's empty yes and no values show as
        ' two empty fields.
        Dim strExpected As String = "1,1,,;1-1,2,重点管理,一般管理;1-2,3,委託先管理,対象外"
        Assert.Equal(strExpected, AppHarness.Rows("SELECT QuestionOrderId, QuestionId, YesValue, NoValue FROM GroupQuestionOrder WHERE ShapeId = 2 AND ItemId = 25 ORDER BY QuestionOrderId"))
        ' The same rows are also expected in QuestionOrder for shapes 1001 and 1002, not only in
        ' the group table.
        For Each intShape As Integer In {1001, 1002}
            Assert.Equal(strExpected, AppHarness.Rows("SELECT QuestionOrderId, QuestionId, YesValue, NoValue FROM QuestionOrder WHERE ShapeId = " & intShape & " AND ItemId = 25 ORDER BY QuestionOrderId"))
        Next

        Dim strReopened As String = Nothing
        AppHarness.OnDialog(Of frmDecisionTreeOrder)(
            Sub(d)
                strReopened = nodeNames(d)
                d.cmdCancel.PerformClick()
            End Sub)
        ' A new item form reads the tree back from the database; Cancel leaves the saved rows as
        ' they are.
        openItem(25).cmdDecTree.PerformClick()
        Assert.Equal("1 1-1 1-2", strReopened)
    End Sub

    <Fact>
    Public Sub DecisionTreeNumbersYesNoPathsAndEmptyTreeIsRefused()
        AppHarness.StartFresh("HACCP")
        AppHarness.ApplyFixtures()
        Dim frm As frmGroupShapeItem = openItem(25)
        Dim strPaths As String = Nothing
        Dim blYesValueOpen As Boolean
        AppHarness.OnDialog(Of frmDecisionTreeOrder)(
            Sub(d)
                ' deleting the first question removes the whole tree
                d.trvOrder.SelectedNode = d.trvOrder.Nodes(0)
                d.cmdDelQuestion.PerformClick()
                Assert.Equal(0, d.trvOrder.Nodes.Count)
                ' On an empty tree, AddRoot creates node "1".
                d.cmdAddRoot.PerformClick()
                d.uctYesValue.txtValue.Text = "結果"
                ' The yes value typed just before does not survive: node 1 ends with an empty
                ' YesValue in the traced rows. The new 1-1 is selected afterwards, so the
                ' following AddNo creates 1-1-2.
                d.cmdAddYes.PerformClick()
                d.cmdAddNo.PerformClick()
                d.trvOrder.SelectedNode = d.trvOrder.Nodes(0)
                ' Node 1 now has a yes branch, and its yes value box is expected to be disabled.
                blYesValueOpen = d.uctYesValue.Enabled
                d.cmdAddNo.PerformClick()
                strPaths = nodeNames(d) & "|" & rowsOf(d)
                ' deleting 1-1 takes 1-1-2 with it and leaves only 1 and 1-2
                d.trvOrder.SelectedNode = d.trvOrder.Nodes(0).Nodes(0)
                d.cmdDelQuestion.PerformClick()
                strPaths &= "|" & nodeNames(d)
                d.trvOrder.SelectedNode = d.trvOrder.Nodes(0)
                d.cmdDelQuestion.PerformClick()
                d.cmdOk.PerformClick()
            End Sub)
        frm.cmdDecTree.PerformClick()
        ' Traced: 1, then 1-1 (its yes), 1-1-2 (no of 1-1), 1-2 (no of 1), all with empty
        ' YesValue; after 1-1 is deleted, "1 1-2" remain.
        Assert.Equal("1 1-1 1-1-2 1-2|1,;1-1,;1-1-2,;1-2,|1 1-2", strPaths)
        Assert.False(blYesValueOpen)
        ' Deleting the root emptied the tree, and OK handed that empty order back to the item
        ' form.
        Assert.Equal(0, frm.EditOrderData.Rows.Count)

        frm.cmdOk.PerformClick()
        ' Saving the item with an empty tree is refused with a missing-input message; the form
        ' stays open and the two fixture rows stay in GroupQuestionOrder.
        Assert.EndsWith("が未入力です", AppHarness.Messages.Last)
        Assert.True(frm.Visible)
        Assert.Equal("2", AppHarness.Rows("SELECT COUNT(*) FROM GroupQuestionOrder WHERE ShapeId = 2 AND ItemId = 25"))
    End Sub

    Private Function rowsOf(p_frm As frmDecisionTreeOrder) As String
        ' Each node's Tag holds its DataRow; this prints "name,YesValue" per node.
        Return String.Join(";", p_frm.trvOrder.GetAllNodes().Cast(Of TreeNode).Select(Function(n) n.Name & "," & CType(n.Tag, DataRow)("YesValue")))
    End Function

    <Fact>
    Public Sub AutoComputeFormulaIsSavedAndIncomputableOneRefused()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmGroupShapeItem = openItem(23)
        Dim strItems As String = Nothing
        Dim strMessages As String = Nothing
        AppHarness.OnDialog(Of frmAutoComputeFormula)(
            Sub(d)
                ' The offered items and the starting formula, as "items|formula".
                strItems = String.Join(",", d.lstItem.Items.Cast(Of String)) & "|" & d.txtFormula.Text
                ' the box has not had the focus yet: the item goes in at the start, what is typed next follows it
                d.txtFormula.Text = "+1"
                d.lstItem.SelectedIndex = 0
                d.cmdInsertFormulaItem.PerformClick()
                ' Worked through: "+1" becomes "[数量]+1" after the insert, and the caret sits after
                ' "[数量]", so "*3" gives "[数量]*3+1".
                d.txtFormula.SelectedText = "*3"
                Dim strTyped As String = d.txtFormula.Text
                ' A trailing operator, an item not in the list and an unclosed bracket; OK must
                ' refuse each one.
                For Each strBad As String In {"[数量]*", "[不明]*2", "[数量"}
                    d.txtFormula.Text = strBad
                    d.cmdOk.PerformClick()
                Next
                strMessages = String.Join("|", AppHarness.Messages)
                d.txtFormula.Text = strTyped
                d.cmdOk.PerformClick()
            End Sub)
        frm.cmdAutoCompute.PerformClick()
        Assert.Equal("数量|[数量]*2", strItems)
        ' Exactly one "計算できません" message per bad formula.
        Assert.Equal(3, strMessages.Split("|"c).Count(Function(m) m.Contains("計算できません")))
        Assert.Equal("[数量]*3+1", frm.EditAutoFormula)

        frm.cmdOk.PerformClick()
        ' UNION ALL keeps duplicates: one GroupItem row and two Item rows with id 23 must all hold
        ' the new formula.
        Assert.Equal("[数量]*3+1;[数量]*3+1;[数量]*3+1", AppHarness.Rows("SELECT Format FROM GroupItem WHERE Id = 23 UNION ALL SELECT Format FROM Item WHERE Id = 23"))
    End Sub

    <Fact>
    Public Sub CrossMatrixIsSetAtGroupLevelAndSaved()
        AppHarness.StartFresh("HACCP")
        Dim frm As frmGroupShapeItem = openItem(22)
        Dim strShown As String = Nothing
        Dim intMessages As Integer
        AppHarness.OnDialog(Of frmCrossMatrixInput)(
            Sub(d)
                ' The two axis item names, then the grid as gridText renders it.
                strShown = d.uctXItem.ddlValue.Text & "," & d.uctYItem.ddlValue.Text & "|" & gridText(d)
                ' the same item on both axes is refused
                d.uctYItem.ddlValue.SelectedValue = 17L
                d.cmdOk.PerformClick()
                ' Only the same-axis refusal may have produced a message by this point.
                intMessages = AppHarness.Messages.Count
                ' Another Y item rebuilds the rows from its values; the saved rows show two of
                ' them, 標準 and 特殊.
                d.uctYItem.ddlValue.SelectedValue = 27L
                For intRow As Integer = 0 To 1
                    For intCol As Integer = 1 To 3
                        ' Column 0 holds the Y value, so only columns 1 to 3 are filled; row 0,
                        ' column 1 gets "R01".
                        d.dgvCrossMatrix.Rows(intRow).Cells(intCol).Value = "R" & intRow & intCol
                    Next
                Next
                d.cmdOk.PerformClick()
            End Sub)
        frm.cmdCrossMatrix.PerformClick()
        ' The corner header joins the Y and X item names; each row starts with its Y value.
        Assert.Equal("頻度,影響度|影響度 \ 頻度,毎日,毎週,毎月;大,A,B,C;小,B,C,C", strShown)
        Assert.Equal(1, intMessages)

        frm.cmdOk.PerformClick()
        ' Saved in grid order with the X value varying fastest: R01 to R03 for 標準, then R11 to R13
        ' for 特殊.
        Dim strExpected As String = "17,27,毎日,標準,R01;17,27,毎週,標準,R02;17,27,毎月,標準,R03;17,27,毎日,特殊,R11;17,27,毎週,特殊,R12;17,27,毎月,特殊,R13"
        ' ORDER BY rowid checks insertion order, in the group table and in shape 1002's table
        ' alike.
        Assert.Equal(strExpected, AppHarness.Rows("SELECT X_ItemId, Y_ItemId, X_Value, Y_Value, Value FROM GroupItemCrossMatrix WHERE ShapeId = 2 AND ItemId = 22 ORDER BY rowid"))
        Assert.Equal(strExpected, AppHarness.Rows("SELECT X_ItemId, Y_ItemId, X_Value, Y_Value, Value FROM ItemCrossMatrix WHERE ShapeId = 1002 AND ItemId = 22 ORDER BY rowid"))
    End Sub

    Private Function gridText(p_frm As frmCrossMatrixInput) As String
        ' The header texts come first, then one line per grid row.
        Dim lstRows As New List(Of String) From {String.Join(",", p_frm.dgvCrossMatrix.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))}
        For Each objRow As DataGridViewRow In p_frm.dgvCrossMatrix.Rows
            lstRows.Add(String.Join(",", objRow.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
        Next
        Return String.Join(";", lstRows)
    End Function
End Class
