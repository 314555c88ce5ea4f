''' <summary>
''' 辞書データメンテナンス。図形ごとの辞書データを一覧で編集し、図形単位で保存する
''' </summary>
Public Class frmDictionary

    ''' <summary>表示中の図形ID</summary>
    Private _strShapeId As String = ""
    ''' <summary>表示中の図形の辞書項目（GetShapeItem4DictionaryData）</summary>
    Private _dtItem As DataTable
    ''' <summary>列名（CustomDataName）ごとの項目定義（GetItemByCustomDataName）</summary>
    Private _htItemProperty As New Hashtable
    ''' <summary>ドロップダウンの設定中は選択変更を処理しない</summary>
    Private _blLoading As Boolean

    Private Sub frmDictionary_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()
        init()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub init()
        gLogger.WriteInfo4StartMethod()
        ' The flag suppresses SelectedValueChanged while the shape list is bound;
        ' setDictionaryData then runs exactly once, afterwards.
        _blLoading = True
        With uctDictionaryShape.ddlValue
            .dsDataSource = clsSQLExec.Query.getShapeList4DictionaryData(Nothing)
            .sValueMember = "ShapeId"
            .sDisplayMember = "DispName"
            .SetDataSource()
        End With
        _blLoading = False
        setDictionaryData()
        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub uctDictionaryShape_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctDictionaryShape.DDL_SelectedValueChanged
        ' Rebinding the drop-down raises selection changes, and this guard keeps them from
        ' reloading the grid.
        If _blLoading Then Exit Sub
        gLogger.WriteInfo4StartMethod()
        setDictionaryData()
        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub uctDictionaryGroupID_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctDictionaryGroupID.DDL_SelectedValueChanged
        ' setGroupIDList sets the flag while it rebinds and then applies the filter itself.
        If _blLoading Then Exit Sub
        gLogger.WriteInfo4StartMethod()
        setGroupFilter()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 行追加。絞り込み中のグループIDを引き継ぎ、追加した行が表示されるようにする
    ''' </summary>
    Private Sub cmdDictionaryRowAdd_Click(sender As Object, e As EventArgs) Handles cmdDictionaryRowAdd.Click
        gLogger.WriteInfo4StartMethod()
        Dim dt As DataTable = dgvDictionary.dtTable
        Dim dr As DataRow = dt.NewRow
        Dim strGroupId As String = getSelectedGroupID()
        ' The new row takes the group ID being filtered on, so it passes the RowFilter and stays
        ' visible. Under the all and blank choices it is left empty, which the blank filter still
        ' shows.
        If dt.Columns.Contains(clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME) AndAlso strGroupId <> clsTableDictionaryData.F_DICTIONARY_DDL_ALLVALUE _
            AndAlso strGroupId <> clsTableDictionaryData.F_DICTIONARY_DDL_BLANKVALUE Then
            dr(clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME) = strGroupId
        End If
        dt.Rows.Add(dr)
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択したセルの行を削除する（保存時に反映）
    ''' </summary>
    Private Sub cmdDictionaryRowDelete_Click(sender As Object, e As EventArgs) Handles cmdDictionaryRowDelete.Click
        gLogger.WriteInfo4StartMethod()
        ' Selection is by cell, so the owning rows are collected and Distinct keeps a row with
        ' several selected cells from being removed twice. ToList fixes the list before the grid
        ' changes.
        For Each objRow As DataGridViewRow In dgvDictionary.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) c.OwningRow).Distinct.ToList
            ' Removing a bound grid row deletes its DataRow; a row that was loaded becomes
            ' Deleted, which checkInput and saveData skip.
            dgvDictionary.Rows.Remove(objRow)
        Next
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OKボタン。入力チェックの後、表示中の図形の辞書データを保存する
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()
        ' Both the grid edit and the binding's current edit are ended so that a value still being
        ' typed reaches the DataTable before checking.
        dgvDictionary.EndEdit()
        Me.BindingContext(dgvDictionary.DataSource).EndCurrentEdit()
        ' Saving runs only when every check passes and the user confirms.
        If checkInput() AndAlso clsCommon.MsgBoxConfirm(clsCommon.emMode.Add_Edit, clsConst.Message.Info.MesInfo0007, True) Then
            saveData()
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, clsConst.Message.Info.MesInfo0002, Nothing)
        End If
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択された図形の辞書項目を列、辞書データを辞書ID毎の行として一覧に表示する。
    ''' 項目に無いカスタムデータ名のデータは非表示の列に持ち、保存時に残す
    ''' </summary>
    Private Sub setDictionaryData()
        gLogger.WriteInfo4StartMethod()
        Dim htParam As New Hashtable
        Dim lstName As New List(Of String)
        Dim lstHeader As New List(Of String)
        Dim lstVisible As New List(Of Boolean)

        ' Appending "" turns a Nothing selection into "", so the queries below still run when no
        ' shape is chosen.
        _strShapeId = CStr(uctDictionaryShape.ddlValue.SelectedValue & "")
        _htItemProperty.Clear()

        '辞書項目（不使用の項目を除く。グループIDを先頭にする）
        htParam("ShapeId") = _strShapeId
        htParam("Id") = DBNull.Value
        _dtItem = clsSQLExec.Query.getShapeItem4DictionaryData(htParam)
        ProDMCommonAddin.clsFormControl.removeItemByItemAttribute(_dtItem, CType(clsSQLExec.Query.getItem(htParam), DataTable))
        ' The group ID item is taken first and then all items follow; the duplicate check drops
        ' its second occurrence. For example, items A, GroupID, B give columns GroupID, A, B.
        Dim strGroupFilter As String = "CustomDataName = '" & clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME & "'"
        For Each drItem As DataRow In _dtItem.Select(strGroupFilter).Concat(_dtItem.Rows.Cast(Of DataRow))
            Dim strName As String = drItem("CustomDataName").ToString
            If lstName.Contains(strName) Then Continue For
            lstName.Add(strName)
            lstHeader.Add(drItem("DispName").ToString)
            lstVisible.Add(True)
            htParam("CustomDataName") = strName
            ' Only names with an item definition get an entry, and checkInput validates only those
            ' columns.
            Dim dtProperty As DataTable = CType(clsSQLExec.Query.getItemByCustomDataName(htParam), DataTable)
            If dtProperty.Rows.Count > 0 Then _htItemProperty(strName) = dtProperty.Rows(0)
        Next

        '辞書データ
        Dim dtData As DataTable = clsSQLExec.Query.getDictionaryData(htParam)
        ' Data whose custom data name has no item gets a hidden column headed by the raw name.
        ' saveData writes every column, so such data survives a save.
        For Each drData As DataRow In dtData.Rows
            If Not lstName.Contains(drData("CustomDataName").ToString) Then
                lstName.Add(drData("CustomDataName").ToString)
                lstHeader.Add(drData("CustomDataName").ToString)
                lstVisible.Add(False)
            End If
        Next

        ' The three lists are parallel, so index n of each describes the same column.
        dgvDictionary.ColName = lstName.ToArray
        dgvDictionary.ColHeader = lstHeader.ToArray
        dgvDictionary.ColVisible = lstVisible.ToArray
        dgvDictionary.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgvDictionary.SetInitGrid()

        ' GetDictionaryDataは辞書ID順なので、辞書IDが変わる毎に1行とする
        Dim dt As DataTable = dgvDictionary.dtTable
        Dim dr As DataRow = Nothing
        Dim strLastDictionaryId As String = ""
        ' For example, records (0,A,x), (0,B,y), (1,A,z) become two rows, {A:x, B:y} and {A:z}.
        For Each drData As DataRow In dtData.Rows
            If strLastDictionaryId <> drData("DictionaryId").ToString Then
                dr = dt.NewRow
                dt.Rows.Add(dr)
            End If
            dr(drData("CustomDataName").ToString) = drData("Value").ToString
            strLastDictionaryId = drData("DictionaryId").ToString
        Next
        ' Loaded rows become Unchanged, so a later delete marks them Deleted instead of detaching
        ' them.
        dt.AcceptChanges()

        setGroupIDList()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' グループIDの絞り込み候補：(全て)、(空白)、一覧にあるグループID
    ''' </summary>
    Private Sub setGroupIDList()
        gLogger.WriteInfo4StartMethod()
        Dim dtGroup As New DataTable
        Dim dt As DataTable = dgvDictionary.dtTable
        Dim strColumn As String = clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME
        dtGroup.Columns.Add("Value", GetType(String))
        ' The all choice is always offered. The blank choice and the actual IDs are offered only
        ' when a group ID column exists.
        dtGroup.Rows.Add(clsTableDictionaryData.F_DICTIONARY_DDL_ALLVALUE)
        If dt.Columns.Contains(strColumn) Then
            dtGroup.Rows.Add(clsTableDictionaryData.F_DICTIONARY_DDL_BLANKVALUE)
            Dim lstGroupId As New List(Of String)
            For Each dr As DataRow In dt.Rows
                ' Empty IDs are left out because the blank choice covers them; the rest are kept
                ' once each and sorted.
                If dr(strColumn).ToString <> "" AndAlso Not lstGroupId.Contains(dr(strColumn).ToString) Then lstGroupId.Add(dr(strColumn).ToString)
            Next
            lstGroupId.Sort()
            For Each strGroupId As String In lstGroupId
                dtGroup.Rows.Add(strGroupId)
            Next
        End If

        ' The flag stops the rebind from triggering setGroupFilter, which is then called once with
        ' whatever is selected.
        _blLoading = True
        With uctDictionaryGroupID.ddlValue
            .dsDataSource = dtGroup
            .sValueMember = "Value"
            .sDisplayMember = "Value"
            .SetDataSource()
        End With
        _blLoading = False
        setGroupFilter()
        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Function getSelectedGroupID() As String
        Return CStr(uctDictionaryGroupID.ddlValue.SelectedValue & "")
    End Function

    ''' <summary>
    ''' 選択されたグループIDの行だけを表示する
    ''' </summary>
    Private Sub setGroupFilter()
        gLogger.WriteInfo4StartMethod()
        ' Brackets let the filter name the column even when it contains spaces or symbols.
        Dim strColumn As String = "[" & clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME & "]"
        Select Case getSelectedGroupID()
            ' An empty selection shows every row, the same as choosing all.
            Case clsTableDictionaryData.F_DICTIONARY_DDL_ALLVALUE, ""
                dgvDictionary.dtTable.DefaultView.RowFilter = ""
            Case clsTableDictionaryData.F_DICTIONARY_DDL_BLANKVALUE
                ' ISNULL makes a null and an empty group ID both match the blank choice.
                dgvDictionary.dtTable.DefaultView.RowFilter = "ISNULL(" & strColumn & ", '') = ''"
            Case Else
                ' Single quotes are doubled for the filter literal, so O'K is matched as 'O''K'.
                dgvDictionary.dtTable.DefaultView.RowFilter = strColumn & " = '" & getSelectedGroupID().Replace("'", "''") & "'"
        End Select
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 入力チェック（表示していない行も含む）：辞書番号の入力、グループIDの桁数、
    ''' グループIDと辞書番号の組み合わせの重複、各項目の桁数と入力条件
    ''' </summary>
    Private Function checkInput() As Boolean
        gLogger.WriteInfo4StartMethod()
        Dim dt As DataTable = dgvDictionary.dtTable
        Dim strNumber As String = clsTableDictionaryData.F_DICTIONARY_COLUMN_DICTIONARYID_NAME
        Dim strGroup As String = clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME
        Dim htPair As New Hashtable

        ' The table is walked rather than the filtered view, so rows hidden by the group filter
        ' are also checked. Deleted rows are skipped because reading their values throws.
        For Each dr As DataRow In dt.Rows
            If dr.RowState = DataRowState.Deleted Then Continue For

            ' The number is required only when it is a defined item column.
            If _htItemProperty.ContainsKey(strNumber) AndAlso dr(strNumber).ToString.Trim = "" Then
                Return showInputError(dr, strNumber, getDispName(strNumber) & clsConst.Message.Warn.MesWarn0001)
            End If
            If _htItemProperty.ContainsKey(strGroup) AndAlso dr(strGroup).ToString.Trim.Length > clsTableDictionaryData.F_DICTIONARY_GROUPID_MAXLENGTH Then
                Return showInputError(dr, strGroup, getDispName(strGroup) & clsConst.Message.Warn.MesWarn0002)
            End If
            If _htItemProperty.ContainsKey(strNumber) AndAlso _htItemProperty.ContainsKey(strGroup) Then
                ' The key joins the trimmed group ID and number with a tab, for example "G1", tab,
                ' "5". The first row with a pair passes, and a later one is reported on its number
                ' cell.
                Dim strPair As String = dr(strGroup).ToString.Trim & vbTab & dr(strNumber).ToString.Trim
                If htPair.ContainsKey(strPair) Then
                    ' The message's placeholder texts are swapped for the items' display names.
                    Return showInputError(dr, strNumber, Replace(Replace(clsConst.Message.Warn.MesWarn0004, CStr(Localize("DictionaryGroupIDText")), getDispName(strGroup)),
                                                                 CStr(Localize("DictionaryNumberText")), getDispName(strNumber)))
                End If
                htPair(strPair) = True
            End If

            ' Every defined item is checked in each row, and the first message found stops the
            ' whole check.
            For Each strName As String In _htItemProperty.Keys
                Dim strMessage As String = checkItemValue(CType(_htItemProperty(strName), DataRow), dr(strName).ToString.Trim)
                If strMessage <> "" Then
                    Return showInputError(dr, strName, strMessage)
                End If
            Next
        Next

        gLogger.WriteInfo4EndMethod()
        Return True
    End Function

    ''' <summary>
    ''' 項目の桁数と入力条件のチェック（判断ツリーは対象外）。リスト項目は、区切り文字で区切った
    ''' 各値が項目のリストにあること（単一選択の項目は値が1つ）
    ''' </summary>
    ''' <returns>エラーメッセージ。正しければ""</returns>
    Private Function checkItemValue(p_drItem As DataRow, p_strValue As String) As String
        Dim strType As String = p_drItem("Type").ToString
        ' List items skip the length and condition checks below.
        If clsTableItem.isListDataInputType(strType, True) Then
            Dim lstValue As List(Of String) = clsSQLExec.Query.getItemListData(p_drItem("ShapeId").ToString, p_drItem("Id").ToString, False).Rows.Cast(Of DataRow).Select(Function(dr) dr("Value").ToString).ToList
            ' The value is split on the multi-value delimiter, and every part must appear in the
            ' item's list; for example, with list {a, b, c}, "a" and "b" together pass but "a" and
            ' "d" fail. An empty value passes.
            Dim strValues As String() = Split(p_strValue, gSe("MultiDataDelimiter").ToString)
            If p_strValue <> "" AndAlso Not strValues.All(Function(s) lstValue.Contains(s)) Then
                Return p_drItem("DispName").ToString & "のリストに存在しないデータです。"
            End If
            ' Split of a single value gives one part, so only two or more parts break the
            ' single-select rule.
            If clsTableItem.isSingleSelectListInputType(strType) AndAlso strValues.Length > 1 Then
                Return p_drItem("DispName").ToString & "は単一選択の項目です。"
            End If
            Return ""
        End If
        If clsTableItem.isDecisionTree(strType) Then
            Return ""
        End If

        Dim strLength As String = p_drItem("Length").ToString
        ' A blank or zero length means no limit.
        If Not String.IsNullOrEmpty(strLength) AndAlso CInt(strLength) > 0 AndAlso p_strValue.Length > CInt(strLength) Then
            Return p_drItem("DispName").ToString & clsConst.Message.Warn.MesWarn0002
        End If

        ' An empty value skips the input conditions.
        If p_strValue = "" Then Return ""
        Dim blIsProper As Boolean = True
        ' Conditions are stored separated by spaces, and codes not listed here are ignored.
        For Each strCondition As String In Split(p_drItem("InputCondition").ToString, " ")
            If strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_AlphaNumericCode) Then
                blIsProper = clsCommon.checkAlphaNumeric(p_strValue)
            ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_AlphaNumericMarkCode) Then
                blIsProper = clsCommon.checkAlphaNumericMark(p_strValue)
            ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_DecimalCode) Then
                blIsProper = clsCommon.checkDecimal(p_strValue)
            ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_IntegerCode) Then
                blIsProper = clsCommon.checkNumeric(p_strValue)
            End If
        Next
        If Not blIsProper Then
            Return p_drItem("DispName").ToString & "の" & clsConst.Message.Warn.MesWarn0013
        End If
        Return ""
    End Function

    Private Function getDispName(p_strCustomDataName As String) As String
        ' Callers check ContainsKey first, because a name without a definition has no row here.
        Return CType(_htItemProperty(p_strCustomDataName), DataRow)("DispName").ToString
    End Function

    ''' <summary>
    ''' エラーのセルを選択してメッセージを表示する
    ''' </summary>
    ''' <returns>常にFalse</returns>
    Private Function showInputError(p_dr As DataRow, p_strColumnName As String, p_strMessage As String) As Boolean
        ' The grid row bound to the failing DataRow is looked up. If the group filter hides it, no
        ' row matches and the current cell stays where it is.
        For Each objRow As DataGridViewRow In dgvDictionary.Rows
            Dim drv As DataRowView = TryCast(objRow.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso drv.Row Is p_dr Then
                dgvDictionary.CurrentCell = objRow.Cells(p_strColumnName)
            End If
        Next
        clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, p_strMessage, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' 表示中の図形の辞書データを一覧の内容で置き換える。辞書IDは一覧の行順に0から振り直す
    ''' </summary>
    Private Sub saveData()
        gLogger.WriteInfo4StartMethod()
        Dim htParam As New Hashtable
        Dim intDictionaryId As Integer = 0
        Try
            ' The shape's whole set of records is deleted and rewritten inside one transaction. A
            ' failure rolls back and rethrows, leaving the grid's pending changes in place.
            gDa.BeginTransaction()
            htParam("ShapeId") = _strShapeId
            clsSQLExec.Delete.deleteDictionaryData(htParam)
            For Each dr As DataRow In dgvDictionary.dtTable.Rows
                If dr.RowState = DataRowState.Deleted Then Continue For
                ' Every column, hidden ones included, is written for each row, and an empty cell
                ' is stored as "".
                For Each dc As DataColumn In dgvDictionary.dtTable.Columns
                    htParam("DictionaryId") = intDictionaryId
                    htParam("CustomDataName") = dc.ColumnName
                    htParam("Value") = dr(dc).ToString
                    clsSQLExec.Insert.insertDictionaryData(htParam)
                Next
                ' IDs are renumbered 0, 1, 2 … in table order, so deleted rows leave no gaps.
                intDictionaryId += 1
            Next
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try
        ' After the commit, Deleted rows are dropped and the rest become Unchanged, which matches
        ' the saved state.
        dgvDictionary.dtTable.AcceptChanges()
        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
