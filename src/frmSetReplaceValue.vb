''' <summary>
''' Dialog for editing a list of replacement pairs: each pair is a replace text taken from a group's
''' item list and a variable taken from the "Report" settings. The result goes back through
''' paraReplaceValue as comma-separated "text=%SubCode%" entries. On Load, subInit reads the
''' settings, the group item named by paraCustomDataName and that item's list, then SetInitGrid lays
''' out the grid and inserts a combo column in front of each bound column. On Shown, SetRowData
''' turns the incoming paraReplaceValue into rows, after the grid has been built. The variable is
''' stored as the setting's SubCode; CellFormatting and ColumnChanging convert between that SubCode
''' and its display Value through m_dtVariousSetting.
''' </summary>
Public Class frmSetReplaceValue

    Public Class clsExItem
        Public Property ListType As String
        Public Property CustomDataName As String
        Public Property itemData As String

    End Class
    ''' <summary>
    ''' Grid and DataTable column names. ColumnChanging and CellFormatting compare against
    ''' colReplaceVariable, while the other methods use the literals "ReplaceText" and
    ''' "ReplaceVariable", which equal these values.
    ''' </summary>
    Public Class Column
        Public Const colReplaceText As String = "ReplaceText"
        Public Const colReplaceValue As String = "RelpaceValue"
        Public Const colReplaceVariable As String = "ReplaceVariable"
    End Class


    Private m_strConfirm As String
    Private m_strCustomData As String
    ''' <summary>
    ''' Settings read with code "Report". Their SubCode and Value columns feed the variable combo,
    ''' the ColumnChanging translation and the CellFormatting display.
    ''' </summary>
    Private m_dtVariousSetting As DataTable
    ''' <summary>
    ''' Group items of paraGroupID that carry paraCustomDataName. Only the Id of the first row is
    ''' used, to load m_dtGroupItemList.
    ''' </summary>
    Private m_dtGroupItem As DataTable
    ''' <summary>
    ''' Item list of that group item, bound to the replace text combo through its Value column. It
    ''' stays Nothing when getGroupItemListData skips the query.
    ''' </summary>
    Private m_dtGroupItemList As DataTable

    Private Const _cCODE_REPORT As String = "Report"

    ''' <summary>
    ''' Holds the incoming pairs read by SetRowData, and is overwritten with the edited pairs when
    ''' OK succeeds.
    ''' </summary>
    Public Property paraReplaceValue() As String
    ''' <summary>
    ''' SubCode prefix that limits which settings the variable combo offers and which ones
    ''' ColumnChanging matches.
    ''' </summary>
    Public Property paraVarious() As String
    Public Property paraCustomDataName() As String
    Public Property paraDrawTypeID() As String
    Public Property paraGroupID() As String

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub subInit()
        gLogger.WriteInfo4StartMethod()
        ' The order matters: getGroupItemListData reads both m_dtVariousSetting and m_dtGroupItem,
        ' so both earlier loads must run first.
        getVariousData()
        getGroupItemData()
        getGroupItemListData()

        ' Without a matching group item or any Report setting, the dialog can still be viewed but
        ' the pairs cannot be confirmed.
        If m_dtGroupItem Is Nothing OrElse m_dtGroupItem.Rows.Count = 0 OrElse m_dtVariousSetting Is Nothing OrElse m_dtVariousSetting.Rows.Count = 0 Then
            cmdOK.Enabled = False
        End If
        gLogger.WriteInfo4EndMethod()
    End Sub
    Private Sub SetInitGrid()
        Dim DataGridviewViewName() As String
        Dim dataGridviewColumnLength() As Integer
        Dim dataGridviewCellReadOnly() As Boolean
        Dim dataGridviewColumnName() As String
        Dim dataGridviewColumnDataType() As Type
        Dim dataGridviewColumnVisible() As Boolean
        Dim dataGridviewColDataAlign() As DataGridViewContentAlignment
        Dim dataGridviewToolTipText() As String
        Dim dataGridviewColMaxLength() As Integer

        gLogger.WriteInfo4StartMethod()
        '一覧表示
        DataGridviewViewName = {Localize.Item("dgvRelplaceText"),
                                    Localize.Item("dgvRelplaceValue"),
                                    Localize.Item("dgvRelplaceVariable")}

        dataGridviewColumnLength = {200, 50, 100}
        dataGridviewCellReadOnly = {False, False, False}
        dataGridviewColumnName = {Column.colReplaceText,
                                  Column.colReplaceValue,
                                  Column.colReplaceVariable}
        dataGridviewColumnDataType = {GetType(String),
                                      GetType(String),
                                      GetType(String)}
        ' The bound columns are hidden. The combo columns inserted later are bound to the same
        ' data properties and are the ones the user sees and edits.
        dataGridviewColumnVisible = {False, False, False}
        dataGridviewColDataAlign = {DataGridViewContentAlignment.MiddleLeft,
                                    DataGridViewContentAlignment.MiddleCenter,
                                    DataGridViewContentAlignment.MiddleLeft}
        dataGridviewToolTipText = {"",
                                   "",
                                   ""}
        dataGridviewColMaxLength = {200, 0, 200}

        dgvReplaceValueList.ColHeader = DataGridviewViewName
        dgvReplaceValueList.ColLength = dataGridviewColumnLength
        dgvReplaceValueList.ColReadOnly = dataGridviewCellReadOnly
        dgvReplaceValueList.ColName = dataGridviewColumnName
        dgvReplaceValueList.ColVisible = dataGridviewColumnVisible
        dgvReplaceValueList.ColDataAlign = dataGridviewColDataAlign
        dgvReplaceValueList.ColMaxlength = dataGridviewColMaxLength

        dgvReplaceValueList.Visible = True
        dgvReplaceValueList.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgvReplaceValueList.SetInitGrid()
        ' The handler is attached to the DataTable the grid exposes as DataSource after its
        ' SetInitGrid, so it has to come after that call. From then on, every write to the
        ' variable column goes through the Value-to-SubCode translation.
        AddHandler CType(dgvReplaceValueList.DataSource, DataTable).ColumnChanging, AddressOf dtReplaceValueList_ColumnChanging


        ' The variable combo goes in first, then the text combo at index 0. That gives the final
        ' order: text combo, text, value, variable combo, variable.
        InsComboVariousTarget()

        InsComboItemListTarget()

        gLogger.WriteInfo4EndMethod()

    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs)
        ' On a modal form, setting DialogResult closes the dialog and reports Cancel to the
        ' caller.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmSetReplaceValue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        ' subInit loads the data tables that SetInitGrid binds to the combo columns, so it must
        ' run first.
        subInit()
        SetInitGrid()
        tsmAddList.Text = Localize.Item("tsmDataListAdd")
        tsmDeleteList.Text = Localize.Item("tsmDataListDel")

        gLogger.WriteInfo4EndMethod()

    End Sub
    Private Sub SetRowData()
        Dim strReplaceValues() As String
        Dim strReplaceValue As String
        Dim dt As DataTable
        Dim dr As DataRow

        gLogger.WriteInfo4StartMethod()


        '既に入力されていた置換値をセットする
        strReplaceValue = paraReplaceValue
        ' Splits the stored pairs. For example, "A=%X%,B=%Y%" gives the rows (A, X) and (B, Y):
        ' the text before the first "=" is the replace text, and the next part with every "%"
        ' removed is the variable. Every non-empty piece needs an "=".
        strReplaceValues = paraReplaceValue.Split(",")

        dt = dgvReplaceValueList.DataSource

        For Each strReplaceValue In strReplaceValues
            ' Empty pieces, such as those from a trailing comma or an empty paraReplaceValue, add
            ' no row.
            If strReplaceValue <> "" Then
                dr = dt.NewRow
                dr.Item("ReplaceText") = strReplaceValue.Split("=")(0)
                dr.Item("ReplaceVariable") = strReplaceValue.Split("=")(1).Replace("%", "")
                dt.Rows.Add(dr)
            End If
        Next
        ' Marks the loaded rows as unchanged, so only later edits show as changes in the
        ' DataTable.
        dt.AcceptChanges()


        ' Full row selection is needed for tsmDeleteList, which removes the grid's SelectedRows.
        ' It is switched on only after the initial rows are in.
        dgvReplaceValueList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvReplaceValueList.ReadOnly = False
        dgvReplaceValueList.ColReadOnly(0) = False
        dgvReplaceValueList.Columns(0).ReadOnly = False

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub getVariousData()
        Dim hashParam As Hashtable

        gLogger.WriteInfo4StartMethod()

        hashParam = New Hashtable
        hashParam.Clear()
        ' Only settings whose Code is "Report" are read. Every other method that uses settings
        ' works on this subset.
        hashParam.Item("Code") = _cCODE_REPORT

        m_dtVariousSetting = clsSQLExec.Query.getVariousSettingByCode(hashParam)

        gLogger.WriteInfo4EndMethod()

    End Sub

    Private Sub getGroupItemData()
        Dim hashParam As Hashtable
        Dim dt As DataTable

        gLogger.WriteInfo4StartMethod()


        hashParam = New Hashtable
        hashParam.Clear()
        hashParam.Item("ShapeId") = paraGroupID
        hashParam.Item("Id") = Nothing
        hashParam.Item("AdminKitFlag") = Nothing

        dt = clsSQLExec.Query.getGroupItem(hashParam)

        ' With an empty paraCustomDataName, m_dtGroupItem stays Nothing. subInit then disables OK,
        ' and no item list is loaded.
        If paraCustomDataName <> "" Then
            ' m_dtGroupItem is filled only when paraCustomDataName is set, and is empty when no
            ' group item has that name. Quotes are doubled for the filter.
            m_dtGroupItem = New DataView(dt, "CustomDataName = '" & Replace(paraCustomDataName, "'", "''") & "' ", "", DataViewRowState.CurrentRows).ToTable
        End If


        gLogger.WriteInfo4EndMethod()

    End Sub

    Private Sub getGroupItemListData()
        Dim hashParam As Hashtable
        Dim lngItemId As Long

        gLogger.WriteInfo4StartMethod()

        hashParam = New Hashtable

        lngItemId = 0
        ' m_dtVariousSetting is read here without a Nothing check, so getVariousData must have set
        ' it. The query runs only when at least one setting and one group item exist.
        If m_dtVariousSetting.Rows.Count > 0 AndAlso m_dtGroupItem IsNot Nothing AndAlso m_dtGroupItem.Rows.Count > 0 Then
            hashParam.Clear()
            hashParam.Item("ShapeId") = paraGroupID
            ' Only the first matching group item's Id is used. The Id is converted from its text
            ' form to a Long and back to a String for the query.
            lngItemId = m_dtGroupItem.Rows(0).Item("Id").ToString


            m_dtGroupItemList = clsSQLExec.Query.getItemListData(paraGroupID, CStr(lngItemId), True)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub InsComboVariousTarget()
        Dim objComboColumn As DataGridViewComboBoxColumn
        Dim dt As DataTable
        Dim objDataGridView As DataGridView
        Dim objColumn As DataGridViewColumn

        objComboColumn = New DataGridViewComboBoxColumn
        ' Only settings whose SubCode starts with paraVarious are offered, none when no SubCode
        ' does. Single quotes are doubled so the value stays one literal in the filter expression.
        dt = New DataView(m_dtVariousSetting, "SubCode Like '" & Replace(paraVarious, "'", "''") & "%'", "", DataViewRowState.CurrentRows).ToTable()

        objDataGridView = dgvReplaceValueList
        ' The combo takes its header text and width from the hidden ReplaceVariable column and is
        ' inserted at that column's index, in front of it.
        objColumn = dgvReplaceValueList.Columns("ReplaceVariable")

        Try
            ' 新しい列を作成
            ' 見出しのフォントを現在指定されているデータグリッドビューのフォントと同じにする
            objComboColumn.HeaderCell.Style.Font = _
                New Font(objDataGridView.Font.Name, objDataGridView.Font.Size)
            ' データソースにDataTableを設定
            objComboColumn.DataSource = dt
            ' 見出しを設定
            objComboColumn.HeaderText = objColumn.HeaderText
            ' ソースにカラム名を指定
            objComboColumn.DataPropertyName = "ReplaceVariable"
            ' 幅を指定
            objComboColumn.Width = objColumn.Width
            ' 実際の設定値をCombobox のValueMemberで設定
            objComboColumn.ValueMember = "SubCode"
            ' 表示をCombobox のDisplayMemberで設定
            objComboColumn.DisplayMember = "Value"
            ' コントロールに追加
            objDataGridView.Columns.Insert(objColumn.Index, objComboColumn)
        Catch ex As Exception
            ' If an error occurs, the message is shown and the grid goes on without the variable
            ' combo column.
            MessageBox.Show(ex.Message, "一覧作成エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub InsComboItemListTarget()
        Dim objComboColumn As DataGridViewComboBoxColumn
        Dim dt As DataTable
        Dim objDataGridView As DataGridView
        Dim objColumn As DataGridViewColumn

        objComboColumn = New DataGridViewComboBoxColumn
        ' May be Nothing when no group item or setting was found, in which case the combo has no
        ' entries.
        dt = m_dtGroupItemList
        objDataGridView = dgvReplaceValueList
        objColumn = dgvReplaceValueList.Columns("ReplaceText")

        Try
            ' 新しい列を作成
            ' 見出しのフォントを現在指定されているデータグリッドビューのフォントと同じにする
            objComboColumn.HeaderCell.Style.Font = _
                New Font(objDataGridView.Font.Name, objDataGridView.Font.Size)
            ' データソースにDataTableを設定
            objComboColumn.DataSource = dt
            ' 見出しを設定
            objComboColumn.HeaderText = objColumn.HeaderText
            ' ソースにカラム名を指定
            objComboColumn.DataPropertyName = "ReplaceText"
            ' 幅を指定
            objComboColumn.Width = objColumn.Width
            ' 実際の設定値をCombobox のValueMemberで設定
            objComboColumn.ValueMember = "Value"
            ' 表示をCombobox のDisplayMemberで設定
            objComboColumn.DisplayMember = "Value"
            ' コントロールに追加
            objDataGridView.Columns.Insert(objColumn.Index, objComboColumn)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "一覧作成エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmSetReplaceValue_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Runs after Load, so the grid columns and the ColumnChanging handler are already in place
        ' when the stored pairs are added.
        SetRowData()
    End Sub

    ''' <summary>
    ''' 変更した値を即DataTableに反映するため
    ''' </summary>
    Private Sub dgvReplaceValueList_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvReplaceValueList.CurrentCellDirtyStateChanged
        Dim objDataGrid As DataGridView

        objDataGrid = CType(sender, DataGridView)
        With objDataGrid
            ' Column indexes shift as the two combo columns are inserted, so this fixed index 3 (the
            ' variable combo) depends on the insert order in SetInitGrid. Committing at once pushes
            ' a combo pick into the DataTable before the cell loses focus.
            If dgvReplaceValueList.CurrentCellAddress.X = 3 AndAlso dgvReplaceValueList.IsCurrentCellDirty Then
                '変更をコミットする
                dgvReplaceValueList.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End With

    End Sub

    ''' <summary>
    ''' 置換変数は SubCode で持つ（選んだ表示名 Value で渡されたときは、その設定の SubCode にする）
    ''' </summary>
    Private Sub dtReplaceValueList_ColumnChanging(sender As Object, e As DataColumnChangeEventArgs)
        ' Fires for every column change in the DataTable, including rows added by SetRowData and
        ' tsmAddList. All columns except the variable pass through untouched.
        If e.Column.ColumnName <> Column.colReplaceVariable Then Exit Sub
        ' Looks for a setting with the same SubCode prefix whose Value equals the proposed value.
        ' Appending "" turns a Nothing value into an empty string. For example, if the setting
        ' SubCode "AB1" has Value "Name", proposing "Name" stores "AB1".
        Dim drSetting() As DataRow = m_dtVariousSetting.Select("SubCode Like '" & Replace(paraVarious, "'", "''") & "%' AND Value = '" & Replace(e.ProposedValue & "", "'", "''") & "'")
        ' When several settings share the Value, the first one found wins. When none matches, the
        ' proposed value, for instance an existing SubCode, is kept as given.
        If drSetting.Length > 0 Then e.ProposedValue = drSetting(0)("SubCode")
    End Sub

    ''' <summary>
    ''' 置換変数の一覧には SubCode ではなく、その設定の表示名 Value を表示する
    ''' </summary>
    Private Sub dgvReplaceValueList_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvReplaceValueList.CellFormatting
        ' Both the hidden variable column and its combo are bound to ReplaceVariable, so checking
        ' the DataPropertyName covers both.
        If dgvReplaceValueList.Columns(e.ColumnIndex).DataPropertyName <> Column.colReplaceVariable Then Exit Sub
        ' An exact SubCode match is needed. An unknown or empty SubCode is shown as it is stored.
        Dim drSetting() As DataRow = m_dtVariousSetting.Select("SubCode = '" & Replace(e.Value & "", "'", "''") & "'")
        If drSetting.Length > 0 Then
            e.Value = drSetting(0)("Value")
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' 編集を始めたコンボには、その行の選択を表示する
    ''' </summary>
    Private Sub dgvReplaceValueList_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvReplaceValueList.EditingControlShowing
        ' New rows hold DBNull and are skipped. SelectedValue is matched against the combo's
        ' ValueMember: SubCode for the variable combo, Value for the text combo.
        If TypeOf e.Control Is ComboBox AndAlso Not IsDBNull(dgvReplaceValueList.CurrentCell.Value) Then
            CType(e.Control, ComboBox).SelectedValue = dgvReplaceValueList.CurrentCell.Value
        End If
    End Sub

    Private Sub tsmAddList_Click(sender As Object, e As EventArgs) Handles tsmAddList.Click
        Dim dt As DataTable
        Dim dr As DataRow
        dt = dgvReplaceValueList.DataSource

        ' A blank row is added only when the list is empty or the last row already has a replace
        ' text or a variable, so empty rows cannot pile up. DBNull cells give "" from ToString.
        If dgvReplaceValueList.Rows.Count <= 0 OrElse
            dgvReplaceValueList.Rows(dgvReplaceValueList.Rows.Count - 1).Cells(dgvReplaceValueList.Columns("ReplaceText").Index).Value.ToString <> "" OrElse
            dgvReplaceValueList.Rows(dgvReplaceValueList.Rows.Count - 1).Cells(dgvReplaceValueList.Columns("ReplaceVariable").Index).Value.ToString <> "" Then

            dr = dt.NewRow()
            dt.Rows.Add(dr)

        End If

    End Sub

    Private Sub tsmDeleteList_Click(sender As Object, e As EventArgs) Handles tsmDeleteList.Click
        Dim rowSelection As DataGridViewRow
        Dim dt As DataTable
        ' The rows are selected as whole rows because SetRowData switches to FullRowSelect.
        For Each rowSelection In dgvReplaceValueList.SelectedRows
            dgvReplaceValueList.Rows.Remove(rowSelection)
        Next
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim dt As DataTable
        Dim strReplaceValue As String
        Dim intCntRow As Integer


        dt = dgvReplaceValueList.DataSource

        strReplaceValue = ""

        ' Nothing is written back and the dialog stays open when any check fails.
        If InputCheck() Then
            strReplaceValue = ""

            ' Rebuilds the format SetRowData reads. For example, rows (A, X) and (B, Y) give
            ' "A=%X%,B=%Y%". The variable part is the stored SubCode, not the displayed Value.
            For intCntRow = 0 To dgvReplaceValueList.Rows.Count - 1

                If strReplaceValue <> "" Then strReplaceValue &= ","

                '置換前文字
                strReplaceValue &= dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceText").Value.ToString & "="
                '置換後文字
                strReplaceValue &= "%"
                strReplaceValue &= dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceVariable").Value.ToString & ""
                strReplaceValue &= "%"
            Next

            paraReplaceValue = strReplaceValue

            Me.DialogResult = DialogResult.OK
            ' paraReplaceValue is set before closing, so the caller can read it once the dialog
            ' returns OK.
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only after every row passes. The first problem found shows its message and
    ''' returns False.
    ''' </summary>
    Private Function InputCheck() As Boolean
        Dim dt As DataTable
        Dim intCntRow As Integer
        Dim intCnt As Integer
        Dim blnCheck As Boolean

        dt = dgvReplaceValueList.DataSource

        blnCheck = False


        If dgvReplaceValueList.Rows.Count = 0 Then
            MessageBox.Show(Localize.Item("dgvRelplaceValue") & "が未入力です", "入力エラー")
            Exit Function
        Else
            ' Row numbers in the messages are 1-based: intCntRow 0 is reported as row 1.
            For intCntRow = 0 To dgvReplaceValueList.Rows.Count - 1

                '置換前文字
                If dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceText").Value.ToString = "" Then
                    MessageBox.Show((intCntRow + 1).ToString & "行目の" & Localize.Item("dgvRelplaceText") & "が未入力です", "入力エラー")
                    Exit Function
                End If
                If dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceVariable").Value.ToString = "" Then
                    MessageBox.Show((intCntRow + 1).ToString & "行目の" & Localize.Item("dgvRelplaceVariable") & "が未入力です", "入力エラー")
                    Exit Function
                End If

                ' A replace text that appears twice is a hard error, reported with the earlier
                ' row's number. For example, if rows 1 and 3 have the same text, the message names
                ' row 1.
                For intCnt = intCntRow + 1 To dgvReplaceValueList.Rows.Count - 1
                    '設定したい置換項目がすでに入力されているのか
                    If dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceText").Value.ToString = _
                        dgvReplaceValueList.Rows(intCnt).Cells("ReplaceText").Value.ToString Then
                        MessageBox.Show((intCntRow + 1).ToString & "行目の" & Localize.Item("dgvRelplaceText") & "は、すでに入力されています", "入力エラー")
                        Exit Function
                    End If
                Next

                ' Two rows with the same variable only raise a confirmation. The check continues
                ' when the user accepts and fails when the confirmation returns False.
                For intCnt = intCntRow + 1 To dgvReplaceValueList.Rows.Count - 1
                    '設定したい置換値がすでに入力されているのか
                    If dgvReplaceValueList.Rows(intCntRow).Cells("ReplaceVariable").Value.ToString = _
                        dgvReplaceValueList.Rows(intCnt).Cells("ReplaceVariable").Value.ToString Then
                        If clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, (intCntRow + 1).ToString & "行目の" & Localize.Item("dgvRelplaceVariable") & "データは、すでに入力されています。" & vbCrLf & _
                                                "同一の値が登録されている場合、取り込み時に意図しないデータが登録される可能性があります。", True) = False Then
                            Exit Function
                        End If
                    End If
                Next

            Next

        End If

        blnCheck = True
        Return blnCheck


    End Function

End Class
