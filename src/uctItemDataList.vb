''' <summary>
''' 項目のデータリスト(Value列のDataTableをBindingSource経由で表示・編集する)
''' </summary>
Public Class uctItemDataList
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblDataList As System.Windows.Forms.Label
    Friend WithEvents dgvItemList As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' The context menu is the only way rows are added, removed or reordered, since user add and
    ''' delete on the grid are turned off below.
    ''' </summary>
    Friend WithEvents cmsDataList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmDataListAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDataListDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDataListUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDataListDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDataListBatchInput As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()
        Me.lblDataList = New System.Windows.Forms.Label()
        Me.dgvItemList = New System.Windows.Forms.DataGridView()
        Me.cmsDataList = New System.Windows.Forms.ContextMenuStrip()
        Me.tsmDataListAdd = New System.Windows.Forms.ToolStripMenuItem("Add")
        Me.tsmDataListDel = New System.Windows.Forms.ToolStripMenuItem("Delete")
        Me.tsmDataListUp = New System.Windows.Forms.ToolStripMenuItem("Up")
        Me.tsmDataListDown = New System.Windows.Forms.ToolStripMenuItem("Down")
        Me.tsmDataListBatchInput = New System.Windows.Forms.ToolStripMenuItem("Batch Input")
        Me.SuspendLayout()
        Me.tsmDataListAdd.Name = "tsmDataListAdd"
        Me.tsmDataListDel.Name = "tsmDataListDel"
        Me.tsmDataListUp.Name = "tsmDataListUp"
        Me.tsmDataListDown.Name = "tsmDataListDown"
        Me.tsmDataListBatchInput.Name = "tsmDataListBatchInput"
        Me.cmsDataList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDataListAdd, Me.tsmDataListDel, Me.tsmDataListUp, Me.tsmDataListDown, Me.tsmDataListBatchInput})
        Me.lblDataList.Location = New System.Drawing.Point(0, 0)
        Me.lblDataList.Name = "lblDataList"
        Me.lblDataList.Size = New System.Drawing.Size(200, 18)
        Me.dgvItemList.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.dgvItemList.AllowUserToAddRows = False
        Me.dgvItemList.AllowUserToDeleteRows = False
        ' With headers hidden and Fill sizing, the single visible Value column spans the grid's
        ' width.
        Me.dgvItemList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvItemList.ColumnHeadersVisible = False
        Me.dgvItemList.ContextMenuStrip = Me.cmsDataList
        Me.dgvItemList.Location = New System.Drawing.Point(0, 20)
        Me.dgvItemList.Name = "dgvItemList"
        Me.dgvItemList.RowHeadersVisible = False
        Me.dgvItemList.Size = New System.Drawing.Size(320, 190)
        Me.Controls.Add(Me.lblDataList)
        Me.Controls.Add(Me.dgvItemList)
        Me.Size = New System.Drawing.Size(320, 210)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' 表示するValue列以外を隠し、メニューの文言を設定する
    ''' </summary>
    Private Sub dgvItemList_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles dgvItemList.DataBindingComplete
        ' Runs after each binding; only a column bound to Value stays visible, so a table without
        ' a Value column shows no cells.
        For Each objColumn As DataGridViewColumn In dgvItemList.Columns
            objColumn.Visible = (objColumn.DataPropertyName = "Value")
        Next
        For Each objItem As ToolStripItem In cmsDataList.Items
            ' Localize can be Nothing, and items without an entry keyed by their Name keep the
            ' English text given in New.
            If Localize IsNot Nothing AndAlso Localize.ItemExist(objItem.Name) Then objItem.Text = Localize(objItem.Name)
        Next
    End Sub

    Private ReadOnly Property dtList As DataTable
        Get
            ' Requires DataSource to be a BindingSource over a DataTable; a plain DataTable as
            ' DataSource makes the first TryCast give Nothing and this property throw.
            Return TryCast(TryCast(dgvItemList.DataSource, BindingSource).DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' 行追加(末尾)
    ''' </summary>
    Private Sub tsmDataListAdd_Click(sender As Object, e As EventArgs) Handles tsmDataListAdd.Click
        Dim drNew As DataRow = dtList.NewRow
        drNew("Value") = ""
        dtList.Rows.Add(drNew)
        ' Puts the cursor on the Value cell of the last grid row so the user can type into the new
        ' row.
        dgvItemList.CurrentCell = dgvItemList.Rows(dgvItemList.Rows.Count - 1).Cells("Value")
    End Sub

    ''' <summary>
    ''' 選択行削除
    ''' </summary>
    Private Sub tsmDataListDel_Click(sender As Object, e As EventArgs) Handles tsmDataListDel.Click
        If dgvItemList.CurrentRow Is Nothing Then Return
        ' Commits a cell still being edited before the row goes away.
        dgvItemList.EndEdit()
        ' DataRow.Delete removes a row added since the last AcceptChanges, but only marks a loaded
        ' row Deleted, leaving it in the table; the bound view hides it either way.
        CType(dgvItemList.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
    End Sub

    Private Sub tsmDataListUp_Click(sender As Object, e As EventArgs) Handles tsmDataListUp.Click
        moveRow(-1)
    End Sub

    Private Sub tsmDataListDown_Click(sender As Object, e As EventArgs) Handles tsmDataListDown.Click
        moveRow(1)
    End Sub

    ''' <summary>
    ''' 選択行の値を隣の行と入れ替える
    ''' </summary>
    Private Sub moveRow(ByVal p_intStep As Integer)
        If dgvItemList.CurrentRow Is Nothing Then Return
        ' Ends the edit first so a value still being typed moves with its row.
        dgvItemList.EndEdit()
        Dim intFrom As Integer = dgvItemList.CurrentRow.Index
        Dim intTo As Integer = intFrom + p_intStep
        ' With 3 rows, Up on row 0 gives -1 and Down on row 2 gives 3, so both return without
        ' change.
        If intTo < 0 OrElse intTo >= dgvItemList.Rows.Count Then Return
        Dim drFrom As DataRow = CType(dgvItemList.Rows(intFrom).DataBoundItem, DataRowView).Row
        Dim drTo As DataRow = CType(dgvItemList.Rows(intTo).DataBoundItem, DataRowView).Row
        ' Only the Value fields are swapped, not the DataRows: with values A, B, C, Down on A
        ' gives B, A, C, both rows become Modified and any other columns stay put.
        Dim objValue As Object = drFrom("Value")
        drFrom("Value") = drTo("Value")
        drTo("Value") = objValue
        ' The cursor follows the moved value, so repeated Up or Down keeps moving the same entry.
        dgvItemList.CurrentCell = dgvItemList.Rows(intTo).Cells("Value")
    End Sub

    ''' <summary>
    ''' 区切り文字(MultiDataDelimiter)で区切った値をまとめて追加する
    ''' </summary>
    Private Sub tsmDataListBatchInput_Click(sender As Object, e As EventArgs) Handles tsmDataListBatchInput.Click
        Dim strDelimiter As String = gSe("MultiDataDelimiter").ToString
        ' Cancel returns an empty string, which splits into one blank piece and so adds nothing.
        Dim strInput As String = InputBox("「" & strDelimiter & "」区切りで入力してください。", tsmDataListBatchInput.Text)
        For Each strValue As String In Split(strInput, strDelimiter)
            ' With a comma as delimiter, the input a, b,,c adds a, b and c: pieces are trimmed and
            ' blank ones skipped.
            If strValue.Trim <> "" Then
                Dim drNew As DataRow = dtList.NewRow
                drNew("Value") = strValue.Trim
                ' Batch rows are appended at the end; unlike Add, the cursor is not moved.
                dtList.Rows.Add(drNew)
            End If
        Next
    End Sub
End Class
