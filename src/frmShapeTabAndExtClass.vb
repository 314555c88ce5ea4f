''' <summary>
''' 図形別のタブ・拡張分類編集画面。名称と使用/非表示をその図形の項目にだけ保存する
''' </summary>
Public Class frmShapeTabAndExtClass

    ''' <summary>項目データ（※必須、図形のタブまたは拡張分類の行）</summary>
    Public Property ItemData As DataRow

    ''' <summary>
    ''' Nothing when the owner is not a frmShapeList.
    ''' </summary>
    Public ReadOnly Property ParentListForm As frmShapeList
        Get
            ' Load and the OK handler use this without a check, so the form must be shown with a
            ' frmShapeList as its Owner; any other owner gives Nothing here.
            Return TryCast(Me.Owner, frmShapeList)
        End Get
    End Property

    Private Sub frmShapeTabAndExtClass_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        ParentListForm.RefreshTreeNodeFlag = False

        ' ItemData must be set before the form loads, because setControlProps reads its
        ' GroupShapeName, ShapeName, DispName, Attribute and SystemFlag columns.
        Call setControlProps()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OK ボタンクリックイベント
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' Nothing is written unless the input check passes and the user confirms; either refusal
        ' leaves the dialog open with the row unchanged.
        If clsFormControlAdmin.EditItem.checkInput(Me) Then
            If clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
                Call updateData()

                ' Set only after updateData has committed; if it throws, the flag keeps the False
                ' set at load and the dialog stays open.
                ParentListForm.RefreshTreeNodeFlag = True

                Me.cmdCancel.PerformClick()
            End If
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' UI コントロール設定
    ''' </summary>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        Me.ActiveControl = uctItemName.txtValue
        uctShapeGroupName.txtValue.Text = ItemData("GroupShapeName").ToString
        uctShapeName.txtValue.Text = ItemData("ShapeName").ToString
        uctItemName.txtValue.Text = ItemData("DispName").ToString
        ' Checked only for the exact value Hide; Enable, an empty value or anything else shows
        ' unchecked.
        chkUnUse.Checked = (ItemData("Attribute").ToString = "Hide")

        'システム項目は使用/非表示を変更できない
        chkUnUse.Enabled = Not clsTableGroupItem.isSystemItem(ItemData("SystemFlag").ToString)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' データ更新
    ''' </summary>
    Private Sub updateData()
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        htParam("ShapeId") = ItemData("ShapeId")
        htParam("Id") = ItemData("Id")
        htParam("DispName") = uctItemName.txtValue.Text
        ' A disabled checkbox marks a system item, so its stored Attribute is written back as is
        ' instead of being taken from the checkbox.
        If chkUnUse.Enabled Then
            htParam("Attribute") = IIf(chkUnUse.Checked, "Hide", "Enable")
        Else
            htParam("Attribute") = ItemData("Attribute").ToString
        End If
        htParam("Length") = ItemData("Length").ToString

        Try
            gDa.BeginTransaction()

            clsSQLExec.Update.updateItem(htParam)

            gDa.Commit(False)
        Catch ex As Exception
            ' Any failure of the update or the commit is rolled back and rethrown, so the caller
            ' sees the exception.
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
