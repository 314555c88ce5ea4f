''' <summary>
''' 詳細表示設定。グループに所属する図形の詳細欄に表示する項目(カスタムデータ名)を、図形ごとの
''' VariousSetting(Code DETAILDISP, SubCode 図形のShapeId)に保存する。設定しない図形には行を持たない。
''' </summary>
Public Class frmSettingDetailDisp
    ''' <summary>
    ''' The group shape's row; its Id serves as ShapeId for the item query and as GroupId for the
    ''' member shapes.
    ''' </summary>
    Public Property GroupShapeData As DataRow

    ''' <summary>
    ''' VariousSetting Code under which one row per member shape stores the chosen CustomDataName in
    ''' Value.
    ''' </summary>
    Private Const SETTING_CODE As String = "DETAILDISP"

    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

    Private Sub frmSettingDetailDisp_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        init()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        If checkInput() Then
            If clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
                editData()
                ' Set only after editData succeeds.
                Me.ParentListForm.RefreshTreeNodeFlag = True
                cmdCancel.PerformClick()
            End If
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub chkDetailDisp_CheckedChanged(sender As Object, e As EventArgs) Handles chkDetailDisp.CheckedChanged
        gLogger.WriteInfo4StartMethod()

        ' The item choice is enabled only while the detail display box is checked.
        uctDetailItem.ddlValue.Enabled = chkDetailDisp.Checked

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        Dim ht As Hashtable = New Hashtable

        '' 詳細欄に表示できる項目(カスタムデータを持つ入力項目)
        ht("ShapeId") = GroupShapeData("Id")
        ht("Id") = DBNull.Value
        ht("AdminKitFlag") = 1
        Dim dtItem As DataTable = clsSQLExec.Query.getGroupItem(ht)
        ' Items whose CustomDataName is an empty string cannot be stored as a setting, so they are
        ' deleted here.
        For Each dr As DataRow In dtItem.Select("CustomDataName = ''")
            dr.Delete()
        Next
        ' AcceptChanges removes the deleted rows from the table before it is bound to the
        ' drop-down.
        dtItem.AcceptChanges()
        With uctDetailItem.ddlValue
            .DisplayMember = "DispName"
            .ValueMember = "CustomDataName"
            .DataSource = dtItem
            .SelectedIndex = -1
        End With

        ' Stays unchecked when the group has no shapes or the first shape has no setting row.
        chkDetailDisp.Checked = False

        ' editData writes the same value to every shape in the group, so the first shape stands for
        ' the whole group.
        ht.Clear()
        ht("GroupId") = GroupShapeData("Id").ToString
        Dim dtGS As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(ht)
        If dtGS.Rows.Count > 0 Then
            ht.Clear()
            ht("Code") = SETTING_CODE
            ht("SubCode") = dtGS.Rows(0)("ShapeId").ToString
            Dim dtVS As DataTable = clsSQLExec.Query.getVariousSetting(ht)
            If dtVS.Rows.Count > 0 Then
                chkDetailDisp.Checked = True
                ' Selects the item whose CustomDataName matches the stored Value.
                uctDetailItem.ddlValue.SelectedValue = dtVS.Rows(0)("Value").ToString
            End If
        End If

        ' Set explicitly because CheckedChanged does not fire when Checked stays False.
        uctDetailItem.ddlValue.Enabled = chkDetailDisp.Checked

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Function checkInput() As Boolean
        gLogger.WriteInfo4StartMethod()

        ' A missing item matters only when display is switched on.
        If chkDetailDisp.Checked AndAlso uctDetailItem.ddlValue.SelectedItem Is Nothing Then
            Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, uctDetailItem.lblName.Text & "が選択されていません", Nothing)
            Return False
        End If

        gLogger.WriteInfo4EndMethod()
        Return True
    End Function

    ''' <summary>
    ''' データ編集
    ''' </summary>
    Private Sub editData()
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            Dim ht As Hashtable = New Hashtable

            ht("GroupId") = GroupShapeData("Id").ToString
            Dim dtGS As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(ht)
            For Each row As DataRow In dtGS.Rows
                ht.Clear()
                ht("Code") = SETTING_CODE
                ht("SubCode") = row("ShapeId").ToString
                ht("DisplayOrder") = 0
                ht("Value") = DBNull.Value
                ht("Value2") = DBNull.Value
                ht("Value3") = DBNull.Value
                ht("Value4") = DBNull.Value
                ht("Value5") = DBNull.Value
                ht("Comment") = DBNull.Value
                ' Every member shape's old row is deleted first. ht is filled with all columns
                ' because the same table is reused for the insert.
                clsSQLExec.Delete.deleteVariousSetting(ht)

                If chkDetailDisp.Checked Then
                    ' Inserts only when display is checked, so unchecking leaves the group's
                    ' shapes with no row, the unset state.
                    ht("Value") = uctDetailItem.ddlValue.SelectedValue.ToString
                    clsSQLExec.Insert.insertVariousSetting(ht)
                End If
            Next

            ' The deletes and inserts for all shapes commit or roll back together.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
