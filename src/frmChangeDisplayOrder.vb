''' <summary>
''' 親項目(タブページ・拡張項目分類・工程情報)の子項目の表示順序を変更する。グループの項目と
''' グループに所属する全図形の項目の DisplayOrder を書き換え、結果は Owner の RefreshTreeNodeFlag で返す。
''' </summary>
Public Class frmChangeDisplayOrder

    ''' <summary>子項目を並べ替える親項目</summary>
    Public Property ItemData As DataRow

    ''' <summary>lstItem と同じ順の子項目</summary>
    Private pChildRows As New List(Of DataRow)

    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            ' Owner must be a frmGroupShapeList. Both Load and OK write its RefreshTreeNodeFlag.
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Private Sub frmChangeDisplayOrder_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        ' Children are found by the parent's ShapeId and Id.
        Dim htParam As New Hashtable
        htParam("ParentItemShapeId") = Me.ItemData("ShapeId")
        htParam("ParentItemId") = Me.ItemData("Id")
        For Each dr As DataRow In clsSQLExec.Query.getChildGroupItem(htParam).Rows
            ' pChildRows and lstItem are kept in the same index order; moveItem and updateData
            ' rely on this.
            pChildRows.Add(dr)
            Me.lstItem.Items.Add(dr("DispName").ToString())
        Next
        If Me.lstItem.Items.Count > 0 Then
            ' The first row is selected so that Up and Down work at once.
            Me.lstItem.SelectedIndex = 0
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択行を1つ上へ
    ''' </summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        gLogger.WriteInfo4StartMethod()

        ' SelectedIndex is -1 when nothing is selected, and moveItem then does nothing.
        Me.moveItem(Me.lstItem.SelectedIndex, -1)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択行を1つ下へ
    ''' </summary>
    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        gLogger.WriteInfo4StartMethod()

        Me.moveItem(Me.lstItem.SelectedIndex, 1)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 指定行を p_intStep だけ移動する。範囲外へは移動しない
    ''' </summary>
    Private Sub moveItem(p_intIndex As Integer, p_intStep As Integer)
        gLogger.WriteInfo4StartMethod()

        Dim intNewIndex As Integer = p_intIndex + p_intStep
        ' With 3 rows, index 2 and step +1 give 3, which is not below 3, so nothing moves. Index 0
        ' with step -1 gives -1 and is also ignored.
        If p_intIndex >= 0 AndAlso intNewIndex >= 0 AndAlso intNewIndex < pChildRows.Count Then
            Dim dr As DataRow = pChildRows(p_intIndex)
            pChildRows.RemoveAt(p_intIndex)
            pChildRows.Insert(intNewIndex, dr)
            Me.lstItem.Items.RemoveAt(p_intIndex)
            ' The list text is rebuilt from the moved row, which keeps both lists aligned.
            Me.lstItem.Items.Insert(intNewIndex, dr("DispName").ToString())
            ' The selection follows the moved row, so repeated clicks keep moving the same item.
            Me.lstItem.SelectedIndex = intNewIndex
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' If the confirmation is declined, the database and the tree flag set in Load stay
        ' unchanged.
        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Edit, "", True, "(※グループ内の全図形の項目も自動的に更新されます。)") Then Exit Sub

        Me.updateData()

        '' Tree 表示更新に必要なフラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = True

        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 表示順序更新処理(一覧の順に 1 から振り直す)
    ''' </summary>
    Private Sub updateData()
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            Dim htParam As New Hashtable
            ' The parent item's ShapeId is used as the group id. The group's shapes are fetched
            ' once, before the loop.
            htParam("GroupId") = Me.ItemData("ShapeId")
            Dim dtGroupList As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(htParam)

            ' Orders are renumbered 1..n from the list. A list of C, A, B gives C=1, A=2, B=3.
            For intIndex As Integer = 0 To pChildRows.Count - 1
                htParam("ShapeId") = pChildRows(intIndex)("ShapeId")
                htParam("Id") = pChildRows(intIndex)("Id")
                htParam("DisplayOrder") = intIndex + 1
                ' The same htParam is reused: Id and DisplayOrder stay for the inner loop, and
                ' only ShapeId is overwritten per shape, then reset from the next child.
                clsSQLExec.Update.ChangeOrderNoGroupItem(htParam)

                '' グループに所属する図形の項目
                For Each drList As DataRow In dtGroupList.Rows
                    ' Each shape's item has the child's Id under that shape's ShapeId.
                    htParam("ShapeId") = drList("ShapeId")
                    clsSQLExec.Update.ChangeOrderNoItem(htParam)
                Next
            Next

            ' Everything is committed together. An exception rolls back all updates and is
            ' rethrown, so cmdOk never sets the tree flag to True.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
