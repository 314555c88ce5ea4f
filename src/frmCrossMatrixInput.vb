''' <summary>
''' クロスマトリックス設定画面。X軸・Y軸の項目のデータリストを軸にして、組合せごとの結果を
''' 呼出元（frmGroupShapeItem / frmShapeItem）の EditCrossMatrixData に返す（DBへは書き込まない）。
''' 図形の項目では軸はグループで設定したままで、結果だけを編集する
''' </summary>
Public Class frmCrossMatrixInput

    ''' <summary>項目データ（※必須）</summary>
    Public Property ItemData As DataRow

    ''' <summary>コントロール設定中はグリッドを作り直さない</summary>
    Private pblInitializing As Boolean

    ''' <summary>
    ''' グループの項目定義画面から呼ばれた場合 True、図形の項目定義画面からは False
    ''' </summary>
    Private ReadOnly Property isGroupMode As Boolean
        Get
            ' Any owner other than frmGroupShapeItem, including none, is treated as the shape item
            ' screen.
            Return TypeOf Me.Owner Is frmGroupShapeItem
        End Get
    End Property

    ''' <summary>
    ''' 呼出元のクロスマトリックスデータ（呼出元が表示前に必ず設定している）
    ''' </summary>
    Private ReadOnly Property OwnerCrossMatrixData As DataTable
        Get
            ' The late-bound call through Object lets either owner form be used; it needs Option
            ' Strict Off and an owner that has EditCrossMatrixData. cmdOk writes its rows into the
            ' table returned here.
            Return CType(Me.Owner, Object).EditCrossMatrixData
        End Get
    End Property

    Private Sub frmCrossMatrixInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        ' While this flag is set, SelectedValueChanged does not rebuild the grid during filling
        ' and presetting. The grid is built once at the next step.
        pblInitializing = True
        Call setControlProps()
        pblInitializing = False

        Call setGrid()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' UI コントロール設定
    ''' </summary>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        '軸の候補：同じグループ/図形の単一選択リスト項目（自項目以外）
        Dim htParam As New Hashtable
        Dim dtItem As DataTable
        ' Group mode adds AdminKitFlag=1 and queries group items; shape mode queries the shape's
        ' own items with the same ShapeId.
        htParam("ShapeId") = ItemData("ShapeId")
        htParam("Id") = DBNull.Value
        If isGroupMode Then
            htParam("AdminKitFlag") = 1
            dtItem = clsSQLExec.Query.getGroupItem(htParam)
        Else
            dtItem = clsSQLExec.Query.getShapeItem(htParam)
        End If

        ' Select() returns an array of rows, so rows can be removed from dtItem inside the loop.
        For Each dr As DataRow In dtItem.Select()
            If Not clsTableItem.isCrossMatrixAxisItemInputType(dr("Type").ToString) OrElse dr("Id").ToString = ItemData("Id").ToString Then
                dtItem.Rows.Remove(dr)
            End If
        Next

        For Each uctAxis As uctItemLabelAndDDL In {uctXItem, uctYItem}
            ' Index 0 is the blank row, which isAxisSelected treats as no choice, so a new matrix
            ' starts with both axes unselected.
            uctAxis.ddlValue.SpaceRowDataFlag = True
            uctAxis.ddlValue.dsDataSource = dtItem.Copy()
            uctAxis.ddlValue.sValueMember = "Id"
            uctAxis.ddlValue.sDisplayMember = "DispName"
            uctAxis.ddlValue.SetDataSource()
            uctAxis.ddlValue.SelectedIndex = 0
            '図形の項目では軸を変更できない
            uctAxis.Enabled = isGroupMode
        Next

        '設定済みの軸
        If OwnerCrossMatrixData.Rows.Count > 0 Then
            ' Axes are read from the first row only. cmdOk writes the same axis ids to every row.
            uctXItem.ddlValue.SelectedValue = OwnerCrossMatrixData.Rows(0)("X_ItemId")
            uctYItem.ddlValue.SelectedValue = OwnerCrossMatrixData.Rows(0)("Y_ItemId")
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 軸項目変更時の処理
    ''' </summary>
    Private Sub uctAxisItem_DDL_SelectedValueChanged(sender As Object, e As EventArgs) Handles uctXItem.DDL_SelectedValueChanged, uctYItem.DDL_SelectedValueChanged
        gLogger.WriteInfo4StartMethod()

        ' Outside initialization, each axis change rebuilds the grid from the owner's saved data,
        ' so unsaved cell edits are lost.
        If Not pblInitializing Then Call setGrid()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択された軸項目の値でグリッドを作る（Y軸の値が行、X軸の値が列）。
    ''' 呼出元のデータに同じ軸の結果があればそれを表示する
    ''' </summary>
    Private Sub setGrid()
        gLogger.WriteInfo4StartMethod()

        ' The grid is always cleared first, so with either axis unselected it stays empty.
        dgvCrossMatrix.Rows.Clear()
        dgvCrossMatrix.Columns.Clear()

        If isAxisSelected(uctXItem) AndAlso isAxisSelected(uctYItem) Then
            Dim strXItemId As String = uctXItem.ddlValue.SelectedValue.ToString
            Dim strYItemId As String = uctYItem.ddlValue.SelectedValue.ToString
            ' Axis values come from the group or shape list data, depending on the mode.
            Dim dtXValue As DataTable = clsSQLExec.Query.getItemListData(ItemData("ShapeId").ToString, strXItemId, isGroupMode)
            Dim dtYValue As DataTable = clsSQLExec.Query.getItemListData(ItemData("ShapeId").ToString, strYItemId, isGroupMode)

            ' Column 0 holds the Y values and is read-only. Its header reads "Y item \ X item".
            dgvCrossMatrix.Columns.Add("colYValue", uctYItem.ddlValue.Text & " \ " & uctXItem.ddlValue.Text)
            dgvCrossMatrix.Columns(0).ReadOnly = True
            For Each drX As DataRow In dtXValue.Rows
                ' Names are colX1, colX2, and so on. The header text is the X value and is what
                ' setGrid and cmdOk use to match and store cells.
                dgvCrossMatrix.Columns.Add("colX" & dgvCrossMatrix.Columns.Count, drX("Value").ToString)
            Next

            For Each drY As DataRow In dtYValue.Rows
                Dim objRow As DataGridViewRow = dgvCrossMatrix.Rows(dgvCrossMatrix.Rows.Add())
                objRow.Cells(0).Value = drY("Value").ToString
                ' Each cell scans every owner row for matching axis ids, X value and Y value. If
                ' more than one row matches, the last one wins.
                For intCol As Integer = 1 To dgvCrossMatrix.Columns.Count - 1
                    For Each drCell As DataRow In OwnerCrossMatrixData.Rows
                        If drCell("X_ItemId").ToString = strXItemId AndAlso drCell("Y_ItemId").ToString = strYItemId _
                            AndAlso drCell("X_Value").ToString = dgvCrossMatrix.Columns(intCol).HeaderText _
                            AndAlso drCell("Y_Value").ToString = drY("Value").ToString Then
                            objRow.Cells(intCol).Value = drCell("Value").ToString
                        End If
                    Next
                Next
            Next
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 軸項目が選択されているか（先頭の空白行は未選択）
    ''' </summary>
    Private Function isAxisSelected(p_uctAxis As uctItemLabelAndDDL) As Boolean
        ' DBNull is also treated as unselected, together with the blank row at index 0.
        Return p_uctAxis.ddlValue.SelectedIndex > 0 AndAlso Not IsDBNull(p_uctAxis.ddlValue.SelectedValue)
    End Function

    ''' <summary>
    ''' OK ボタンクリックイベント
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        For Each uctAxis As uctItemLabelAndDDL In {uctXItem, uctYItem}
            If Not isAxisSelected(uctAxis) Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, uctAxis.lblName.Text & "が選択されていません", Nothing)
                Exit Sub
            End If
        Next
        ' Using the same item on both axes is refused, because each cell must pair two different
        ' lists.
        If uctXItem.ddlValue.SelectedValue.ToString = uctYItem.ddlValue.SelectedValue.ToString Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, uctXItem.lblName.Text & " と " & uctYItem.lblName.Text & " は異なる項目を選択してください", Nothing)
            Exit Sub
        End If

        ' EndEdit commits the cell being typed in, so its value is in Cell.Value before it is
        ' read.
        dgvCrossMatrix.EndEdit()

        '呼出元のデータを入れ替える（削除状態の行を残さない）
        Dim dtCrossMatrix As DataTable = OwnerCrossMatrixData
        ' The owner table is rebuilt with one row per Y×X cell. For example, 3 Y values and 4 X
        ' values give 12 rows.
        dtCrossMatrix.Rows.Clear()
        For Each objRow As DataGridViewRow In dgvCrossMatrix.Rows
            For intCol As Integer = 1 To dgvCrossMatrix.Columns.Count - 1
                Dim drCell As DataRow = dtCrossMatrix.NewRow()
                drCell("ShapeId") = ItemData("ShapeId")
                drCell("ItemId") = ItemData("Id")
                drCell("X_ItemId") = uctXItem.ddlValue.SelectedValue
                drCell("Y_ItemId") = uctYItem.ddlValue.SelectedValue
                drCell("X_Value") = dgvCrossMatrix.Columns(intCol).HeaderText
                drCell("Y_Value") = objRow.Cells(0).Value
                ' An empty cell holds Nothing, which is stored as "".
                drCell("Value") = If(objRow.Cells(intCol).Value, "").ToString
                dtCrossMatrix.Rows.Add(drCell)
            Next
        Next

        ' Closing reuses the cancel button's click handling.
        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
