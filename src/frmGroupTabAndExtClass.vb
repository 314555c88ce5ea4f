''' <summary>
''' タブページ・拡張項目分類・工程情報項目の追加と編集。グループの項目を保存し、グループに所属する
''' 全図形の項目にも同じ内容を反映する。結果は Owner の RefreshTreeNodeFlag で返す。
''' </summary>
Public Class frmGroupTabAndExtClass

#Region "<<< フォーム遷移元から設定される項目 >>>"
    ''' <summary>clsCommon.emMode.Edit(1) または Add(2)</summary>
    Public Property Mode As Integer
    ''' <summary>編集する項目。追加では呼出し元が Type だけを設定した新規行</summary>
    Public Property ItemData As DataRow
    ''' <summary>タブページ追加時の図形グループ</summary>
    Public Property ParentGroupShapeData As DataRow
    ''' <summary>分類・工程情報項目追加時の親項目</summary>
    Public Property ParentItemData As DataRow
#End Region

    Public ReadOnly Property ParentListForm() As frmGroupShapeList
        Get
            Return TryCast(Me.Owner, frmGroupShapeList)
        End Get
    End Property

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Private Sub frmGroupTabAndExtClass_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form needs a frmGroupShapeList owner. The flag is reset here and set to True only
        ' after a successful save, so cancelling asks for no tree refresh.
        gLogger.WriteInfo4StartMethod()

        '' Tree 表示更新不要フラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = False

        '' 図形グループ名
        If Me.Mode = clsCommon.emMode.Add AndAlso Not Me.ParentGroupShapeData Is Nothing Then
            Me.uctShapeGroupName.txtValue.Text = Me.ParentGroupShapeData("Name").ToString()
        ElseIf Me.Mode = clsCommon.emMode.Add Then
            Me.uctShapeGroupName.txtValue.Text = Me.ParentItemData("GroupShapeName").ToString()
        Else
            Me.uctShapeGroupName.txtValue.Text = Me.ItemData("GroupShapeName").ToString()
        End If

        '' 項目名・属性
        Me.uctItemName.txtValue.Text = Me.ItemData("DispName").ToString()
        ' Any attribute other than "Hide", including an empty one on a new row, shows as enabled.
        Me.uctItemAttribute.optEnable.Checked = (Me.ItemData("Attribute").ToString() <> "Hide")
        Me.uctItemAttribute.optHide.Checked = Not Me.uctItemAttribute.optEnable.Checked
        ' System items keep their attribute, so the choice is locked.
        Me.uctItemAttribute.Enabled = Not clsTableGroupItem.isSystemItem(Me.ItemData("SystemFlag").ToString())
        Me.ActiveControl = Me.uctItemName.txtValue

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' The steps run in this order: the input check, then the parameters, which the same-name
        ' check needs, then confirmation.
        If Not clsFormControlAdmin.EditItem.checkInput(Me) Then Exit Sub

        Dim htParam As Hashtable = Me.getGroupItemParam()

        If Not clsFormControlAdmin.EditItem.checkGroupItemSameNameExist(htParam) Then Exit Sub

        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Add_Edit, "", True, "(※グループ内の全図形の項目も自動的に登録/更新されます。)") Then Exit Sub

        If Me.Mode = clsCommon.emMode.Add Then
            Me.insertData(htParam)
        Else
            Me.updateData(htParam)
        End If

        '' Tree 表示更新に必要なフラグを設定
        Me.ParentListForm.RefreshTreeNodeFlag = True

        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 項目登録用情報の取得。追加ではタブページはグループ直下、それ以外は親項目の下に新しいIdで作る
    ''' </summary>
    Private Function getGroupItemParam() As Hashtable
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        htParam("Type") = Me.ItemData("Type").ToString()
        If Me.Mode = clsCommon.emMode.Add Then
            ' A tab page sits directly under the group, with parent 0/0. Other types sit under the
            ' parent item, in the same shape.
            If Not Me.ParentGroupShapeData Is Nothing Then
                htParam("ShapeId") = Me.ParentGroupShapeData("Id")
                htParam("ParentItemShapeId") = 0
                htParam("ParentItemId") = 0
            Else
                htParam("ShapeId") = Me.ParentItemData("ShapeId")
                htParam("ParentItemShapeId") = Me.ParentItemData("ShapeId")
                htParam("ParentItemId") = Me.ParentItemData("Id")
            End If
            ' The new Id is queried with ShapeId already set, so it is the next Id within that
            ' shape.
            htParam("Id") = clsSQLExec.Query.getNextGroupShapeItemID(htParam)
            ' タブページは名前が ExtItem で始まるものだけが分類を持てる
            Select Case htParam("Type")
                Case CStr(clsTableItem.ItemType.TYPE_PAGE)
                    ' Each internal name gets a twelve-digit timestamp, to the second, to make it
                    ' distinct.
                    htParam("Name") = "ExtItem" & DateTime.Now.ToString("yyMMddHHmmss")
                Case CStr(clsTableItem.ItemType.TYPE_EXT_CLASSIFICATION)
                    htParam("Name") = "Class" & DateTime.Now.ToString("yyMMddHHmmss")
                Case Else
                    htParam("Name") = "ProcInfo" & DateTime.Now.ToString("yyMMddHHmmss")
            End Select
            htParam("CustomDataName") = ""
        Else
            htParam("ShapeId") = Me.ItemData("ShapeId")
            htParam("Id") = Me.ItemData("Id")
            htParam("ParentItemShapeId") = Me.ItemData("ParentItemShapeId")
            htParam("ParentItemId") = Me.ItemData("ParentItemId")
            htParam("Name") = Me.ItemData("Name").ToString()
            htParam("CustomDataName") = Me.ItemData("CustomDataName").ToString()
        End If

        htParam("DispName") = Me.uctItemName.txtValue.Text
        ' The option button maps back to the stored "Enable" or "Hide" values.
        htParam("Attribute") = IIf(Me.uctItemAttribute.optEnable.Checked, "Enable", "Hide")
        htParam("InputCondition") = Me.ItemData("InputCondition").ToString()
        htParam("Format") = Me.ItemData("Format").ToString()
        ' A blank length is stored as 0, which the dictionary check treats as no limit.
        htParam("Length") = IIf(Me.ItemData("Length").ToString() = "", 0, Me.ItemData("Length"))

        gLogger.WriteInfo4EndMethod()
        Return htParam
    End Function

    ''' <summary>
    ''' 項目追加処理。工程情報項目には工程ID・工程名の子項目も作る
    ''' </summary>
    Private Sub insertData(p_htParam As Hashtable)
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            ' The group item is inserted first, then copied to the member shapes, inside the same
            ' transaction.
            clsSQLExec.Insert.insertGroupItem(p_htParam)
            Me.copyToGroupMember(p_htParam)

            ' Type was stored as a string, so it is compared with CStr of the enum value.
            If p_htParam("Type") = CStr(clsTableItem.ItemType.TYPE_PROCESS_INFO) Then
                For Each intType As Integer In {clsTableItem.ItemType.TYPE_PROCESS_INFO_ID, clsTableItem.ItemType.TYPE_PROCESS_INFO_NAME}
                    Dim htChild As New Hashtable
                    htChild("ShapeId") = p_htParam("ShapeId")
                    ' Each child's Id is queried after the earlier inserts, so the ID and name
                    ' children get successive new Ids under the new process-info item.
                    htChild("Id") = clsSQLExec.Query.getNextGroupShapeItemID(htChild)
                    htChild("ParentItemShapeId") = p_htParam("ShapeId")
                    htChild("ParentItemId") = p_htParam("Id")
                    htChild("Type") = intType
                    ' The custom data name is a type-specific prefix plus a timestamp, and Name
                    ' reuses it.
                    htChild("CustomDataName") = clsCustomData.getInsertCustomDataName(intType) & DateTime.Now.ToString("yyMMddHHmmss")
                    htChild("Name") = htChild("CustomDataName")
                    htChild("DispName") = Localize(IIf(intType = clsTableItem.ItemType.TYPE_PROCESS_INFO_ID, "TYPE_PROCESS_INFO_ID", "TYPE_PROCESS_INFO_NAME"))
                    htChild("Attribute") = "Enable"
                    htChild("InputCondition") = ""
                    htChild("Format") = ""
                    htChild("Length") = 0
                    clsSQLExec.Insert.insertGroupItem(htChild)
                    ' Each child is also copied to every member shape, so members get the same
                    ' three items as the group.
                    Me.copyToGroupMember(htChild)
                Next
            End If

            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 項目更新処理
    ''' </summary>
    Private Sub updateData(p_htParam As Hashtable)
        gLogger.WriteInfo4StartMethod()

        Try
            gDa.BeginTransaction()

            clsSQLExec.Update.updateGroupItem(p_htParam)
            Me.copyToGroupMember(p_htParam)

            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' グループに所属する図形の項目をグループの項目で置き換える
    ''' </summary>
    Private Sub copyToGroupMember(p_htParam As Hashtable)
        gLogger.WriteInfo4StartMethod()

        Dim htMember As New Hashtable
        ' The group is identified by the item's ShapeId, and the same Id is used in every member
        ' shape.
        htMember("GroupId") = p_htParam("ShapeId")
        htMember("Id") = p_htParam("Id")
        For Each dr As DataRow In clsSQLExec.Query.getGroupShapeListByGroup(htMember).Rows
            ' For each member, ShapeId is overwritten and the item is deleted and re-inserted from
            ' the group, which replaces any member-side values of that item.
            htMember("ShapeId") = dr("ShapeId")
            clsSQLExec.Delete.deleteItem(htMember)
            clsSQLExec.Insert.InsertItemFromGroup(htMember)
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
