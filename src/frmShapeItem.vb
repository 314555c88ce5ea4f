''' <summary>
''' Edits one item row of a shape, supplied through ItemData, as a dialog owned by the shape list
''' form. Load fills the controls from ItemData, binds the item's list values to a grid and locks
''' most settings. OK validates the input, warns when a cross-matrix axis item's list changed, asks
''' for confirmation, then writes the item, its list values and, if loaded, its cross-matrix rows in
''' one transaction. EditCrossMatrixData is shared state: the cross-matrix button loads it on first
''' use, and its presence decides whether the save rewrites the cross-matrix rows.
''' </summary>
Public Class frmShapeItem

    ''' <summary>項目データ（※必須）</summary>
    Public Property ItemData As DataRow
    ''' <summary>クロスマトリックスデータ</summary>
    Public Property EditCrossMatrixData As DataTable


    Public ReadOnly Property ParentListForm As frmShapeList
        Get
            ' Returns Nothing unless the owner is a frmShapeList; the OK handler sets a flag
            ' through this property, so the form must be shown with that owner.
            Return TryCast(Me.Owner, frmShapeList)
        End Get
    End Property

    Private Sub frmShapeItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        init()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OK ボタンクリックイベント
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' Everything after this, including the save, runs only when checkInput accepts the form.
        If clsFormControlAdmin.EditItem.checkInput(Me) = True Then

            'クロスマトリックス軸項目の場合、データリストの変更後にメッセージで知らせる
            If clsTableItem.isCrossMatrixAxisItemInputType(CStr(Me.ItemData("Type"))) Then
                ' GetChanges is non-Nothing only if rows of the list table were edited since it
                ' was loaded, so the warning appears only for real list edits; the casts rely on
                ' the BindingSource-over-DataTable binding made in setControlProps.
                If TryCast(TryCast(Me.uctItemDataList.dgvItemList.DataSource, BindingSource).DataSource, DataTable).GetChanges Is Nothing = False Then
                    ' Only the first cross-matrix item that uses this one as an axis is named, and
                    ' the warning does not stop the save.
                    Dim dtCrItem As DataTable = clsFormControlAdmin.EditItem.getUsingCrossMatrixItem(Me.ItemData, False)
                    If dtCrItem.Rows.Count > 0 Then
                        clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "この項目は[" & dtCrItem.Rows(0).Item("DispName") & "]の軸項目として使用しているため、データリストを変更するとクロスマトリックスの再設定が必要になります。", Nothing)
                    End If
                End If
            End If

            ' If the user declines, nothing is written and the dialog stays open.
            If clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
                Call updateData()

                ' Tells the parent list that its tree must be rebuilt after this save.
                ParentListForm.RefreshTreeNodeFlag = True

                ' Leaves the dialog by reusing the cancel button's click.
                Me.cmdCancel.PerformClick()

                gLogger.WriteInfo4EndMethod()
            End If
        End If
    End Sub

    Private Sub uctItemType_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctItemType.DDL_SelectedValueChanged
        gLogger.WriteInfo4StartMethod()

        ' The cross-matrix button appears only while the cross-matrix type is selected.
        Me.cmdCrossMatrix.Visible = (Me.uctItemType.ddlValue.SelectedValue = clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX)
        Select Case Me.uctItemType.ddlValue.SelectedValue
            Case clsTableItem.ItemType.TYPE_EXT_DECISION_TREE,
                clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE,
                clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX
                ' For these three extended types the input length is disabled; other types leave
                ' its state unchanged here.
                Me.uctInputLength.Enabled = False
        End Select

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdCrossMatrix_Click(sender As Object, e As EventArgs) Handles cmdCrossMatrix.Click
        gLogger.WriteInfo4StartMethod()

        Using frmInput As New frmCrossMatrixInput
            frmInput.ItemData = Me.ItemData
            ' The table is fetched only on the first click and reused afterwards; once set, it
            ' also makes updateData rewrite this item's cross-matrix rows.
            If Me.EditCrossMatrixData Is Nothing Then
                Dim htCmt As New Hashtable
                htCmt.Item("ShapeId") = ItemData("ShapeId").ToString
                htCmt.Item("ItemId") = ItemData("Id").ToString
                Me.EditCrossMatrixData = CType(clsSQLExec.Query.getItemCrossMatrix(htCmt), DataTable)
            End If
            ' Shown modally with this form as owner.
            frmInput.ShowDialog(Me)
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        Call setControlProps()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' UI コントロール設定
    ''' </summary>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        Me.ActiveControl = uctItemName.txtValue
        uctShapeGroupName.txtValue.Text = CStr(ItemData("GroupShapeName"))
        uctShapeName.txtValue.Text = CStr(ItemData("ShapeName"))
        uctItemName.txtValue.Text = CStr(ItemData("DispName"))
        ' The unused box reflects the stored "Hide" attribute; getItemParam writes "Hide" or
        ' "Enable" back from it.
        chkUnUse.Checked = (ItemData("Attribute") = "Hide")
        ' Type, mandatory flag and input type are shown but locked, so getItemParam takes their
        ' stored values.
        uctItemType.Enabled = False
        clsFormControlAdmin.EditItem.ItemType.setDropDown(uctItemType.ddlValue, ItemData("Type").ToString, False)
        chkNecessary.Enabled = False
        chkNecessary.Checked = clsFormControlAdmin.EditItem.InputType.isIncludeInputType(ItemData("InputCondition").ToString, clsTableItem.InputType.TYPE_NECESSARY)
        uctInputType.Enabled = False
        clsFormControlAdmin.EditItem.InputType.setDropDown(uctInputType.ddlValue, ItemData("InputCondition").ToString)
        uctInputLength.txtValue.Text = ItemData("Length").ToString
        uctLastUpdateDate.txtValue.Text = ""

        Dim bsItemList As New BindingSource
        ' This table becomes the grid source that cmdOk_Click checks for changes and
        ' BatchUpdateItemList writes back.
        bsItemList.DataSource = clsSQLExec.Query.getItemListData(ItemData("ShapeId").ToString, ItemData("Id").ToString, False)
        Me.uctItemDataList.dgvItemList.DataSource = bsItemList
        ' The list is bound for every item but shown only for list input types.
        Me.uctItemDataList.Visible = clsTableItem.isListDataInputType(ItemData("Type").ToString, False)
        ' Adding, deleting, reordering and batch input are disabled, so the row set stays as
        ' loaded.
        Me.uctItemDataList.tsmDataListAdd.Enabled = False
        Me.uctItemDataList.tsmDataListDel.Enabled = False
        Me.uctItemDataList.tsmDataListUp.Enabled = False
        Me.uctItemDataList.tsmDataListDown.Enabled = False
        Me.uctItemDataList.tsmDataListBatchInput.Enabled = False

        'システム項目の項目リストテーブルは変更できないので設定エリアを使えなくする
        If clsTableGroupItem.isSystemItem(ItemData("SystemFlag").ToString) Then
            chkUnUse.Enabled = False
            uctItemType.Enabled = False
            chkNecessary.Enabled = False
            uctInputType.Enabled = False
            uctInputLength.Enabled = False
            ' Disabling these controls also makes getItemParam fall back to the stored values for
            ' a system item.
            Me.uctItemDataList.Enabled = False
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' データ更新
    ''' </summary>
    Private Sub updateData()
        gLogger.WriteInfo4StartMethod()
        ' Item, list and cross-matrix writes share one transaction; any failure rolls all of them
        ' back.
        Try
            'トランザクション開始
            gDa.BeginTransaction()

            '　登録パラメータ取得
            Dim htParam As Hashtable = getItemParam()

            'アイテムデータ更新
            clsSQLExec.Update.updateItem(htParam)

            '項目リストデータの更新
            Call BatchUpdateItemList()

            'クロスマトリックスデータ更新
            If Not Me.EditCrossMatrixData Is Nothing Then
                ' Runs only when the cross-matrix dialog was opened, so the stored rows are
                ' untouched otherwise.
                Call DeleteInsertItemCrossMatrix(htParam)
            End If

            'コミット
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()  'ロールバック
            ' Rethrows so the caller sees the original exception after the rollback.
            Throw
        End Try
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 更新パラメータ取得
    ''' </summary>
    Private Function getItemParam() As Hashtable
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        htParam.Item("ShapeId") = ItemData("ShapeId")
        htParam.Item("Id") = ItemData("Id")
        ' Each field comes from its control only while that control is enabled, otherwise from
        ' ItemData. For example, a system item has chkUnUse disabled, so its stored Attribute is
        ' written back unchanged.
        If uctItemName.Enabled Then
            htParam.Item("DispName") = uctItemName.txtValue.Text
        Else
            htParam.Item("DispName") = Me.ItemData("DispName").ToString
        End If
        If chkUnUse.Enabled Then
            htParam.Item("Attribute") = IIf(chkUnUse.Checked, "Hide", "Enable")
        Else
            htParam.Item("Attribute") = Me.ItemData("Attribute").ToString
        End If
        If uctInputLength.Enabled Then
            htParam.Item("Length") = uctInputLength.txtValue.Text
        Else
            htParam.Item("Length") = Me.ItemData("Length").ToString
        End If

        gLogger.WriteInfo4EndMethod()
        Return htParam
    End Function

    ''' <summary>
    ''' 項目リストデータの更新
    ''' </summary>
    Private Sub BatchUpdateItemList()
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        Dim dtItemList As DataTable = TryCast(TryCast(Me.uctItemDataList.dgvItemList.DataSource, BindingSource).DataSource, DataTable)
        ' Every remaining row is written with one updateItemList call, changed or not; Deleted and
        ' Detached rows are skipped.
        For Each r As DataRow In dtItemList.Rows
            If (r.RowState = DataRowState.Deleted) = False And (r.RowState = DataRowState.Detached) = False Then
                htParam.Clear()
                htParam.Item("ShapeId") = r("ShapeId").ToString
                htParam.Item("ItemId") = r("ItemId").ToString
                htParam.Item("Id") = r("Id").ToString
                htParam.Item("Value") = r("Value").ToString

                clsSQLExec.Update.updateItemList(htParam)
            End If
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' クロスマトリックスデータ削除登録
    ''' </summary>
    Private Sub DeleteInsertItemCrossMatrix(p_htParam As Hashtable)
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        htParam.Item("ShapeId") = ItemData("ShapeId")
        htParam.Item("ItemId") = ItemData("Id")

        '項目のクロスマトリックス全削除
        clsSQLExec.Delete.deleteItemCrossMatrix(htParam)

        ' Rows are re-inserted only for the cross-matrix type; for any other type the delete alone
        ' clears them. With three rows in EditCrossMatrixData this makes one delete and three
        ' inserts.
        If ItemData("Type").ToString = clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX Then
            'クロスマトリックスデータ登録
            For Each r As DataRow In Me.EditCrossMatrixData.Rows
                htParam.Clear()
                ' Keys are taken from each edited row, not from ItemData.
                htParam.Item("ShapeId") = r("ShapeId").ToString
                htParam.Item("ItemId") = r("ItemId").ToString
                htParam.Item("X_ItemId") = r("X_ItemId").ToString
                htParam.Item("Y_ItemId") = r("Y_ItemId").ToString
                htParam.Item("X_Value") = r("X_Value").ToString
                htParam.Item("Y_Value") = r("Y_Value").ToString
                htParam.Item("Value") = r("Value").ToString
                clsSQLExec.Insert.insertItemCrossMatrix(htParam)
            Next
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub
End Class
