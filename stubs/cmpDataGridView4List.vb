' Stand-in for the maker's shared library ProDMCommonAddin (cmpDataGridView4List), which can't be had: only the members ProDMAdminkit calls.
Namespace ProDMCommonAddin

    ''' <summary>
    ''' 一覧用DataGridView。The Col* arrays describe one column each, by index; SetInitGrid builds
    ''' the columns and a DataTable from them and binds the grid to that table.
    ''' </summary>
    Public Class cmpDataGridView4List
        Inherits DataGridView

        ''' <summary>列見出し</summary>
        Public Property ColHeader As String()
        ''' <summary>列幅（0以下は既定の幅）</summary>
        Public Property ColLength As Integer()
        ''' <summary>読み取り専用フラグ</summary>
        Public Property ColReadOnly As Boolean()
        ''' <summary>列名（DataTableの列名を兼ねる）</summary>
        Public Property ColName As String()
        ''' <summary>表示・非表示フラグ</summary>
        Public Property ColVisible As Boolean()
        ''' <summary>データの配置</summary>
        Public Property ColDataAlign As DataGridViewContentAlignment()
        ''' <summary>データ型（Nothingは String）</summary>
        Public Property ColDataType As Type()
        ''' <summary>最大入力文字数（0以下は制限なし）</summary>
        Public Property ColMaxlength As Integer()
        ''' <summary>列見出しのツールチップ</summary>
        Public Property ColDataRowHeaderToolHeader As String()
        Public Property dsBindingSource As BindingSource
        ''' <summary>SetInitGridで作成したDataTable（DataSourceと同じ）</summary>
        Public Property dtTable As DataTable

        ''' <summary>
        ''' グリッドの初期化。The grid's DataSource becomes the DataTable itself, since callers
        ''' read it back with "Dim dt As DataTable = dgv.DataSource" and add rows to it.
        ''' </summary>
        Public Sub SetInitGrid()
            Dim dt As New DataTable
            Me.AutoGenerateColumns = False
            Me.DataSource = Nothing
            ' back to the first column: Mono's grid takes its first shown column from the bar in OnResize
            Me.HorizontalScrollBar.Value = 0
            Me.OnResize(EventArgs.Empty)
            Me.Columns.Clear()

            For intCol As Integer = 0 To ColName.Length - 1
                Dim typData As Type = GetType(String)
                If ColDataType IsNot Nothing AndAlso ColDataType(intCol) IsNot Nothing Then
                    typData = ColDataType(intCol)
                End If
                dt.Columns.Add(ColName(intCol), typData)

                Dim col As New DataGridViewTextBoxColumn
                col.Name = ColName(intCol)
                col.DataPropertyName = ColName(intCol)
                If ColHeader IsNot Nothing Then col.HeaderText = ColHeader(intCol)
                If ColLength IsNot Nothing AndAlso ColLength(intCol) > 0 Then col.Width = ColLength(intCol)
                If ColReadOnly IsNot Nothing Then col.ReadOnly = ColReadOnly(intCol)
                If ColVisible IsNot Nothing Then col.Visible = ColVisible(intCol)
                If ColDataAlign IsNot Nothing Then col.DefaultCellStyle.Alignment = ColDataAlign(intCol)
                If ColMaxlength IsNot Nothing AndAlso ColMaxlength(intCol) > 0 Then col.MaxInputLength = ColMaxlength(intCol)
                If ColDataRowHeaderToolHeader IsNot Nothing Then col.ToolTipText = ColDataRowHeaderToolHeader(intCol)
                Me.Columns.Add(col)
            Next

            dtTable = dt
            Me.DataSource = dt
        End Sub

        Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
            Return New RowCollection4List(Me)
        End Function

        ''' <summary>
        ''' Rows.Remove on a bound row deletes its data row, and the grid row goes with it, as the
        ''' callers' delete buttons expect (Mono's grid would only drop the grid row).
        ''' </summary>
        Private Class RowCollection4List
            Inherits DataGridViewRowCollection

            Public Sub New(p_dgv As DataGridView)
                MyBase.New(p_dgv)
            End Sub

            Public Overrides Sub Remove(p_row As DataGridViewRow)
                Dim drv As DataRowView = TryCast(p_row.DataBoundItem, DataRowView)
                If drv Is Nothing Then
                    MyBase.Remove(p_row)
                Else
                    drv.Delete()
                End If
            End Sub
        End Class

    End Class

End Namespace
