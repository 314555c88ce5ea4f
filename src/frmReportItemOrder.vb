''' <summary>
''' 帳票出力設定：帳票テンプレートのリスト項目（ListConfigItem）の出力順・置換値・出力フラグを設定する
''' </summary>
Public Class frmReportItemOrder
    ''' <summary>
    ''' init looks this name up as the template's Name key and reads the first matching row, so it
    ''' has to be set before the form loads.
    ''' </summary>
    Public Property ExcelFileName As String

    ''' <summary>
    ''' 画面だけで使う列（チェックボックスとDispName）。The stored flags stay in their own columns
    ''' until the save writes the changed ones with the flag updates.
    ''' </summary>
    Private Const COL_DISPNAME As String = "DispName"
    ''' <summary>
    ''' Output is true when OutputKind equals OutputKind_ON, Import when ImportCheck is "1", and
    ''' Target when ImportTarget equals ImportTarget_ON; editData maps each changed one back to its
    ''' stored column.
    ''' </summary>
    Private Const COL_OUTPUT As String = "Output"
    Private Const COL_IMPORT As String = "Import"
    Private Const COL_TARGET As String = "Target"

    ''' <summary>
    ''' Template ID read from the ExcelFile row; used as DrawTypeID to pick the list items and
    ''' passed on to the replace-value dialog.
    ''' </summary>
    Private m_strDrawTypeID As String
    ''' <summary>
    ''' Holds the rows of every list of the template in one table, and stays Nothing when the
    ''' template has no list. After init its Original versions are the loaded values that isChanged
    ''' compares against.
    ''' </summary>
    Private m_dtListConfigItem As DataTable
    ''' <summary>
    ''' Bound to the grid, sorted by ColNo and filtered to one list, so grid row indexes and view
    ''' indexes match; moveItem depends on that.
    ''' </summary>
    Private m_dvListConfigItem As DataView
    ''' <summary>
    ''' Group items searched by CustomDataName to get a display name, a Type and a ShapeId for a
    ''' list item.
    ''' </summary>
    Private m_dtGroupItem As DataTable

    Private Sub frmReportItemOrder_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        For Each objColumn As DataGridViewColumn In dgvListConfigItem.Columns
            ' Each grid column's header text is looked up by the column's own name.
            objColumn.HeaderText = Localize.Item(objColumn.Name)
        Next
        uctExcelFileName.txtValue.ReadOnly = True
        uctExcelFileName.txtValue.Text = ExcelFileName
        init()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 帳票テンプレートのリスト項目を読み込む。All lists of the template are held in one table;
    ''' the grid shows the chosen list in ColNo order.
    ''' </summary>
    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        Dim ht As New Hashtable
        ht(clsTableExcelFile.Column.Name) = ExcelFileName
        ' Takes the ID from the first row the name query returns.
        m_strDrawTypeID = clsSQLExec.Query.getExcelFileByPrimaryKey(ht).Rows(0)(clsTableExcelFile.Column.ID).ToString
        m_dtGroupItem = clsSQLExec.Query.getGroupItemReport()

        Dim lstListName As New List(Of String)
        ' Collects the distinct list names for this template in first-seen order; for example,
        ' rows with names A, B, A give [A, B].
        For Each drItem As DataRow In clsSQLExec.Query.getListConfigItemDataALL().Rows
            If drItem(clsTableListConfigItem.Column.DrawTypeID).ToString = m_strDrawTypeID AndAlso Not lstListName.Contains(drItem(clsTableListConfigItem.Column.ListName).ToString) Then
                lstListName.Add(drItem(clsTableListConfigItem.Column.ListName).ToString)
            End If
        Next

        For Each strListName As String In lstListName
            ht.Clear()
            ht(clsTableListConfigItem.Column.DrawTypeID) = m_strDrawTypeID
            ht(clsTableListConfigItem.Column.ListName) = strListName
            Dim dt As DataTable = clsSQLExec.Query.getListConfigItemData(ht)
            ' The first list's table becomes the store and fixes its schema; the tables for later
            ' lists are merged into it.
            If m_dtListConfigItem Is Nothing Then
                m_dtListConfigItem = dt
            Else
                m_dtListConfigItem.Merge(dt)
            End If
        Next

        ' Nothing here means no list name was found, so the view is never built and setListFilter
        ' returns early.
        If m_dtListConfigItem Is Nothing Then
            ' 設定できるリストが無い
            cmdReportItemUp.Enabled = False
            cmdReportItemDown.Enabled = False
            cmdReplaceValue.Enabled = False
            cmdOk.Enabled = False
            gLogger.WriteInfo4EndMethod()
            Exit Sub
        End If

        ' The screen columns are added once, after all lists are merged, and then filled row by
        ' row.
        m_dtListConfigItem.Columns.Add(COL_DISPNAME, GetType(String))
        m_dtListConfigItem.Columns.Add(COL_OUTPUT, GetType(Boolean))
        m_dtListConfigItem.Columns.Add(COL_IMPORT, GetType(Boolean))
        m_dtListConfigItem.Columns.Add(COL_TARGET, GetType(Boolean))
        For Each drItem As DataRow In m_dtListConfigItem.Rows
            Dim drGroupItem As DataRow = getGroupItem(drItem)
            ' Uses the group item's DispName when one matches, otherwise falls back to the item's
            ' CustomDataName.
            drItem(COL_DISPNAME) = If(drGroupItem Is Nothing, drItem(clsTableListConfigItem.Column.CustomDataName).ToString, drGroupItem("DispName").ToString)
            drItem(COL_OUTPUT) = drItem(clsTableListConfigItem.Column.OutputKind).ToString = CStr(clsTableListConfigItem.OutputKind_ON)
            drItem(COL_IMPORT) = drItem(clsTableListConfigItem.Column.ImportCheck).ToString = "1"
            drItem(COL_TARGET) = drItem(clsTableListConfigItem.Column.ImportTarget).ToString = clsTableListConfigItem.ImportTarget_ON
        Next
        ' Filling the added columns marks the rows Modified. AcceptChanges resets them to
        ' Unchanged and makes these values Original, so editData only saves rows the user has
        ' changed.
        m_dtListConfigItem.AcceptChanges()

        m_dvListConfigItem = New DataView(m_dtListConfigItem)
        ' Sorting by ColNo means that swapping ColNo values in moveItem is what reorders the rows
        ' on screen.
        m_dvListConfigItem.Sort = clsTableListConfigItem.Column.ColNo
        ' The drop-down lists the names in first-seen order. The filter is applied before the grid
        ' is bound.
        uctListName.ddlValue.DataSource = lstListName
        setListFilter()
        dgvListConfigItem.DataSource = m_dvListConfigItem

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub uctListName_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctListName.DDL_SelectedValueChanged
        setListFilter()
    End Sub

    ''' <summary>
    ''' 選択したリストの項目だけを表示する
    ''' </summary>
    Private Sub setListFilter()
        ' Returns early while no view exists, either before init has built it or when there are no
        ' lists, and also when nothing is selected.
        If m_dvListConfigItem Is Nothing OrElse uctListName.ddlValue.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' Commits any pending edit before the row being edited can be hidden by the new filter.
        endRowEdit()
        ' Single quotes are doubled for the filter literal, so O'Brien becomes 'O''Brien'.
        m_dvListConfigItem.RowFilter = clsTableListConfigItem.Column.ListName & " = '" & Replace(uctListName.ddlValue.SelectedValue.ToString, "'", "''") & "'"
    End Sub

    ''' <summary>
    ''' 帳票項目のグループ項目（CustomDataNameが一致する最初の行）。Nothing when the column is
    ''' not an item of any group.
    ''' </summary>
    Private Function getGroupItem(p_drItem As DataRow) As DataRow
        ' Uses the same quote doubling as the list filter; when several group items share the
        ' name, only the first is used.
        Dim drGroupItems As DataRow() = m_dtGroupItem.Select("CustomDataName = '" & Replace(p_drItem(clsTableListConfigItem.Column.CustomDataName).ToString, "'", "''") & "'")
        If drGroupItems.Length = 0 Then
            Return Nothing
        End If
        Return drGroupItems(0)
    End Function

    Private Function getCurrentItem() As DataRow
        If dgvListConfigItem.CurrentRow Is Nothing Then
            Return Nothing
        End If
        ' Goes through DataRowView to reach the underlying DataRow, so edits land in
        ' m_dtListConfigItem.
        Return CType(dgvListConfigItem.CurrentRow.DataBoundItem, DataRowView).Row
    End Function

    ''' <summary>
    ''' グリッドで編集中の行を確定する
    ''' </summary>
    Private Sub endRowEdit()
        ' The grid EndEdit pushes the cell value into the row, and DataRow.EndEdit turns proposed
        ' values into current ones. Without this, RowState and isChanged would miss the last edit.
        dgvListConfigItem.EndEdit()
        For Each drItem As DataRow In m_dtListConfigItem.Rows
            drItem.EndEdit()
        Next
    End Sub

    Private Sub cmdReportItemUp_Click(sender As Object, e As EventArgs) Handles cmdReportItemUp.Click
        ' -1 moves the item one row up in view order, and 1 moves it one row down.
        moveItem(-1)
    End Sub

    Private Sub cmdReportItemDown_Click(sender As Object, e As EventArgs) Handles cmdReportItemDown.Click
        moveItem(1)
    End Sub

    ''' <summary>
    ''' 選択行を隣の行と入れ替える（ColNoを交換する）
    ''' </summary>
    Private Sub moveItem(p_intStep As Integer)
        gLogger.WriteInfo4StartMethod()

        If dgvListConfigItem.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' Commits edits first so the swap works on current values.
        endRowEdit()
        Dim intIndex As Integer = dgvListConfigItem.CurrentRow.Index
        Dim intOther As Integer = intIndex + p_intStep
        ' At the top row going up, or the bottom row going down, nothing happens.
        If intOther < 0 OrElse intOther >= m_dvListConfigItem.Count Then
            Exit Sub
        End If

        Dim drItem As DataRow = m_dvListConfigItem(intIndex).Row
        Dim drOther As DataRow = m_dvListConfigItem(intOther).Row
        ' For example, if the item has ColNo 3 and the row below has 4, the item becomes 4 and the
        ' other 3. The sorted view then re-sorts and the two rows trade places. When both ColNo
        ' values are equal the order stays as it was.
        Dim objColNo As Object = drItem(clsTableListConfigItem.Column.ColNo)
        drItem(clsTableListConfigItem.Column.ColNo) = drOther(clsTableListConfigItem.Column.ColNo)
        drOther(clsTableListConfigItem.Column.ColNo) = objColNo
        ' After the re-sort the moved item sits at intOther, so the selection follows it and
        ' repeated clicks keep moving the same item.
        dgvListConfigItem.CurrentCell = dgvListConfigItem.Rows(intOther).Cells(colReportDispName.Index)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 置換値の設定。Only items with a data list have values to replace.
    ''' </summary>
    Private Sub cmdReplaceValue_Click(sender As Object, e As EventArgs) Handles cmdReplaceValue.Click
        gLogger.WriteInfo4StartMethod()

        Dim drItem As DataRow = getCurrentItem()
        If drItem Is Nothing Then
            Exit Sub
        End If
        Dim drGroupItem As DataRow = getGroupItem(drItem)
        ' A warning is shown when the item has no group item or the group item's Type is not a
        ' list data input type.
        If drGroupItem Is Nothing OrElse Not clsTableItem.isListDataInputType(drGroupItem("Type").ToString, False) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, CStr(Localize("ReplaceValueNotList")), Nothing)
            Exit Sub
        End If

        ' The dialog gets the template ID, the item's name, the group's ShapeId, an empty
        ' paraVarious and the current EditData. Only OK writes the result back, which marks the
        ' row Modified for editData.
        Using frm As New frmSetReplaceValue
            frm.paraDrawTypeID = m_strDrawTypeID
            frm.paraCustomDataName = drItem(clsTableListConfigItem.Column.CustomDataName).ToString
            frm.paraGroupID = drGroupItem("ShapeId").ToString
            frm.paraVarious = ""
            frm.paraReplaceValue = drItem(clsTableListConfigItem.Column.EditData).ToString
            If frm.ShowDialog(Me) = DialogResult.OK Then
                drItem(clsTableListConfigItem.Column.EditData) = frm.paraReplaceValue
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' Commits grid edits before confirming so they are part of the save.
        endRowEdit()
        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
            editData()
            ' Runs only after editData returns; if it throws, the exception passes through and the
            ' Cancel click is never raised.
            cmdCancel.PerformClick()
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 変更した行の出力順・置換値と出力フラグを1トランザクションで更新する
    ''' </summary>
    Private Sub editData()
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            ' RowState alone can flag rows whose values ended up as they started, for example an
            ' item moved down and back up. The isChanged checks below decide which updates
            ' actually run.
            For Each drItem As DataRow In m_dtListConfigItem.Rows
                If drItem.RowState <> DataRowState.Modified Then
                    Continue For
                End If
                ' ht carries the current value of every column, screen-only ones included, and
                ' each flag update below overwrites its own key.
                Dim ht As New Hashtable
                For Each objColumn As DataColumn In m_dtListConfigItem.Columns
                    ht(objColumn.ColumnName) = drItem(objColumn)
                Next

                ' ColNo and EditData share one update; either change triggers it.
                If isChanged(drItem, clsTableListConfigItem.Column.ColNo) OrElse isChanged(drItem, clsTableListConfigItem.Column.EditData) Then
                    clsSQLExec.Update.updateListConfigItem(ht)
                End If
                If isChanged(drItem, COL_OUTPUT) Then
                    ht(clsTableListConfigItem.Column.OutputKind) = If(CBool(drItem(COL_OUTPUT)), clsTableListConfigItem.OutputKind_ON, clsTableListConfigItem.OutputKind_OFF)
                    clsSQLExec.Update.updateOutputKind(ht)
                End If
                If isChanged(drItem, COL_IMPORT) Then
                    ' Writes 1 or 0, matching the "1" test used when the flag was loaded.
                    ht(clsTableListConfigItem.Column.ImportCheck) = If(CBool(drItem(COL_IMPORT)), 1, 0)
                    clsSQLExec.Update.updateImportCheck(ht)
                End If
                If isChanged(drItem, COL_TARGET) Then
                    ht(clsTableListConfigItem.Column.ImportTarget) = If(CBool(drItem(COL_TARGET)), clsTableListConfigItem.ImportTarget_ON, clsTableListConfigItem.ImportTarget_OFF)
                    clsSQLExec.Update.updateImportTarget(ht)
                End If
            Next

            ' Everything commits together; any failure rolls back all rows and is rethrown to
            ' cmdOk_Click.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Function isChanged(p_drItem As DataRow, p_strColumn As String) As Boolean
        ' Equals on the boxed values compares content, so an Integer 3 equals 3 and DBNull equals
        ' DBNull. This relies on the Original version that AcceptChanges created in init.
        Return Not p_drItem(p_strColumn, DataRowVersion.Original).Equals(p_drItem(p_strColumn, DataRowVersion.Current))
    End Function

End Class
