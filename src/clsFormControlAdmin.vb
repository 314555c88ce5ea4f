' Sets up the admin-kit edit forms and validates what users enter in them. The outer class holds
' one form, so it must be built with a form before setControlProperty runs. setControlProperty
' walks every nested control from getAllControls and, for each one, applies read-only locking, a
' localized caption, and MaxLength and ImeMode values from lookup tables keyed by control name.
' The nested EditItem class holds shared checks that find controls by name with getControlByName.
' Each check shows a warning and returns False at the first failure. Its ItemType and InputType
' classes build Id/Name drop-down lists from clsTableItem constants and set IME mode from input
' types.
Imports ProDMCommon.clsCommon
Imports ProDMCommon
Imports ProDMAdminkit.mdlMain
Imports ProDMCommon.clsMessage

Public Class clsFormControlAdmin



    ''' <summary>
    ''' Backing field for AdminForm, assigned by the constructor. setControlProperty reads its Name,
    ''' Text and child controls, so it has to hold a form before that method is called.
    ''' </summary>
    Private _AdminForm As cmpFormBaseAdminKit

    ''' <summary>
    ''' アドミン初期化に使用する。フォームの項目のプロパティーの設定で使用する
    ''' </summary>
    Public Property AdminForm() As cmpFormBaseAdminKit
        Get
            Return _AdminForm
        End Get
        Set(ByVal value As cmpFormBaseAdminKit)
            _AdminForm = value
        End Set
    End Property

    Public Sub New(p_objForm As cmpFormBaseAdminKit)
        AdminForm = p_objForm
    End Sub

    ''' <summary>
    ''' アドミンフォームコントロール設定
    ''' </summary>
    Public Sub setControlProperty()

        gLogger.WriteInfo4StartMethod()

        ' The form caption is replaced only when Localize has an entry keyed by the form's Name.
        ' Otherwise the designer text stays.
        If Localize.ItemExist(AdminForm.Name) Then
            AdminForm.Text = Localize(AdminForm.Name)
        End If

        ' getAllControls returns every nested control, each parent before its children, so
        ' controls inside user controls are also locked, localized and limited. The three steps
        ' run in this order for each control.
        For Each objControl In getAllControls(AdminForm)
            'Lock制御
            setLockFormControl(objControl)

            'Localize設定
            setLocalizeFormControl(objControl)

            'Max Length設定　IME設定
            setImeAndMaxLengthFormControl(objControl)
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub


    ''' <summary>
    ''' アドミン編集画面一般項目読取専用設定
    ''' </summary>
    Private Sub setLockFormControl(p_objControl As Control)
        gLogger.WriteInfo4StartMethod()

        ' Both sides are lowercased, so the name match ignores case. Only these three names are
        ' locked, and only when the control is a uctItemLabelAndText. A control of any other type
        ' with one of these names is left as it is.
        Select Case LCase(p_objControl.Name)
            Case LCase("uctShapeGroupName"), LCase("uctShapeName"), LCase("uctLastUpdateDate")

                If TypeOf (p_objControl) Is uctItemLabelAndText Then
                    Dim objControl As uctItemLabelAndText = TryCast(p_objControl, uctItemLabelAndText)
                    ' The value stays visible but cannot be edited, and the composite control is
                    ' taken out of the tab order.
                    objControl.txtValue.ReadOnly = True
                    objControl.TabStop = False
                End If
        End Select

        gLogger.WriteInfo4EndMethod()
    End Sub


    ''' <summary>
    ''' Defined string and change Localize label text
    ''' </summary>
    Private Sub setLocalizeFormControl(p_objControl As Control)
        gLogger.WriteInfo4StartMethod()


        ' Declared as Object so that the Text assignment below is late-bound and works for any
        ' kind of control stored in the table.
        Dim objCaptionControl As Object = Nothing
        ' Maps a localization key to the control whose Text receives the translation. For
        ' composite user controls the key is the user control's own name but the target is its
        ' inner label. For example, a uctItemLabelAndDDL named uctItemType gets
        ' Localize("uctItemType") written into its lblName.
        Dim htControl As New Hashtable()

        If TypeOf (p_objControl) Is uctItemLabelAndText Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemLabelAndText).lblName)

        ElseIf TypeOf (p_objControl) Is uctItemLabelAndDDL Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemLabelAndDDL).lblName)

        ElseIf TypeOf (p_objControl) Is uctItemDataList Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemDataList).lblDataList)
        ElseIf TypeOf (p_objControl) Is uctItemAttribute Then
            ' uctItemAttribute is keyed differently: its group box and two option buttons are each
            ' localized under their own inner names. That gives three entries instead of one keyed
            ' by the parent's name.
            objCaptionControl = TryCast(p_objControl, uctItemAttribute).grpAttribute
            htControl.Add(objCaptionControl.Name, objCaptionControl)
            objCaptionControl = TryCast(p_objControl, uctItemAttribute).optEnable
            htControl.Add(objCaptionControl.Name, objCaptionControl)
            objCaptionControl = TryCast(p_objControl, uctItemAttribute).optHide
            htControl.Add(objCaptionControl.Name, objCaptionControl)
        Else
            ' Any other control is localized directly under its own name. getAllControls also
            ' returns the inner labels of composite controls later in the walk. So a Localize
            ' entry under an inner label's own name overwrites the text set here from the parent's
            ' key.
            htControl.Add(p_objControl.Name, p_objControl)
        End If

        ' Keys with no Localize entry are skipped, so those controls keep their designer text.
        For Each strControlName As String In htControl.Keys
            If Localize.ItemExist(strControlName) Then
                objCaptionControl = htControl(strControlName)
                objCaptionControl.Text = Localize(strControlName)
            End If
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub


    ''' <summary>
    ''' Set formatting and max length of Form input 
    ''' </summary>
    Private Sub setImeAndMaxLengthFormControl(p_objControl As Control)

        gLogger.WriteInfo4StartMethod()

        ' Same pattern as the localization step: the user control's name is the lookup key, and
        ' the inner editor (text box, combo box or grid) receives the settings. uctItemAttribute
        ' has no special case, so it falls into the Else branch under its own name.
        Dim htControl As New Hashtable()

        If TypeOf (p_objControl) Is uctItemLabelAndText Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemLabelAndText).txtValue)
        ElseIf TypeOf (p_objControl) Is uctItemLabelAndDDL Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemLabelAndDDL).ddlValue)
        ElseIf TypeOf (p_objControl) Is uctItemDataList Then
            htControl.Add(p_objControl.Name, TryCast(p_objControl, uctItemDataList).dgvItemList)
        Else
            htControl.Add(p_objControl.Name, p_objControl)
        End If

        For Each strControlName As String In htControl.Keys
            If ControlInputLength.ItemExist(strControlName) Then
                ' htControl values are typed Object, so MaxLength is resolved at run time on
                ' whatever object the table holds. Only names listed in ControlInputLength are
                ' touched.
                htControl(strControlName).MaxLength = ControlInputLength(strControlName)
            End If

            If ControlImeMode.ItemExist(strControlName) Then
                ' Likewise, only names present in ControlImeMode get their ImeMode replaced.
                ' Everything else keeps its designer setting.
                htControl(strControlName).ImeMode = ControlImeMode(strControlName)
            End If
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Searches the whole control tree of the form, not just its direct children, because
    ''' searchAllChildren is True. Returns the first match, or Nothing when no control has that
    ''' name. The EditItem checks rely on the Nothing result to skip fields that a given form does
    ''' not contain.
    ''' </summary>
    Public Shared Function getControlByName(p_objForm As Form, p_strControlName As String) As Control
        gLogger.WriteInfo4StartMethod()

        Dim objControl As Control = Nothing

        Dim arrControl As Control() = p_objForm.Controls.Find(p_strControlName, True)

        If arrControl.Count > 0 Then
            objControl = arrControl(0)
        End If

        Return objControl
    End Function

    ''' <summary>
    ''' Recursive pre-order walk: each child is added before its own descendants. For example, a
    ''' form holding panel P, which contains text box T and button B, yields [P, T, B]. The starting
    ''' control itself is not included, and a control with no children yields an empty array.
    ''' </summary>
    Public Shared Function getAllControls(p_objControl As Control) As Control()
        gLogger.WriteInfo4StartMethod()

        Dim alControls As New ArrayList

        For Each objControl As Control In p_objControl.Controls
            alControls.Add(objControl)

            alControls.AddRange(getAllControls(objControl))
        Next

        ' ToArray with GetType(Control) produces a Control-typed array, so callers can loop over
        ' the result with a Control variable.
        Return alControls.ToArray(GetType(Control))

    End Function



    ''' <summary>
    ''' Admin編集のためのクラス
    ''' </summary>
    Public Class EditItem
        ''' <summary>
        ''' アドミン編集画面一般項目入力チェック
        ''' </summary>
        Public Shared Function checkInput(p_objForm As cmpFormBaseAdminKit) As Boolean
            ' Checks run in this order: required text fields, the input length value, the data
            ' list for list-type items, and finally the extension class selection. The first
            ' failure shows a warning and returns False. Any control the form lacks is skipped, so
            ' the same method serves edit forms with different field sets.
            gLogger.WriteInfo4StartMethod()

            Dim uctText As uctItemLabelAndText
            Dim uctItemType As uctItemLabelAndDDL
            Dim uctInputType As uctItemLabelAndDDL
            Dim uctDataList As uctItemDataList
            Dim uctExtClass As uctItemLabelAndDDL

            ' Stays 0 when the length field is missing, read-only or blank. checkItemDataList
            ' treats 0 as no length limit.
            Dim intInputLength As Integer = 0

            ' Required text fields, checked in this order. A field that is read-only on the
            ' current form is exempt from the check.
            Dim strArrControl As String() = New String() {"uctItemName",
                                             "uctDecTreeStrYes",
                                             "uctDecTreeStrNo",
                                             "uctClarificationStr",
                                             "uctClarificationStr2",
                                             "uctQuestionDisplayId",
                                             "uctQuestionContent"}

            '文字列項目が未入力の場合にエラーメッセージを表示して処理を中断
            For Each strControlName As String In strArrControl
                uctText = TryCast(getControlByName(p_objForm, strControlName), uctItemLabelAndText)
                If Not uctText Is Nothing Then
                    If Not uctText.txtValue.ReadOnly Then
                        '未入力の場合
                        If String.IsNullOrWhiteSpace(uctText.txtValue.Text) Then
                            'エラーメッセージを表示して処理を中断
                            MsgBoxCmn(emMesKind.Warn, uctText.lblName.Text & "が未入力です", Nothing)
                            Return False
                        Else
                            '判断ツリーの場合
                            If strControlName = "uctDecTreeStrYes" Then
                                'YES と NO に同じ内容を入力してないかをチェック
                                Dim uctDecTreeStrNo As uctItemLabelAndText = TryCast(getControlByName(p_objForm, "uctDecTreeStrNo"), uctItemLabelAndText)
                                ' Both values are trimmed before comparing, so "abc " and "abc"
                                ' count as the same answer and are rejected.
                                If uctText.txtValue.Text.Trim() = uctDecTreeStrNo.txtValue.Text.Trim() Then
                                    'YES と NO は異なる入力をエラーメッセージを表示して処理を中断
                                    MsgBoxCmn(emMesKind.Warn, String.Format("{0} と {1} {2}", uctText.lblName.Text, uctDecTreeStrNo.lblName.Text, "は異なる入力をしてください"), Nothing)
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If

            Next

            '入力長さをチェック
            uctText = TryCast(getControlByName(p_objForm, "uctInputLength"), uctItemLabelAndText)
            ' AndAlso stops evaluation early, so txtValue is never read when the control is
            ' missing. A read-only or blank length field is not checked and leaves the length at
            ' 0.
            If Not uctText Is Nothing AndAlso Not uctText.txtValue.ReadOnly AndAlso Not String.IsNullOrWhiteSpace(uctText.txtValue.Text) Then
                '入力長さを数字をチェック
                If Not clsCommon.checkNumeric(Trim(uctText.txtValue.Text)) Then
                    'エラーメッセージを表示して処理を中断
                    MsgBoxCmn(emMesKind.Warn, uctText.lblName.Text & "数字を入力してください", Nothing)
                    Return False
                Else
                    ' The trimmed text is converted to Integer implicitly. This relies on
                    ' checkNumeric having accepted it just above; for example, " 20" becomes 20.
                    intInputLength = Trim(uctText.txtValue.Text)
                End If
            End If

            '入力タイプを取得
            uctItemType = TryCast(getControlByName(p_objForm, "uctItemType"), uctItemLabelAndDDL)
            uctInputType = TryCast(getControlByName(p_objForm, "uctInputType"), uctItemLabelAndDDL)
            ' The outer AndAlso keeps ddlValue from being read when either drop-down is missing.
            ' The inner And operators only compare references, so evaluating both sides causes no
            ' dereference.
            If (Not uctItemType Is Nothing And Not uctInputType Is Nothing) AndAlso (Not uctItemType.ddlValue.SelectedItem Is Nothing And Not uctInputType.ddlValue.SelectedItem Is Nothing) Then
                'リスト項目
                If clsTableItem.isListDataInputType(uctItemType.ddlValue.SelectedValue.ToString(), False) Then
                    uctDataList = TryCast(getControlByName(p_objForm, "uctItemDataList"), uctItemDataList)
                    ' A missing or disabled data list is not validated.
                    If Not uctDataList Is Nothing AndAlso uctDataList.Enabled Then
                        If Not checkItemDataList(uctDataList.dgvItemList, uctInputType.ddlValue.SelectedValue.ToString(), intInputLength) Then
                            Return False
                        End If
                    End If
                End If

            End If

            '拡張属性ならば 同時に"必須選択”のチェック
            uctExtClass = TryCast(getControlByName(p_objForm, "uctExtClass"), uctItemLabelAndDDL)
            ' This is the last check. It fails only when the extension class drop-down exists and
            ' nothing is selected. If it is absent or has a selection, the method returns True
            ' because every earlier check has passed.
            If Not uctExtClass Is Nothing AndAlso uctExtClass.ddlValue.SelectedItem Is Nothing Then
                'エラーメッセージを表示する
                MsgBoxCmn(emMesKind.Warn, uctExtClass.lblName.Text & "が選択されていません", Nothing)
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' リスト項目必須選択項目チェック
        ''' </summary>
        Private Shared Function checkItemDataList(p_dgvDataList As DataGridView, p_strInputType As String, p_intLength As Integer) As Boolean
            ' Reads the DataTable behind the grid, so the grid's DataSource must be a
            ' BindingSource wrapping a DataTable. Rows in the Deleted or Detached state are
            ' neither validated nor counted, so rows removed in the grid do not block saving.
            gLogger.WriteInfo4StartMethod()

            Dim result As Boolean = True
            Dim rowCount As Integer = 0

            Dim dt As DataTable = TryCast(TryCast(p_dgvDataList.DataSource, BindingSource).DataSource, DataTable)

            ' Holds every value already seen, for an exact-string duplicate check. For example,
            ' values "A", "B", "A" fail on the third row.
            Dim ht As New Hashtable

            For Each row As DataRow In dt.Rows
                If row.RowState <> DataRowState.Deleted And row.RowState <> DataRowState.Detached Then
                    rowCount += 1
                    Dim value As String = row("Value").ToString()

                    '重複する内容のチェック
                    If ht.ContainsKey(value) Then
                        MsgBoxCmn(emMesKind.Warn, "データリスト内に同じ内容のデータが存在します。", Nothing)
                        Return False
                    Else
                        ht.Add(value, value)
                    End If

                    '値が入力形式に沿っていることをチェック
                    Select Case p_strInputType
                        Case clsTableItem.InputType.TYPE_ALPHANUMERIC
                            result = clsCommon.checkAlphaNumeric(value)
                        Case clsTableItem.InputType.TYPE_ALPHANUM_MARK
                            result = clsCommon.checkAlphaNumericMark(value)
                        Case clsTableItem.InputType.TYPE_DECIMAL
                            result = clsCommon.checkDecimal(value)
                        Case clsTableItem.InputType.TYPE_NUMERIC
                            result = clsCommon.checkNumeric(value)
                    End Select

                    '値が最大長さを超えるものでないかをチェック
                    If p_intLength > 0 Then
                        If value.Length > p_intLength Then
                            MsgBoxCmn(emMesKind.Warn, "データリスト内に指定された最大文字数を超えるデータが存在します。", Nothing)
                            Return False
                        End If
                    End If
                End If

                ' A format failure does not return straight away. The loop stops, and the format
                ' warning is shown after the loop, once the empty-list check has been passed.
                If Not result Then
                    Exit For
                End If
            Next

            ' No live rows, for example when every row has been deleted, is reported as an empty
            ' list. A format failure always comes from a counted row, so it cannot reach this
            ' branch.
            If rowCount = 0 Then
                MsgBoxCmn(emMesKind.Warn, "データリストにデータが1件も登録されていません。", Nothing)
                Return False
            Else
                If Not result Then
                    MsgBoxCmn(emMesKind.Warn, "データリスト内に指定された入力形式ではないデータが存在します。", Nothing)
                End If

                Return result
            End If

        End Function

        ''' <summary>
        ''' Whitespace-only input counts as missing. p_strItemName is placed at the front of the
        ''' warning text.
        ''' </summary>
        Public Shared Function checkNecessary(p_strValue As String, p_strItemName As String) As Boolean
            gLogger.WriteInfo4StartMethod()

            If String.IsNullOrWhiteSpace(p_strValue) Then
                MsgBoxCmn(emMesKind.Warn, p_strItemName & "が未入力です", Nothing)
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' The check relies on the checked list box's isAllNotChecked. The warning names the item
        ''' passed in.
        ''' </summary>
        Public Shared Function checkAllNotChecked(p_objCheckedList As cmpCheckedListBox, p_strItemName As String) As Boolean
            gLogger.WriteInfo4StartMethod()

            If p_objCheckedList.isAllNotChecked() Then
                MsgBoxCmn(emMesKind.Warn, p_strItemName & "が選択されていません。", Nothing)
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' 同じ名前のグループ項目が存在してないかをチェック
        ''' </summary>
        ''' <returns>存在してなければ、Trueを戻す</returns>
        Public Shared Function checkGroupItemSameNameExist(p_htParam As Hashtable) As Boolean
            ' The query looks up group items with the same name using the caller's parameters.
            ' When at least one exists, the user is asked to confirm and the answer from
            ' MsgBoxConfirmEx is returned. When none exists, True is returned without any prompt.
            gLogger.WriteInfo4StartMethod()

            Dim dt As DataTable = clsSQLExec.Query.getGroupItemBySameName(p_htParam)

            If dt.Rows.Count > 0 Then
                Return MsgBoxConfirmEx(emMode.Normal, "同じ名称の項目が既に存在します。", True, "")
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' 項目が参照しているクロスマトリックス定義を読み込み
        ''' </summary>
        Public Shared Function getUsingCrossMatrixItem(p_drItem As DataRow, Optional p_blGroupMode As Boolean = True) As DataTable
            ' Both branches fill the same parameters from the item row, which must have ShapeId
            ' and Id columns. The item Id goes into both the X and Y keys. Only the query differs:
            ' the group query when p_blGroupMode is True (the default), the plain item query
            ' otherwise.
            gLogger.WriteInfo4StartMethod()


            Dim htParam As New Hashtable

            Dim dtResult As DataTable

            If p_blGroupMode Then
                htParam("ShapeId") = p_drItem("ShapeId")
                htParam("X_ItemId") = p_drItem("Id")
                htParam("Y_ItemId") = p_drItem("Id")
                dtResult = clsSQLExec.Query.getGroupItemCrossMatrixByXYItemID(htParam)
            Else
                htParam("ShapeId") = p_drItem("ShapeId")
                htParam("X_ItemId") = p_drItem("Id")
                htParam("Y_ItemId") = p_drItem("Id")
                dtResult = clsSQLExec.Query.getItemCrossMatrixByXYItemID(htParam)
            End If

            Return dtResult
        End Function

        Public Class ItemType

            ''' <summary>
            ''' When p_extOnly is True, the list holds only the extension types. The display text of
            ''' each entry is the localized string for the constant's name, and the value is the
            ''' clsTableItem constant itself.
            ''' </summary>
            Public Shared Sub setDropDown(p_objDropDown As ComboBox, Optional p_strSelectID As String = "", Optional p_extOnly As Boolean = False)

                gLogger.WriteInfo4StartMethod()

                Dim dt As New DataTable
                Dim dr As DataRow

                Dim htDropDownItem As New Hashtable
                Dim bs As New BindingSource

                If Not p_extOnly Then
                    htDropDownItem.Add("TYPE_PROCESS_INFO", clsTableItem.ItemType.TYPE_PROCESS_INFO)
                    htDropDownItem.Add("TYPE_PROCESS_INFO_ID", clsTableItem.ItemType.TYPE_PROCESS_INFO_ID)
                    htDropDownItem.Add("TYPE_PROCESS_INFO_NAME", clsTableItem.ItemType.TYPE_PROCESS_INFO_NAME)
                    htDropDownItem.Add("TYPE_TEXTBOX_SINGLE", clsTableItem.ItemType.TYPE_TEXTBOX_SINGLE)
                    htDropDownItem.Add("TYPE_TEXTBOX_MULTI", clsTableItem.ItemType.TYPE_TEXTBOX_MULTI)
                    htDropDownItem.Add("TYPE_COMBO", clsTableItem.ItemType.TYPE_COMBO)
                    htDropDownItem.Add("TYPE_DROPDOWN", clsTableItem.ItemType.TYPE_DROPDOWN)
                    htDropDownItem.Add("TYPE_CHECK", clsTableItem.ItemType.TYPE_CHECK)
                    htDropDownItem.Add("TYPE_OPTION", clsTableItem.ItemType.TYPE_OPTION)
                    htDropDownItem.Add("TYPE_LISTBOX_OPTION", clsTableItem.ItemType.TYPE_LISTBOX_OPTION)
                End If

                htDropDownItem.Add("TYPE_EXT_SINGLE_TEXT", clsTableItem.ItemType.TYPE_EXT_SINGLE_TEXT)
                htDropDownItem.Add("TYPE_EXT_MULTI_TEXT", clsTableItem.ItemType.TYPE_EXT_MULTI_TEXT)
                htDropDownItem.Add("TYPE_EXT_CHECK", clsTableItem.ItemType.TYPE_EXT_CHECK)
                htDropDownItem.Add("TYPE_EXT_RADIO", clsTableItem.ItemType.TYPE_EXT_RADIO)

                ' BPR では判断ツリーを使用しない
                If gProductName <> "BPR" Then
                    htDropDownItem.Add("TYPE_EXT_DECISION_TREE", clsTableItem.ItemType.TYPE_EXT_DECISION_TREE)
                End If

                htDropDownItem.Add("TYPE_EXT_AUTO_COMPUTE", clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE)
                htDropDownItem.Add("TYPE_EXT_CROSSMATRIX", clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX)

                ' Id is typed Integer, so the constants are stored and sorted as numbers, and
                ' SelectedValue is compared with an Integer.
                dt.Columns.Add(Column.ID, GetType(Integer))
                dt.Columns.Add(Column.Name, GetType(String))

                For Each itemKey As String In htDropDownItem.Keys
                    dr = dt.NewRow
                    dr(Column.ID) = htDropDownItem(itemKey)
                    dr(Column.Name) = Localize(itemKey)
                    dt.Rows.Add(dr)
                Next

                With p_objDropDown
                    .DisplayMember = Column.Name
                    .ValueMember = Column.ID
                    bs.DataSource = dt
                    ' Hashtable enumeration does not follow insertion order, so the BindingSource
                    ' is sorted by Id to give the list a stable order.
                    bs.Sort = Column.ID
                    .DataSource = bs
                    ' p_strSelectID must be integer text, because CInt converts it. The default
                    ' empty string leaves the combo box's default selection unchanged.
                    If p_strSelectID <> "" Then
                        .SelectedValue = CInt(p_strSelectID)
                    End If
                End With

                gLogger.WriteInfo4EndMethod()
            End Sub

            ''' <summary>
            ''' Column names shared by the DataTable and the combo box's DisplayMember and
            ''' ValueMember, which keeps the binding and the table in step.
            ''' </summary>
            Public Class Column
                Public Const ID As String = "Id"
                Public Const Name As String = "Name"
            End Class
        End Class

        Public Class InputType
            ''' <summary>
            ''' Set input type drop list items with formatting
            ''' </summary>
            Public Shared Sub setDropDown(p_objDropDown As ComboBox, Optional p_strInputFormat As String = "")

                ' p_strInputFormat is a space-separated list of input type Ids, split with Split's
                ' default space delimiter. The list gets a blank entry with Id 0 followed by the
                ' four input types, sorted by Id. The first entry, in sorted order, whose Id
                ' appears in the list is selected.
                gLogger.WriteInfo4StartMethod()

                Dim dt As New DataTable
                Dim dr As DataRow

                Dim htDropDownItem As New Hashtable
                Dim bs As New BindingSource
                ' Split("") returns a single empty string. No Id converts to an empty string, so
                ' an empty format leaves the selection untouched.
                Dim arrCheckType As String() = Split(p_strInputFormat)

                htDropDownItem.Add("TYPE_NUMERIC", clsTableItem.InputType.TYPE_NUMERIC)
                htDropDownItem.Add("TYPE_ALPHANUMERIC", clsTableItem.InputType.TYPE_ALPHANUMERIC)
                htDropDownItem.Add("TYPE_DECIMAL", clsTableItem.InputType.TYPE_DECIMAL)
                htDropDownItem.Add("TYPE_ALPHANUM_MARK", clsTableItem.InputType.TYPE_ALPHANUM_MARK)

                dt.Columns.Add(Column.ID, GetType(Integer))
                dt.Columns.Add(Column.Name, GetType(String))

                '先頭項目に空白データを追加する
                dr = dt.NewRow
                dr(Column.ID) = 0
                dr(Column.Name) = ""
                dt.Rows.Add(dr)

                For Each itemKey As String In htDropDownItem.Keys
                    dr = dt.NewRow
                    dr(Column.ID) = htDropDownItem(itemKey)
                    dr(Column.Name) = Localize(itemKey)
                    dt.Rows.Add(dr)
                Next

                With p_objDropDown
                    .DisplayMember = Column.Name
                    .ValueMember = Column.ID
                    bs.DataSource = dt
                    bs.Sort = Column.ID
                    p_objDropDown.DataSource = bs
                End With

                ' After binding through the BindingSource, Items holds DataRowView objects. The
                ' selection follows the sorted order, not the order of the format string. For
                ' example, with a format of "4 2" and both Ids in the list, the entry with Id 2 is
                ' selected.
                For Each objItem As Object In p_objDropDown.Items
                    Dim drvCheckType As DataRowView = TryCast(objItem, DataRowView)
                    If arrCheckType.Contains(drvCheckType(Column.ID).ToString()) Then
                        p_objDropDown.SelectedItem = objItem
                        Exit For
                    End If
                Next

                gLogger.WriteInfo4EndMethod()

            End Sub

            ''' <summary>
            ''' Exact match against the space-separated tokens. For example, ("1 3", "3") returns
            ''' True, while ("13", "3") returns False because "13" is one token.
            ''' </summary>
            Public Shared Function isIncludeInputType(p_strInputTypes As String, p_strCheckType As String) As Boolean
                gLogger.WriteInfo4StartMethod()

                Dim result As Boolean = False

                Dim arrInputTypes As String() = Split(p_strInputTypes)

                For i = LBound(arrInputTypes) To UBound(arrInputTypes)
                    If arrInputTypes(i) = p_strCheckType Then
                        result = True
                        Exit For
                    End If
                Next

                Return result

            End Function

            ''' <summary>
            ''' IME mode starts as On and is disabled only for the listed input types. Any other
            ''' value, including an empty one, keeps it On.
            ''' </summary>
            Public Shared Sub setIMEModeFromInputType(p_objControl As Control, p_strInputType As String)
                gLogger.WriteInfo4StartMethod()

                ' IME制御
                p_objControl.ImeMode = System.Windows.Forms.ImeMode.On

                Select Case p_strInputType
                    Case clsTableItem.InputType.TYPE_ALPHANUMERIC,
                        clsTableItem.InputType.TYPE_ALPHANUM_MARK,
                        clsTableItem.InputType.TYPE_DATE,
                        clsTableItem.InputType.TYPE_DECIMAL,
                        clsTableItem.InputType.TYPE_NUMERIC
                        p_objControl.ImeMode = System.Windows.Forms.ImeMode.Disable
                End Select

                gLogger.WriteInfo4EndMethod()
            End Sub

            ''' <summary>
            ''' Same rule as setIMEModeFromInputType, applied to a space-separated list. The loop
            ''' stops at the first listed type, so one such type anywhere in the list disables IME.
            ''' For example, a text type mixed with a numeric type still ends as Disable.
            ''' </summary>
            Public Shared Sub setIMEModeFromCheckType(p_objControl As Control, p_strInputTypes As String)
                gLogger.WriteInfo4StartMethod()

                ' IME制御
                p_objControl.ImeMode = System.Windows.Forms.ImeMode.On

                Dim arrCheckType As String() = Split(p_strInputTypes)
                For i = LBound(arrCheckType) To UBound(arrCheckType)
                    Select Case arrCheckType(i)
                        Case clsTableItem.InputType.TYPE_ALPHANUMERIC,
                            clsTableItem.InputType.TYPE_ALPHANUM_MARK,
                            clsTableItem.InputType.TYPE_DATE,
                            clsTableItem.InputType.TYPE_DECIMAL,
                            clsTableItem.InputType.TYPE_NUMERIC
                            p_objControl.ImeMode = System.Windows.Forms.ImeMode.Disable
                            Exit For
                    End Select
                Next

                gLogger.WriteInfo4EndMethod()
            End Sub

            ''' <summary>
            ''' Same column names as ItemType.Column, kept separately for the input type list's
            ''' table and binding.
            ''' </summary>
            Public Class Column
                Public Const ID As String = "Id"
                Public Const Name As String = "Name"
            End Class
        End Class


    End Class

End Class
