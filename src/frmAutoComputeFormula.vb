Imports System.Text.RegularExpressions

''' <summary>
''' 自動演算式設定画面。グループの項目を [項目名] として式に挿入し、計算できる式だけを
''' 呼出元の EditAutoFormula に返す（DBへは書き込まない）
''' </summary>
Public Class frmAutoComputeFormula

    ''' <summary>項目データ（※必須）</summary>
    Public Property ItemData As DataRow

    ''' <summary>
    ''' 呼出元の項目定義画面
    ''' </summary>
    Public ReadOnly Property ParentItemForm As frmGroupShapeItem
        Get
            ' The form must be shown with a frmGroupShapeItem as Owner. With any other owner this
            ' returns Nothing, and setControlProps and cmdOk then have no form to read from or
            ' write to.
            Return TryCast(Me.Owner, frmGroupShapeItem)
        End Get
    End Property

    Private Sub frmAutoComputeFormula_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()

        Call setControlProps()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' UI コントロール設定
    ''' </summary>
    Private Sub setControlProps()
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        ' The query gets the current item's ShapeId and Id. The item itself is skipped again below
        ' by Id.
        htParam("ShapeId") = ItemData("ShapeId")
        htParam("Id") = ItemData("Id")

        '式に使える項目（数値・小数の入力タイプ、自項目以外）
        lstItem.Items.Clear()
        For Each dr As DataRow In clsSQLExec.Query.getGroupItem4AutoComputeFormula(htParam).Rows
            ' The item being edited is left out, so its formula cannot refer to its own value.
            If dr("Id").ToString = ItemData("Id").ToString Then Continue For
            ' An item is listed only when its InputCondition includes numeric "2" or decimal "4".
            ' For example, "1 2" (required, numeric) is listed and "1 3" is not.
            If Not (clsFormControlAdmin.EditItem.InputType.isIncludeInputType(dr("InputCondition").ToString, clsTableItem.InputType.TYPE_NUMERIC) _
                OrElse clsFormControlAdmin.EditItem.InputType.isIncludeInputType(dr("InputCondition").ToString, clsTableItem.InputType.TYPE_DECIMAL)) Then Continue For

            ' The listed name is the text placed between the brackets, and isComputableFormula
            ' checks references against these exact strings.
            lstItem.Items.Add(getFormulaName(dr))
        Next

        ' Editing starts from the parent form's current EditAutoFormula, not from the database.
        txtFormula.Text = ParentItemForm.EditAutoFormula

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 式での項目名（式用表示名、未設定なら表示名）
    ''' </summary>
    Private Function getFormulaName(p_drItem As DataRow) As String
        If String.IsNullOrEmpty(p_drItem("DispName4Formula").ToString) Then
            Return p_drItem("DispName").ToString
        End If
        Return p_drItem("DispName4Formula").ToString
    End Function

    ''' <summary>
    ''' 項目挿入ボタンクリックイベント
    ''' </summary>
    Private Sub cmdInsertItem_Click(sender As Object, e As EventArgs) Handles cmdInsertFormulaItem.Click
        gLogger.WriteInfo4StartMethod()

        If Not lstItem.SelectedItem Is Nothing Then
            Dim strItem As String = clsCustomData.F_AUTOCOMPUTE_BRACKETS_START & lstItem.SelectedItem.ToString & clsCustomData.F_AUTOCOMPUTE_BRACKETS_END
            ' SelectionStart is the start of the text being replaced, so the caret is computed
            ' before the replacement. For example, start 5 plus "[A]" (length 3) puts the caret at
            ' 8.
            Dim intCaret As Integer = txtFormula.SelectionStart + strItem.Length
            txtFormula.SelectedText = strItem
            txtFormula.Focus()
            '挿入した項目の後ろにキャレットを置き、選択はしない
            txtFormula.Select(intCaret, 0)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OK ボタンクリックイベント
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' On failure only a warning is shown; the form stays open and the parent's formula is
        ' unchanged.
        If Not isComputableFormula(txtFormula.Text) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, lblFormula.Text & "を計算できません。式を確認してください。", Nothing)
            Exit Sub
        End If

        ' The parent's EditAutoFormula is set only after the formula has passed the check.
        ParentItemForm.EditAutoFormula = txtFormula.Text

        ' Closing reuses the cancel button's click handling.
        Me.cmdCancel.PerformClick()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 式が計算できるかの判定。[項目名] はすべて一覧の項目で、1 に置き換えて計算できること
    ''' </summary>
    Private Function isComputableFormula(p_strFormula As String) As Boolean
        gLogger.WriteInfo4StartMethod()

        ' The pattern is: start bracket, any characters except the end bracket, end bracket. Group
        ' 1 is the item name.
        Dim strPattern As String = Regex.Escape(clsCustomData.F_AUTOCOMPUTE_BRACKETS_START) & "([^" & Regex.Escape(clsCustomData.F_AUTOCOMPUTE_BRACKETS_END) & "]*)" & Regex.Escape(clsCustomData.F_AUTOCOMPUTE_BRACKETS_END)

        For Each objMatch As Match In Regex.Matches(p_strFormula, strPattern)
            ' Contains uses exact, case-sensitive equality, so "[a]" does not match an item named
            ' "A".
            If Not lstItem.Items.Contains(objMatch.Groups(1).Value) Then Return False
        Next

        ' Each reference becomes 1, so "[A]*2+[B]" is evaluated as "1*2+1". This tests only that
        ' the expression can be computed, not its real value.
        Dim strCalc As String = Regex.Replace(p_strFormula, strPattern, "1")
        ' A bracket left after replacement means an unclosed or nested reference, such as "[A*2",
        ' and the formula is rejected.
        If strCalc.Contains(clsCustomData.F_AUTOCOMPUTE_BRACKETS_START) OrElse strCalc.Contains(clsCustomData.F_AUTOCOMPUTE_BRACKETS_END) Then Return False

        ' An empty result from getAutoComputeResult is taken as a formula that cannot be computed.
        Return clsCustomData.getAutoComputeResult(strCalc) <> ""
    End Function

End Class
