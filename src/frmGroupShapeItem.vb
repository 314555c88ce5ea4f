' An edit dialog for one item of a shape group, working either as a new entry or as an update of
' an existing row. On load, init fills the controls from ItemData, or from ParentExtClassData for
' the group name of a new item. It binds the item's list values to the grid and preloads question
' order, formula or cross matrix data into the Edit* properties. OK validates the input, builds a
' Hashtable with getGroupItemParam and asks for confirmation. It then saves in one transaction
' that writes the group item, its list, question order and cross matrix, and copies all four onto
' every member shape. It then flags the owning list form to refresh its tree and closes.
Imports ProDMCommonAddin

Public Class frmGroupShapeItem
    Inherits cmpFormBaseAdminKit

#Region "<<< プロパティ >>>"

#Region "<<< フォーム遷移元から設定される項目 >>>"

    ''' <summary>
    ''' Row of the item being edited. setControlProps reads its columns in both modes, so the caller
    ''' must supply a row even for NewEntry.
    ''' </summary>
    Public Property ItemData As DataRow

    ''' <summary>
    ''' Holds an EditMode value. cmdOk_Click and updateData's caller path treat any value other than
    ''' NewEntry as an update.
    ''' </summary>
    Public Property Mode As Integer

    ''' <summary>
    ''' Only NewEntry is tested explicitly. It unlocks the type and input-condition dropdowns and
    ''' makes getGroupItemParam take keys from ParentExtClassData.
    ''' </summary>
    Public Enum EditMode
        Update = 1
        NewEntry = 2
    End Enum


    '' "新規項目" ボタンで呼ばれた際のみ設定される
    Public Property ParentExtClassData As DataRow

#End Region ' <<< フォーム遷移元から設定される項目 >>>

#Region "<<< 詳細入力画面で設定する項目 >>>"

    '' 新規登録 or 更新 での問診順
    Public Property EditOrderData As DataTable

    '' 新規登録 or 更新 での自動演算式
    Public Property EditAutoFormula As String

    '' クロスマトリックス
    Public Property EditCrossMatrixData As DataTable

#End Region ' <<< 詳細入力画面で設定する項目 >>>

#End Region ' <<< プロパティ >>>

    ''' <summary>
    ''' TryCast yields Nothing when the owner is not a frmGroupShapeList. init and cmdOk_Click
    ''' dereference it without a check, so the form must be shown with such an owner.
    ''' </summary>
    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

#Region "<<< フォーム表示 >>>"

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmGroupShapeItem_Load(sender As Object, e As EventArgs) Handles Me.Load

        gLogger.WriteInfo4StartMethod()

        ' All control setup happens in init, so the Edit* properties are already filled before the
        ' user can press OK.
        Me.init()

        gLogger.WriteInfo4EndMethod()

    End Sub

#End Region

#Region "<<< 入力操作 >>>"

    ''' <summary>
    ''' 登録処理(動的)
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' Each check exits silently with nothing saved. The order matters: checkInputByItemType
        ' needs the Type value that getGroupItemParam resolves. After a successful save, closing
        ' happens by clicking cmdCancel, so any close logic on that button also runs.
        gLogger.WriteInfo4StartMethod()

        '' 入力チェック
        If Not clsFormControlAdmin.EditItem.checkInput(Me) Then Exit Sub

        '' 入力値を取得
        Dim htParam As Hashtable = Me.getGroupItemParam()

        '' 入力チェック
        If Not Me.checkInputByItemType(htParam("Type")) Then Exit Sub

        '' 同一項目名存在チェック
        If Not clsFormControlAdmin.EditItem.checkGroupItemSameNameExist(htParam) Then Exit Sub

        '' クロスマトリックス軸項目のデータ変更チェック
        If Me.Mode = EditMode.Update AndAlso clsTableItem.isCrossMatrixAxisItemInputType(htParam("Type")) _
            AndAlso (TryCast(TryCast(Me.uctItemDataList.dgvItemList.DataSource, BindingSource).DataSource, DataTable)).GetChanges Is Nothing = False Then

            ' The warning only applies when an existing item of a cross-matrix-axis type has
            ' unsaved grid edits, i.e. GetChanges on the bound DataTable returns rows. Only the
            ' first using item's DispName is shown.
            Dim dataCrossMatrixAxisItem As DataTable = clsFormControlAdmin.EditItem.getUsingCrossMatrixItem(Me.ItemData, True)
            If dataCrossMatrixAxisItem.Rows.Count > 0 Then
                Dim message As String = "この項目は[" & dataCrossMatrixAxisItem.Rows(0).Item("DispName") & "]の軸項目として使用しているため、データリストを変更するとクロスマトリックスの再設定が必要になります。"

                ' The warning is informational only; saving continues after it.
                Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, message, Nothing)
            End If

        End If

        '' 登録・更新のためのメッセージ
        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Add_Edit, "", True, "(※グループ内の全図形の項目も自動的に登録/更新されます。)") Then Exit Sub

        '' 新規登録 or 更新実行
        If Me.Mode = EditMode.NewEntry Then
            '' 新規行保存
            Me.InsertData(htParam)
        Else
            '' 更新
            Me.updateData(htParam)
        End If

        '' Tree 表示更新に必要なフラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = True

        '' 閉じる
        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 問診順設定画面表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdDecTree_Click(sender As Object, e As EventArgs) Handles cmdDecTree.Click

        gLogger.WriteInfo4StartMethod()

        '' 問診順設定画面表示
        Using frm As New frmDecisionTreeOrder()

            ' フォーム間のパラメータ受け渡し
            frm.ItemData = Me.ItemData
            ' The order dialog receives the table preloaded by setControlProps, which
            ' DeleteInsertGroupQuestionOrder later reads when saving.
            frm.EditOrderData = Me.EditOrderData

            ' The dialog is modal and owned by this form, so the save cannot run while it is open.
            frm.ShowDialog(Me)

        End Using

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub init()

        ' The flag is cleared on every open, so the parent list refreshes its tree only when OK
        ' completes a save.
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        '' コントロールの設定
        Me.setControlProps()

        gLogger.WriteInfo4EndMethod()

    End Sub

#End Region ' <<< 入力操作 >>>

#Region "<<< 画面の初期化 >>>"

    ''' <summary>
    ''' コントロールの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        ' Focus starts on the item name text box.
        Me.ActiveControl = Me.uctItemName.txtValue

        '' 図形グループ名
        Dim strShapeGroupName As String = Me.ItemData.Item("GroupShapeName").ToString()
        ' A new item has no group name of its own, so the name is taken from the parent row passed
        ' in by the "new item" button.
        If Me.Mode = EditMode.NewEntry Then
            strShapeGroupName = Me.ParentExtClassData.Item("GroupShapeName")
        End If
        ' The group name box is only filled here; getGroupItemParam never reads it back.
        Me.uctShapeGroupName.txtValue.Text = strShapeGroupName


        '' 項目名
        Me.uctItemName.txtValue.Text = Me.ItemData.Item("DispName").ToString()

        '' 属性
        Me.uctItemAttribute.optEnable.Checked = CBool(IIf((Me.ItemData.Item("Attribute").ToString() = "Enable") _
                                               Or String.IsNullOrEmpty(Me.ItemData.Item("Attribute").ToString()), True, False))
        ' The two option buttons are kept mutually exclusive by deriving Hide from Enable.
        Me.uctItemAttribute.optHide.Checked = Not Me.uctItemAttribute.optEnable.Checked

        '' 項目のタイプ
        Me.uctItemType.Enabled = Me.Mode = EditMode.NewEntry
        ' The type can only be changed for a new entry. The last argument tells setDropDown which
        ' mode is active.
        clsFormControlAdmin.EditItem.ItemType.setDropDown(Me.uctItemType.ddlValue, Me.ItemData.Item("Type").ToString(), Me.Mode = EditMode.NewEntry)

        '' 必須
        Me.chkNecessary.Checked = clsFormControlAdmin.EditItem.InputType.isIncludeInputType(Me.ItemData.Item("InputCondition").ToString(), clsTableItem.InputType.TYPE_NECESSARY)

        '' 入力条件
        Me.uctInputType.Enabled = Me.Mode = EditMode.NewEntry
        ' The input condition string is parsed by setDropDown to preselect the type, while the
        ' required flag is read separately.
        clsFormControlAdmin.EditItem.InputType.setDropDown(Me.uctInputType.ddlValue, Me.ItemData.Item("InputCondition").ToString())

        '' 入力可能な文字数
        Me.uctInputLength.txtValue.Text = Me.ItemData.Item("Length").ToString()

        '' 最終更新日時
        Me.uctLastUpdateDate.txtValue.Text = ""

        '' データリスト
        Dim setBindingSource As New BindingSource
        ' The grid is bound through a BindingSource. BatchInsertGroupItemList and cmdOk_Click
        ' later unwrap it to get this same DataTable, so the binding shape must stay BindingSource
        ' over DataTable.
        setBindingSource.DataSource = clsSQLExec.Query.getItemListData(Me.ItemData.Item("ShapeId").ToString(), Me.ItemData.Item("Id").ToString(), True)
        Me.uctItemDataList.dgvItemList.DataSource = setBindingSource

        '' 表示制御
        Me.uctItemDataList.Visible = clsTableItem.isListDataInputType(Me.ItemData.Item("Type").ToString(), False)

        '' システム項目の場合
        If clsTableGroupItem.isSystemItem(Me.ItemData.Item("SystemFlag").ToString()) Then

            ' System items keep only the name editable. getGroupItemParam falls back to ItemData
            ' values for every disabled control.
            Me.uctItemAttribute.Enabled = False
            Me.uctItemType.Enabled = False
            Me.chkNecessary.Enabled = False
            Me.uctInputType.Enabled = False
            Me.uctInputLength.Enabled = False
            Me.uctItemDataList.Enabled = False

            '' コモンソースの項目
        ElseIf clsTableGroupItem.isCommonSourceItem(Me.ItemData.Item("ShapeId").ToString()) Then
            '' 属性, 必須を使用不可とする
            Me.uctItemAttribute.Enabled = False
            ' The branches are exclusive and tested in order, so a system item is never also
            ' treated as common-source or common.
            Me.chkNecessary.Enabled = False

            '' 共通項目
        ElseIf clsTableGroupItem.isCommonItem(Me.ItemData.Item("Genre").ToString()) Then
            '' 項目名もコントロール利用不可とする
            Me.uctItemName.Enabled = False

            ' Common items lock the name as well as the type, condition, length and list, but
            ' leave attribute and required editable.
            Me.uctItemType.Enabled = False
            Me.uctInputType.Enabled = False
            Me.uctInputLength.Enabled = False
            Me.uctItemDataList.Enabled = False

        End If

        '' 問診順に使用するデータをセット
        Dim strType As String = Me.ItemData.Item("Type").ToString()
        ' Only the data matching the stored type is preloaded. For the other two types the Edit*
        ' properties stay Nothing until their dialogs are used.
        If strType = CStr(clsTableItem.ItemType.TYPE_EXT_DECISION_TREE) Then
            '' 問診順取得
            Dim htParam As New Hashtable()
            ' The item is identified by ShapeId plus Id. Id is sent under the key ItemId, which
            ' the query expects.
            htParam("ShapeId") = Me.ItemData.Item("ShapeId").ToString()
            htParam("ItemId") = Me.ItemData.Item("Id").ToString
            htParam("QuestionOrderId") = DBNull.Value

            ' This table becomes the source of rows re-inserted by DeleteInsertGroupQuestionOrder
            ' and is checked for emptiness by checkInputByItemType.
            Me.EditOrderData = clsSQLExec.Query.getGroupQuestionOrder(htParam)

        ElseIf strType = CStr(clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE) Then
            '' 自動演算式を取得
            Me.EditAutoFormula = Me.ItemData.Item("Format").ToString

        ElseIf strType = CStr(clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX) Then
            '' クロスマトリックス取得
            Dim htParam As New Hashtable()
            htParam("ShapeId") = Me.ItemData.Item("ShapeId").ToString()
            htParam("ItemId") = Me.ItemData.Item("Id").ToString

            ' Cross matrix rows are loaded for the existing item so that an unchanged update can
            ' re-insert them.
            Me.EditCrossMatrixData = clsSQLExec.Query.getGroupItemCrossMatrix(htParam)
        End If

        '' 共通項目
        Me.lblExplainCommonItemMsg.Visible = clsTableGroupItem.isCommonItem(Me.ItemData.Item("Genre").ToString())

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 項目追加処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InsertData(p_htParam As Hashtable)

        ' Every write runs inside one transaction. Any failure in the five steps rolls back all of
        ' them, including the member-shape copies.
        gLogger.WriteInfo4StartMethod()

        Try
            ' The member-shape step overwrites ShapeId in p_htParam, so it must stay last in this
            ' sequence.
            gDa.BeginTransaction()

            '' 項目挿入
            clsSQLExec.Insert.insertGroupItem(p_htParam)

            '' 項目リスト挿入
            Me.DeleteInsertGroupItemList(p_htParam)

            '' 問診順挿入
            Me.DeleteInsertGroupQuestionOrder(p_htParam)

            '' クロスマトリックス挿入
            Me.DeleteInsertGroupItemCrossMatrix(p_htParam)

            '' グループに所属する図形にも項目追加
            Me.editGroupMemberData(p_htParam)

            ' Committing only after all member shapes are written keeps the group and its members
            ' consistent.
            gDa.Commit(False)

        Catch ex As Exception
            '' ロールバック
            gDa.Rollback()

            ' Rethrowing means cmdOk_Click stops before setting the refresh flag and closing, so
            ' the dialog stays open after a failed save.
            Throw

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 項目更新処理
    ''' </summary>
    Public Sub updateData(p_htParam As Hashtable)

        gLogger.WriteInfo4StartMethod()

        ' Same sequence as InsertData except that the item row is updated rather than inserted.
        ' The child tables are always rebuilt by delete then insert.
        Try
            gDa.BeginTransaction()

            '' 項目更新
            clsSQLExec.Update.updateGroupItem(p_htParam)

            '' 項目リスト反映
            Me.DeleteInsertGroupItemList(p_htParam)

            '' 問診順反映
            Me.DeleteInsertGroupQuestionOrder(p_htParam)

            '' クロスマトリックス反映
            Me.DeleteInsertGroupItemCrossMatrix(p_htParam)

            '' グループに所属する図形にも項目追加
            Me.editGroupMemberData(p_htParam)

            gDa.Commit(False)

        Catch ex As Exception
            '' ロールバック
            gDa.Rollback()

            ' Rethrown after rollback so the caller does not treat the update as done.
            Throw

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 項目リスト削除登録処理
    ''' </summary>
    ''' <param name="p_htParam"></param>
    Private Sub DeleteInsertGroupItemList(p_htParam As Hashtable)

        ' Only list-type items touch the group item list. For other types the existing list rows
        ' are left as they are by this method.
        gLogger.WriteInfo4StartMethod()

        '' データリストのタイプ
        If clsTableItem.isListDataInputType(p_htParam("Type").ToString(), False) Then

            '' 削除
            clsSQLExec.Delete.deleteGroupItemList(p_htParam)

            '' 挿入
            Me.BatchInsertGroupItemList(p_htParam)

        End If

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 項目リスト一括挿入処理
    ''' </summary>
    ''' <param name="p_htParam"></param>
    Private Sub BatchInsertGroupItemList(p_htParam As Hashtable)

        gLogger.WriteInfo4StartMethod()

        Dim htParamGroupShapeItemList As New Hashtable
        ' Reads the DataTable bound in setControlProps, so it holds the user's grid edits,
        ' including rows added and removed.
        Dim DtGroupItemListData As DataTable = TryCast(TryCast(Me.uctItemDataList.dgvItemList.DataSource, BindingSource).DataSource, DataTable)
        '' データグリッドの行数分ループ
        For Each row As DataRow In DtGroupItemListData.Rows
            '' データグリッドの行が [削除フラグ付/外部から追加] でない場合データ設定
            If (Not row.RowState = DataRowState.Deleted) And Not (row.RowState = DataRowState.Detached) Then
                ' DataTable.Rows still holds rows marked Deleted until AcceptChanges, and reading
                ' Value from them would throw, so only live rows are inserted. The shared
                ' Hashtable is cleared and refilled for each row.
                htParamGroupShapeItemList.Clear()
                '' ShapeIdを設定
                htParamGroupShapeItemList("ShapeId") = p_htParam("ShapeId")
                '' ItemIdを設定
                htParamGroupShapeItemList("ItemId") = p_htParam("Id")
                '' 値を設定
                htParamGroupShapeItemList("Value") = row("Value").ToString
                '' 取得した値を設定しInsert文を実行
                clsSQLExec.Insert.insertGroupItemList(htParamGroupShapeItemList)

            End If
        Next row

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' グループメンバーデータ更新処理
    ''' </summary>
    ''' <param name="p_htParam"></param>
    ''' <remarks></remarks>
    Private Sub editGroupMemberData(p_htParam As Hashtable)

        ' For each shape in the group, the item and its list, question order and cross matrix are
        ' deleted and rebuilt from the group's copies. The group rows must therefore already be
        ' written.
        gLogger.WriteInfo4StartMethod()

        '' グループに所属する図形の取得
        p_htParam("GroupId") = p_htParam("ShapeId")
        ' The group is looked up by its own ShapeId passed as GroupId. If the group has no members
        ' the loop does nothing.
        Dim dt As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(p_htParam)
        '' 項目データ追加
        For Each dr As DataRow In dt.Rows
            ' ShapeId in the caller's Hashtable is overwritten on each pass. After the loop it
            ' holds the last member's id, which is why no caller step may follow that relies on
            ' it.
            p_htParam("ShapeId") = dr.Item("ShapeId")

            '' 古いデータを削除後、新しいデータを登録
            clsSQLExec.Delete.deleteItem(p_htParam)
            ' Each table is replaced by deleting then inserting from the group, so re-saving never
            ' leaves duplicates on a member shape.
            clsSQLExec.Insert.InsertItemFromGroup(p_htParam)

            clsSQLExec.Delete.deleteItemList(p_htParam)
            clsSQLExec.Insert.insertItemListFromGroup(p_htParam)

            clsSQLExec.Delete.deleteQuestionOrder(p_htParam)
            clsSQLExec.Insert.insertQuestionOrderFromGroup(p_htParam)

            clsSQLExec.Delete.deleteItemCrossMatrix(p_htParam)
            clsSQLExec.Insert.insertItemCrossMatrixFromGroup(p_htParam)

        Next dr

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 問診順挿入処理
    ''' </summary>
    ''' <param name="p_htParam"></param>
    ''' <remarks></remarks>
    Private Sub DeleteInsertGroupQuestionOrder(p_htParam As Hashtable)

        gLogger.WriteInfo4StartMethod()

        ' The delete runs for every type, so an item that is no longer a decision tree loses its
        ' old question order.
        Dim tmpParam As New Hashtable()
        tmpParam("ShapeId") = p_htParam("ShapeId")
        tmpParam("ItemId") = p_htParam("Id")

        '' Delete
        clsSQLExec.Delete.deleteGroupQuestionOrder(tmpParam)


        '' 問診順タイプ
        If p_htParam("Type").ToString() = clsTableItem.ItemType.TYPE_EXT_DECISION_TREE Then

            '' Insert
            For Each row As DataRow In Me.EditOrderData.Rows

                ' tmpParam is reused for each row and cleared so the row keys start fresh each
                ' time.
                tmpParam.Clear()

                tmpParam("ShapeId") = p_htParam("ShapeId")
                tmpParam("ItemId") = p_htParam("Id")

                ' EditOrderData is guaranteed non-empty here for this type, because
                ' checkInputByItemType rejected Nothing or zero rows before saving.
                tmpParam("QuestionOrderId") = row("QuestionOrderId").ToString()
                tmpParam("QuestionId") = row("QuestionId").ToString()
                tmpParam("YesValue") = row("YesValue").ToString()
                tmpParam("NoValue") = row("NoValue").ToString()

                clsSQLExec.Insert.insertGroupQuestionOrder(tmpParam)

            Next

        End If

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' クロスマトリックス挿入処理
    ''' </summary>
    ''' <param name="p_htParam"></param>
    Private Sub DeleteInsertGroupItemCrossMatrix(p_htParam As Hashtable)

        gLogger.WriteInfo4StartMethod()

        ' As with question order, the delete is unconditional and only the cross-matrix type
        ' re-inserts rows.
        Dim tmpParam As New Hashtable()
        tmpParam("ShapeId") = p_htParam("ShapeId")
        tmpParam("ItemId") = p_htParam("Id")

        '' Delete
        clsSQLExec.Delete.deleteGroupItemCrossMatrix(tmpParam)

        '' クロスマトリックスタイプ
        If p_htParam("Type").ToString() = clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX Then

            '' Insert
            For Each row As DataRow In Me.EditCrossMatrixData.Rows

                tmpParam.Clear()

                tmpParam("ShapeId") = p_htParam("ShapeId")
                tmpParam("ItemId") = p_htParam("Id")

                ' Each row records the X and Y axis items, the axis values and the cell value, all
                ' written as strings.
                tmpParam("X_ItemId") = row("X_ItemId").ToString()
                tmpParam("Y_ItemId") = row("Y_ItemId").ToString()

                tmpParam("X_Value") = row("X_Value").ToString()
                tmpParam("Y_Value") = row("Y_Value").ToString()

                tmpParam("Value") = row("Value").ToString()

                clsSQLExec.Insert.insertGroupItemCrossMatrix(tmpParam)

            Next


        End If

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 項目登録用情報の取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getGroupItemParam() As Hashtable

        gLogger.WriteInfo4StartMethod()


        ' Builds the full parameter set used by the checks, the save and the member copy. Disabled
        ' controls fall back to ItemData, so locked fields keep their stored values.
        Dim htParam As New Hashtable
        '' 項目登録情報の取得
        htParam.Clear()
        If Me.Mode = EditMode.NewEntry Then
            '' 新規項目の場合
            htParam("ShapeId") = Me.ParentExtClassData("ShapeId")
            ' For a new entry, the next Id is allocated within the parent's ShapeId, so ShapeId
            ' must be set just before this call.
            htParam("Id") = clsSQLExec.Query.getNextGroupShapeItemID(htParam)
            htParam("ParentItemShapeId") = Me.ParentExtClassData("ShapeId")
            htParam("ParentItemId") = Me.ParentExtClassData("Id")
        Else
            '' 更新の場合
            htParam("ShapeId") = Me.ItemData("ShapeId")
            htParam("Id") = Me.ItemData("Id")
            ' An update keeps the parent links already stored on the item.
            htParam("ParentItemShapeId") = Me.ItemData("ParentItemShapeId")
            htParam("ParentItemId") = Me.ItemData("ParentItemId")
        End If

        '' 項目リスト更新に必要
        htParam("ShapeId") = htParam("ShapeId")
        ' The list, question order and cross matrix statements use ItemId rather than Id, so both
        ' keys carry the same value.
        htParam("ItemId") = htParam("Id")

        '' 項目名
        If Me.uctItemName.Enabled Then
            ' The name comes from the text box only when the control is editable; common items
            ' keep their stored name.
            htParam("DispName") = Me.uctItemName.txtValue.Text
        Else
            htParam("DispName") = Me.ItemData("DispName").ToString()
        End If

        '' 属性
        If Me.uctItemAttribute.Enabled Then
            ' Writes back one of the two attribute strings that setControlProps recognises.
            htParam("Attribute") = IIf(Me.uctItemAttribute.optEnable.Checked, "Enable", "Hide")
        Else
            htParam("Attribute") = Me.ItemData("Attribute").ToString()
        End If

        '' タイプ
        If Me.uctItemType.Enabled Then
            ' The dropdown value is only used when the type is unlocked, which means a new entry
            ' that is neither a system nor a common item.
            htParam("Type") = Me.uctItemType.ddlValue.SelectedValue.ToString
        Else
            htParam("Type") = Me.ItemData("Type").ToString()
        End If

        '' データ名(更新時も入力値を再設定)
        htParam("CustomDataName") = clsCustomData.getInsertCustomDataName(htParam("Type")) & DateTime.Now.ToString("yyMMddHHmmss")

        '' 項目名(データベース上の名称レコード（データ名）をInsert)
        htParam("Name") = htParam("CustomDataName")

        '' 入力条件（必須）
        If Me.chkNecessary.Enabled Then
            '' 使用可能の場合
            Dim InputConditionString As String = IIf(Me.chkNecessary.Checked, clsTableItem.InputType.TYPE_NECESSARY, "") & " " & IIf(Me.uctInputType.ddlValue.SelectedValue = 0, "", Me.uctInputType.ddlValue.SelectedValue)
            ' Trim removes the separating space when one part is empty. Required with no input
            ' type (0) gives TYPE_NECESSARY plus a space, trimmed to TYPE_NECESSARY alone; not
            ' required with 0 gives " ", trimmed to "".
            htParam("InputCondition") = Trim(InputConditionString)
        Else
            '' 使用不可の場合
            htParam("InputCondition") = Me.ItemData("InputCondition").ToString()
        End If

        '' 自動演算式
        If htParam("Type") = clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE Then
            ' The formula is taken from EditAutoFormula only for the auto-compute type; every
            ' other type keeps the stored Format.
            htParam("Format") = Me.EditAutoFormula
        Else
            htParam("Format") = Me.ItemData("Format").ToString()
        End If

        '' 入力可能な文字数
        If Me.uctInputLength.Enabled Then
            ' The length text is trimmed, so a blank box gives "".
            htParam("Length") = Trim(Me.uctInputLength.txtValue.Text)
        Else
            htParam("Length") = Me.ItemData("Length").ToString()
        End If
        '' 未入力の場合は 0 を設定
        If String.IsNullOrEmpty(htParam("Length").ToString()) Then
            ' An empty length becomes 0. For example, a cleared box of "  " trims to "" and is
            ' saved as 0.
            htParam("Length") = 0
        End If


        gLogger.WriteInfo4EndMethod()


        Return htParam

    End Function

    ''' <summary>
    ''' 項目タイプの入力チェック（※問診順・自動演算式・クロスマトリックス）
    ''' </summary>
    ''' <param name="p_strItemType">項目タイプ</param>
    ''' <returns>OK/NG</returns>
    ''' <remarks>問診順・自動演算式・クロスマトリックスの登録有無チェック</remarks>
    Private Function checkInputByItemType(p_strItemType As String) As Boolean

        gLogger.WriteInfo4StartMethod()


        ' Starts as passing, so types other than the three special ones always return True.
        Dim CheckFl As Boolean = True

        ' Each special type requires its Edit* data to exist and be non-empty. If not, a warning
        ' naming the localized type is shown and False is returned.
        Select Case p_strItemType
            Case clsTableItem.ItemType.TYPE_EXT_DECISION_TREE
                ' 問診順
                If Me.EditOrderData Is Nothing Then
                    CheckFl = False
                ElseIf Me.EditOrderData.Rows.Count = 0 Then
                    CheckFl = False
                End If

                If Not CheckFl Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, Localize("TYPE_EXT_DECISION_TREE") & "が未入力です", Nothing)
                    Exit Select
                End If

            Case clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE
                ' 自動演算式
                If String.IsNullOrEmpty(Me.EditAutoFormula) Then
                    CheckFl = False
                End If

                If Not CheckFl Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, Localize("TYPE_EXT_AUTO_COMPUTE") & "が未入力です", Nothing)
                    Exit Select
                End If

            Case clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX
                ' クロスマトリックス
                If Me.EditCrossMatrixData Is Nothing Then
                    CheckFl = False
                ElseIf Me.EditCrossMatrixData.Rows.Count = 0 Then
                    CheckFl = False
                End If

                If Not CheckFl Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, Localize("TYPE_EXT_CROSSMATRIX") & "が未入力です", Nothing)
                    Exit Select
                End If
        End Select

        gLogger.WriteInfo4EndMethod()


        Return CheckFl

    End Function

#Region "<<< イベント >>>"

    ''' <summary>
    ''' 項目タイプ変更時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uctItemType_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctItemType.DDL_SelectedValueChanged

        ' Everything type-specific is hidden and input type and length are re-enabled first. The
        ' branches below then switch on only what the selected type needs.
        gLogger.WriteInfo4StartMethod()

        '' 表示項目は見えなくし、選択項目のみ表示
        '' コントロール制御 前処理
        Me.cmdAutoCompute.Visible = False
        Me.cmdDecTree.Visible = False
        Me.cmdCrossMatrix.Visible = False
        Me.uctItemDataList.Visible = False

        Me.uctInputType.Enabled = True
        Me.uctInputLength.Enabled = True

        '' 選択された項目タイプ
        Dim selectedItemType As Object = Me.uctItemType.ddlValue.SelectedValue

        ' Combo, check and radio types are the ones that show the data list grid.
        If selectedItemType = clsTableItem.ItemType.TYPE_EXT_COMBO _
            OrElse selectedItemType = clsTableItem.ItemType.TYPE_EXT_CHECK _
            OrElse selectedItemType = clsTableItem.ItemType.TYPE_EXT_RADIO Then

            Me.uctItemDataList.Visible = True

        ElseIf selectedItemType = clsTableItem.ItemType.TYPE_EXT_DECISION_TREE Then

            ' Decision tree items have no input type or length. The dropdown is cleared and the
            ' length forced to 0, so getGroupItemParam saves 0 for this type.
            Me.cmdDecTree.Visible = True

            ' 入力タイプ、文字数制御
            Me.uctInputType.Enabled = False
            Me.uctInputType.ddlValue.SelectedItem = Nothing
            Me.uctInputLength.Enabled = False
            ' The integer 0 becomes the text "0", which getGroupItemParam passes on as the length.
            Me.uctInputLength.txtValue.Text = 0

        ElseIf selectedItemType = clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE Then

            ' Auto-compute gets the same input type and length lock as decision tree.
            Me.cmdAutoCompute.Visible = True

            ' 入力タイプ、文字数制御
            Me.uctInputType.Enabled = False
            Me.uctInputType.ddlValue.SelectedItem = Nothing
            Me.uctInputLength.Enabled = False
            Me.uctInputLength.txtValue.Text = 0

        ElseIf selectedItemType = clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX Then

            ' Cross matrix gets the same input type and length lock as decision tree.
            Me.cmdCrossMatrix.Visible = True

            ' 入力タイプ、文字数制御
            Me.uctInputType.Enabled = False
            Me.uctInputType.ddlValue.SelectedItem = Nothing
            Me.uctInputLength.Enabled = False
            Me.uctInputLength.txtValue.Text = 0

        End If

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' クロスマトリックス設定画面表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCrossMatrix_Click(sender As Object, e As EventArgs) Handles cmdCrossMatrix.Click

        gLogger.WriteInfo4StartMethod()

        '' クロスマトリックス設定画面表示
        Using frm As New frmCrossMatrixInput()
            ' フォーム間のパラメータ受け渡し
            frm.ItemData = Me.ItemData

            ' When nothing was preloaded, for example a new cross-matrix item, a table is fetched
            ' with null ShapeId and ItemId, so EditCrossMatrixData is no longer Nothing.
            If Me.EditCrossMatrixData Is Nothing Then
                '' クロスマトリックスデータ取得
                Dim param As New Hashtable
                param("ShapeId") = DBNull.Value
                param("ItemId") = DBNull.Value
                Me.EditCrossMatrixData = clsSQLExec.Query.getGroupItemCrossMatrix(param)
            End If

            ' Modal and owned by this form.
            frm.ShowDialog(Me)
        End Using

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 自動演算式設定画面表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdAutoCompute_Click(sender As Object, e As EventArgs) Handles cmdAutoCompute.Click

        gLogger.WriteInfo4StartMethod()

        '' 自動演算式設定画面表示
        Using frm As New frmAutoComputeFormula()
            ' フォーム間のパラメータ受け渡し
            frm.ItemData = Me.ItemData

            ' The formula dialog receives only ItemData before being shown modally.
            frm.ShowDialog(Me)
        End Using

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 入力タイプ変更時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub uctInputType_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctInputType.DDL_SelectedValueChanged

        ' The IME mode of the data list grid is switched to match the chosen input type whenever
        ' that selection changes.
        gLogger.WriteInfo4StartMethod()

        '' IME設定は選択されたデータタイプによって自動的に切り替わる
        clsFormControlAdmin.EditItem.InputType.setIMEModeFromInputType(Me.uctItemDataList.dgvItemList, Me.uctInputType.ddlValue.SelectedValue)

        gLogger.WriteInfo4EndMethod()

    End Sub

#End Region ' <<< イベント >>>

#End Region ' <<< 画面の初期化 >>>

End Class
