''' <summary>
''' 問診順設定画面。項目の判断ツリーを質問の木として作る。
''' QuestionOrderId は回答の経路（最初の質問 "1"、X の「はい」の次は X-1、「いいえ」の次は X-2）で、
''' 次の質問がない分岐の結果を YesValue / NoValue に持つ。結果は呼出元の EditOrderData に返す
''' （DBへは書き込まない）
''' </summary>
Public Class frmDecisionTreeOrder

    ''' <summary>項目データ（※必須）</summary>
    Public Property ItemData As DataRow
    ''' <summary>呼出元の問診順（新規項目では Nothing）</summary>
    Public Property EditOrderData As DataTable

    ''' <summary>最初の質問の経路</summary>
    Private Const ROOT_ORDER_ID As String = "1"

    ''' <summary>編集中の問診順</summary>
    Private pdtOrder As DataTable
    ''' <summary>質問一覧</summary>
    Private pdtQuestion As DataTable
    ''' <summary>選択ノードをコントロールに表示中は行を書き換えない</summary>
    Private pblNodeLoading As Boolean

    ''' <summary>
    ''' 呼出元の項目定義画面
    ''' </summary>
    Public ReadOnly Property ParentItemForm As frmGroupShapeItem
        Get
            Return TryCast(Me.Owner, frmGroupShapeItem)
        End Get
    End Property

    ''' <summary>
    ''' Load does not read EditOrderData itself, but setControlProps copies it once here, so
    ''' ItemData and EditOrderData must be set before the form is shown.
    ''' </summary>
    Private Sub frmDecisionTreeOrder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        ' Both result boxes share txtValue_TextChanged, which tells them apart only by comparing
        ' sender with uctYesValue.txtValue; any other box wired to it would write into NoValue.
        AddHandler uctYesValue.txtValue.TextChanged, AddressOf txtValue_TextChanged
        AddHandler uctNoValue.txtValue.TextChanged, AddressOf txtValue_TextChanged

        Call setControlProps()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' UI コントロール設定
    ''' </summary>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        '質問一覧
        pdtQuestion = clsSQLExec.Query.getQuestionList(New Hashtable)
        ' DispText is an expression column that the DataTable computes from the display ID, a
        ' space and the content, and getNodeText reuses it for node labels.
        pdtQuestion.Columns.Add("DispText", GetType(String), clsTableQuestionList.Column.DisplayId & " + ' ' + " & clsTableQuestionList.Column.Content)
        uctQuestion.ddlValue.dsDataSource = pdtQuestion
        uctQuestion.ddlValue.sValueMember = clsTableQuestionList.Column.ID
        uctQuestion.ddlValue.sDisplayMember = "DispText"
        uctQuestion.ddlValue.SetDataSource()

        '編集用の問診順（キャンセル時に呼出元のデータを変えないため複製する）
        pdtOrder = New DataTable
        ' The working copy has only these four columns, and cmdOk hands exactly this table to the
        ' owner.
        pdtOrder.Columns.Add(clsTableGroupQuestionOrder.Column.QuestionOrderId, GetType(String))
        pdtOrder.Columns.Add(clsTableGroupQuestionOrder.Column.QuestionId, GetType(Long))
        pdtOrder.Columns.Add(clsTableGroupQuestionOrder.Column.YesValue, GetType(String))
        pdtOrder.Columns.Add(clsTableGroupQuestionOrder.Column.NoValue, GetType(String))
        ' A new item passes Nothing, which leaves the tree empty so that only cmdAddRoot is
        ' enabled.
        If Not EditOrderData Is Nothing Then
            For Each drSrc As DataRow In EditOrderData.Rows
                ' Rows.Add copies the values into new rows, so edits touch only pdtOrder and the
                ' caller's table is unchanged until OK.
                pdtOrder.Rows.Add(drSrc(clsTableGroupQuestionOrder.Column.QuestionOrderId), drSrc(clsTableGroupQuestionOrder.Column.QuestionId),
                                  drSrc(clsTableGroupQuestionOrder.Column.YesValue), drSrc(clsTableGroupQuestionOrder.Column.NoValue))
            Next
        End If

        '木の作成（経路順なので親が先に来る）
        trvOrder.Nodes.Clear()
        ' Sorting by the path string puts a parent such as "1-2" before "1-2-1", because a prefix
        ' sorts first, so the parent node already exists when Find looks for it.
        For Each drOrder As DataRow In pdtOrder.Select("", clsTableGroupQuestionOrder.Column.QuestionOrderId)
            Dim strId As String = drOrder(clsTableGroupQuestionOrder.Column.QuestionOrderId).ToString
            ' Find matches node Name (the path) at every depth. The root's parent path is "",
            ' which matches no node, so it is added at the top level, as is any row whose parent
            ' path has no node.
            Dim objParents As TreeNode() = trvOrder.Nodes.Find(getParentOrderId(strId), True)
            If objParents.Length > 0 Then
                addOrderNode(objParents(0).Nodes, drOrder)
            Else
                addOrderNode(trvOrder.Nodes, drOrder)
            End If
        Next
        ' Expanding after building shows every branch; selecting the first top-level node then
        ' fills the editing controls.
        trvOrder.ExpandAll()

        If trvOrder.Nodes.Count > 0 Then trvOrder.SelectedNode = trvOrder.Nodes(0)
        Call setNodeControls()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 親の質問の経路（"1-2-1" なら "1-2"、最初の質問なら ""）
    ''' </summary>
    Private Function getParentOrderId(p_strOrderId As String) As String
        ' The path is cut at the last delimiter; for example, "1-2-1" gives index 3 and returns
        ' "1-2", while "1" has no delimiter and yields "".
        Dim intIndex As Integer = p_strOrderId.LastIndexOf(clsTableGroupQuestionOrder.F_DB_ORDERID_DELIMITER)
        If intIndex < 0 Then Return ""
        Return p_strOrderId.Substring(0, intIndex)
    End Function

    ''' <summary>
    ''' 子の質問の経路
    ''' </summary>
    Private Function getChildOrderId(p_strOrderId As String, p_strAnswer As String) As String
        ' By the path convention, a Yes answer on "1-2" gives "1-2-1" and a No answer gives
        ' "1-2-2".
        Return p_strOrderId & clsTableGroupQuestionOrder.F_DB_ORDERID_DELIMITER & p_strAnswer
    End Function

    ''' <summary>
    ''' 問診順の行をノードとして追加する（「はい」の子を「いいえ」の子より前に置く）
    ''' </summary>
    Private Function addOrderNode(p_objNodes As TreeNodeCollection, p_drOrder As DataRow) As TreeNode
        Dim objNode As New TreeNode
        ' Name holds the path so that Nodes.Find and getChildNode can locate the node. Tag holds
        ' the live pdtOrder row, so the edit handlers write directly into the table.
        objNode.Name = p_drOrder(clsTableGroupQuestionOrder.Column.QuestionOrderId).ToString
        objNode.Tag = p_drOrder
        objNode.Text = getNodeText(p_drOrder)
        ' A Yes child is inserted at index 0 and a No child is appended, so Yes always shows above
        ' No whichever was added first.
        If objNode.Name.EndsWith(clsTableGroupQuestionOrder.F_DB_ORDERID_DELIMITER & clsTableGroupQuestionOrder.Answer.Yes) Then
            p_objNodes.Insert(0, objNode)
        Else
            p_objNodes.Add(objNode)
        End If
        Return objNode
    End Function

    ''' <summary>
    ''' ノードの表示（経路 + 質問）
    ''' </summary>
    Private Function getNodeText(p_drOrder As DataRow) As String
        Dim strText As String = p_drOrder(clsTableGroupQuestionOrder.Column.QuestionOrderId).ToString
        ' Val turns the stored ID into a number for the filter (ID = 5); an empty or null ID
        ' becomes 0. When no question matches, the label is the path alone.
        Dim drQuestions As DataRow() = pdtQuestion.Select(clsTableQuestionList.Column.ID & " = " & Val(p_drOrder(clsTableGroupQuestionOrder.Column.QuestionId).ToString))
        If drQuestions.Length > 0 Then strText &= " " & drQuestions(0)("DispText").ToString
        Return strText
    End Function

    ''' <summary>
    ''' 分岐の次の質問ノード（なければ Nothing）
    ''' </summary>
    Private Function getChildNode(p_objNode As TreeNode, p_strAnswer As String) As TreeNode
        ' Only direct children are scanned, because a branch's next question is always one level
        ' below.
        Dim strChildId As String = getChildOrderId(p_objNode.Name, p_strAnswer)
        For Each objChild As TreeNode In p_objNode.Nodes
            If objChild.Name = strChildId Then Return objChild
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 選択ノードの内容をコントロールに表示する。結果は次の質問がない分岐だけ入力できる
    ''' </summary>
    Private Sub setNodeControls()
        gLogger.WriteInfo4StartMethod()

        Dim objNode As TreeNode = trvOrder.SelectedNode
        Dim blSelected As Boolean = Not objNode Is Nothing

        ' While this flag is set, the change handlers ignore the SelectedValue and Text
        ' assignments below; otherwise they would write the displayed values back into a row.
        pblNodeLoading = True

        ' Only an empty tree can take a root, so there is at most one "1" node.
        cmdAddRoot.Enabled = (trvOrder.Nodes.Count = 0)
        cmdDelQuestion.Enabled = blSelected
        uctQuestion.Enabled = blSelected
        If blSelected Then
            Dim drOrder As DataRow = CType(objNode.Tag, DataRow)
            ' A branch with no child question is an end. Only ends accept a result and offer an
            ' add button, so a branch never has both a next question and a result.
            Dim blYesEnd As Boolean = getChildNode(objNode, clsTableGroupQuestionOrder.Answer.Yes) Is Nothing
            Dim blNoEnd As Boolean = getChildNode(objNode, clsTableGroupQuestionOrder.Answer.No) Is Nothing

            uctQuestion.ddlValue.SelectedValue = drOrder(clsTableGroupQuestionOrder.Column.QuestionId)
            uctYesValue.txtValue.Text = drOrder(clsTableGroupQuestionOrder.Column.YesValue).ToString
            uctNoValue.txtValue.Text = drOrder(clsTableGroupQuestionOrder.Column.NoValue).ToString
            uctYesValue.Enabled = blYesEnd
            uctNoValue.Enabled = blNoEnd
            cmdAddYes.Enabled = blYesEnd
            cmdAddNo.Enabled = blNoEnd
        Else
            ' With nothing selected, for example after deleting the root, all inputs are cleared
            ' and disabled.
            uctYesValue.txtValue.Text = ""
            uctNoValue.txtValue.Text = ""
            uctYesValue.Enabled = False
            uctNoValue.Enabled = False
            cmdAddYes.Enabled = False
            cmdAddNo.Enabled = False
        End If

        pblNodeLoading = False

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub trvOrder_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvOrder.AfterSelect
        gLogger.WriteInfo4StartMethod()

        Call setNodeControls()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 質問変更時の処理
    ''' </summary>
    Private Sub uctQuestion_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctQuestion.DDL_SelectedValueChanged
        gLogger.WriteInfo4StartMethod()

        ' SelectedValue can be Nothing while the drop-down has no selection, and then nothing is
        ' written.
        If Not pblNodeLoading AndAlso Not trvOrder.SelectedNode Is Nothing AndAlso Not uctQuestion.ddlValue.SelectedValue Is Nothing Then
            Dim drOrder As DataRow = CType(trvOrder.SelectedNode.Tag, DataRow)
            drOrder(clsTableGroupQuestionOrder.Column.QuestionId) = uctQuestion.ddlValue.SelectedValue
            ' The label is rebuilt so that the tree shows the new question at once.
            trvOrder.SelectedNode.Text = getNodeText(drOrder)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 結果変更時の処理（次の質問がない分岐の結果を選択ノードの行に書き込む）
    ''' </summary>
    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs)
        gLogger.WriteInfo4StartMethod()

        If Not pblNodeLoading AndAlso Not trvOrder.SelectedNode Is Nothing Then
            Dim drOrder As DataRow = CType(trvOrder.SelectedNode.Tag, DataRow)
            ' The sender decides which column is written; the box for a non-end branch is disabled
            ' and so cannot fire here from typing.
            If sender Is uctYesValue.txtValue Then
                drOrder(clsTableGroupQuestionOrder.Column.YesValue) = uctYesValue.txtValue.Text
            Else
                drOrder(clsTableGroupQuestionOrder.Column.NoValue) = uctNoValue.txtValue.Text
            End If
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 最初の質問を追加
    ''' </summary>
    Private Sub cmdAddRoot_Click(sender As Object, e As EventArgs) Handles cmdAddRoot.Click
        gLogger.WriteInfo4StartMethod()

        ' This button is enabled only while the tree is empty.
        Call addQuestion(trvOrder.Nodes, ROOT_ORDER_ID)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 「はい」の次の質問を追加
    ''' </summary>
    Private Sub cmdAddYes_Click(sender As Object, e As EventArgs) Handles cmdAddYes.Click
        gLogger.WriteInfo4StartMethod()

        ' SelectedNode is not Nothing here, because cmdAddYes is enabled only when a node is
        ' selected and its Yes branch is an end.
        Call addQuestion(trvOrder.SelectedNode.Nodes, getChildOrderId(trvOrder.SelectedNode.Name, clsTableGroupQuestionOrder.Answer.Yes))

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 「いいえ」の次の質問を追加
    ''' </summary>
    Private Sub cmdAddNo_Click(sender As Object, e As EventArgs) Handles cmdAddNo.Click
        gLogger.WriteInfo4StartMethod()

        Call addQuestion(trvOrder.SelectedNode.Nodes, getChildOrderId(trvOrder.SelectedNode.Name, clsTableGroupQuestionOrder.Answer.No))

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 質問を追加して選択する。追加した分岐は終わりではなくなるので、その結果を消す
    ''' </summary>
    Private Sub addQuestion(p_objNodes As TreeNodeCollection, p_strOrderId As String)
        gLogger.WriteInfo4StartMethod()

        ' A new row takes the first question as its default, so adding is refused when the list is
        ' empty.
        If pdtQuestion.Rows.Count = 0 Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "質問が登録されていません。", Nothing)
            Exit Sub
        End If

        ' Only an add under the selected node has a parent. The root add passes trvOrder.Nodes and
        ' skips this. The parent's result for that branch is cleared because the branch now leads
        ' to a question.
        If Not trvOrder.SelectedNode Is Nothing AndAlso p_objNodes Is trvOrder.SelectedNode.Nodes Then
            Dim drParent As DataRow = CType(trvOrder.SelectedNode.Tag, DataRow)
            If p_strOrderId.EndsWith(clsTableGroupQuestionOrder.F_DB_ORDERID_DELIMITER & clsTableGroupQuestionOrder.Answer.Yes) Then
                drParent(clsTableGroupQuestionOrder.Column.YesValue) = ""
            Else
                drParent(clsTableGroupQuestionOrder.Column.NoValue) = ""
            End If
        End If

        ' The new row starts with the first listed question and empty results; the user changes
        ' the question through the drop-down.
        Dim drOrder As DataRow = pdtOrder.Rows.Add(p_strOrderId, pdtQuestion.Rows(0)(clsTableQuestionList.Column.ID), "", "")
        Dim objNode As TreeNode = addOrderNode(p_objNodes, drOrder)
        objNode.EnsureVisible()
        ' Selecting the node raises AfterSelect; setNodeControls is also called directly so the
        ' controls are refreshed for the new node.
        trvOrder.SelectedNode = objNode
        Call setNodeControls()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択した質問とその先の質問を削除
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelQuestion.Click
        gLogger.WriteInfo4StartMethod()

        Dim objNode As TreeNode = trvOrder.SelectedNode
        Dim objParent As TreeNode = objNode.Parent
        ' Every row tagged on a node returned by GetAllNodes for the selection is removed from
        ' pdtOrder before the node leaves the tree.
        For Each objDelNode As TreeNode In trvOrder.GetAllNodes(objNode)
            pdtOrder.Rows.Remove(CType(objDelNode.Tag, DataRow))
        Next
        objNode.Remove()
        ' Selection moves to the parent, or to Nothing for the root. setNodeControls then
        ' re-enables the parent's emptied branch, whose result addQuestion had cleared to "".
        trvOrder.SelectedNode = objParent
        Call setNodeControls()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OK ボタンクリックイベント
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' The owner receives this working table itself. Cancel leaves the owner's table alone,
        ' because only this line writes to it.
        ParentItemForm.EditOrderData = pdtOrder

        ' Finishing goes through the Cancel button's click so both buttons end the dialog the same
        ' way.
        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
