''' <summary>
''' 欄外記載設定。図形グループの項目ごとに欄外へ記載するか(MemoCheck)を設定し、グループに所属する
''' 全図形の項目にも反映する。
''' </summary>
Public Class frmShapeMemo

    ''' <summary>図形グループ(Id, Name)</summary>
    Public Property ItemData As DataRow

    ''' <summary>clstItem と同じ順の項目</summary>
    Private pMemoItem As DataTable

    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            ' Resolves to Nothing when the owner is not a frmGroupShapeList.
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Private Sub frmShapeMemo_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        Me.uctShapeGroupName.txtValue.Text = Me.ItemData("Name").ToString()

        '' システム内部の項目を除くグループの項目
        Dim htParam As New Hashtable
        htParam("ShapeId") = Me.ItemData("Id")
        ' Row i of pMemoItem and item i of clstItem refer to the same item; updateData pairs them
        ' by that index.
        pMemoItem = clsSQLExec.Query.getGroupItem4Memo(htParam)
        For Each dr As DataRow In pMemoItem.Rows
            ' An item starts checked when its MemoCheck text is "1".
            Me.clstItem.Items.Add(dr(clsTableGroupItem.Column.DispName).ToString(), dr(clsTableGroupItem.Column.MemoCheck).ToString() = "1")
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Edit, "", True, "(※グループ内の全図形の項目も自動的に更新されます。)") Then Exit Sub

        Me.updateData()

        '' Tree 表示更新に必要なフラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = True

        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 欄外記載の更新(グループの項目と所属する図形の項目)
    ''' </summary>
    Private Sub updateData()
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            Dim htParam As New Hashtable
            ' Makes one update call per item, whether or not its check state changed.
            For intIndex As Integer = 0 To pMemoItem.Rows.Count - 1
                htParam("ShapeId") = pMemoItem.Rows(intIndex)(clsTableGroupItem.Column.ShapeId)
                htParam("Id") = pMemoItem.Rows(intIndex)(clsTableGroupItem.Column.ID)
                ' The checked state of the same index becomes 1 or 0.
                htParam("MemoCheck") = IIf(Me.clstItem.GetItemChecked(intIndex), 1, 0)
                ' DispName4Memo is passed unchanged from the loaded row.
                htParam("DispName4Memo") = pMemoItem.Rows(intIndex)(clsTableGroupItem.Column.DispName4Memo)
                clsSQLExec.Update.updateShapeMemo(htParam)
            Next

            ' All item updates commit together; a failure rolls them all back and is rethrown.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
