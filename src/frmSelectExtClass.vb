''' <summary>
''' 拡張項目を同じグループの別の拡張項目分類へ移動する。グループの項目とグループに所属する全図形の
''' 項目を移動し、移動先の分類を Owner の MoveToItemData に、結果を RefreshTreeNodeFlag に返す。
''' </summary>
Public Class frmSelectExtClass

    ''' <summary>移動する拡張項目</summary>
    Public Property ItemData As DataRow

    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            ' Resolves to Nothing when the owner is not a frmGroupShapeList.
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Private Sub frmSelectExtClass_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        Me.uctItemName.txtValue.Text = Me.ItemData("DispName").ToString()
        Me.uctItemName.txtValue.ReadOnly = True

        '' 移動先の分類(現在の分類以外)
        Dim htParam As New Hashtable
        ' The item's own ShapeId and its current parent class identify which classes
        ' getOtherExtClass returns.
        htParam("ShapeId") = Me.ItemData("ShapeId")
        htParam("ParentItemShapeId") = Me.ItemData("ParentItemShapeId")
        htParam("ParentItemId") = Me.ItemData("ParentItemId")
        With Me.uctExtClass.ddlValue
            .DisplayMember = "DispName"
            .ValueMember = "Id"
            .DataSource = clsSQLExec.Query.getOtherExtClass(htParam)
            ' Starts with no class selected.
            .SelectedIndex = -1
        End With

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 移動処理
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        If Not clsFormControlAdmin.EditItem.checkInput(Me) Then Exit Sub

        Dim drExtClass As DataRow = DirectCast(Me.uctExtClass.ddlValue.SelectedItem, DataRowView).Row

        '' 移動先の分類の項目数チェック
        Dim htParam As New Hashtable
        htParam("ParentItemShapeId") = drExtClass("ShapeId")
        htParam("ParentItemId") = drExtClass("Id")
        ' A destination already holding the maximum is refused; for example, with ExtItemMaxCount
        ' 10, a class with 10 items takes no more.
        If clsSQLExec.Query.getChildGroupItem(htParam).Rows.Count >= gSe("ExtItemMaxCount") Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "登録可能な項目の最大数を超えるため、移動できません。", Nothing)
            Exit Sub
        End If

        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Edit, "", True, "(※グループ内の全図形の項目も自動的に更新されます。)") Then Exit Sub

        ' The move runs before MoveToItemData and the flag are set, so an exception leaves the
        ' owner's flag False.
        Me.moveData(drExtClass)

        '' 移動先を返してから Tree 表示更新に必要なフラグを設定
        Me.ParentListForm.MoveToItemData = drExtClass
        Me.ParentListForm.RefreshTreeNodeFlag = True

        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 項目移動処理
    ''' </summary>
    Private Sub moveData(p_drExtClass As DataRow)
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            Dim htParam As New Hashtable
            htParam("ShapeId") = Me.ItemData("ShapeId")
            htParam("Id") = Me.ItemData("Id")
            htParam("NewParentItemShapeId") = p_drExtClass("ShapeId")
            htParam("NewParentItemId") = p_drExtClass("Id")
            ' Re-parents the group's own item under the chosen class.
            clsSQLExec.Update.moveOtherClassGroupItem(htParam)

            '' グループに所属する図形の項目
            htParam("GroupId") = Me.ItemData("ShapeId")
            For Each drList As DataRow In clsSQLExec.Query.getGroupShapeListByGroup(htParam).Rows
                htParam("ShapeId") = drList("ShapeId")
                clsSQLExec.Update.moveOtherClassItem(htParam)
            Next

            ' The group item and every member shape's item are committed together or rolled back
            ' together.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
