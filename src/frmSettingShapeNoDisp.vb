''' <summary>
''' A form for editing whether shape numbers in one group are zero-padded, and to what length. The
''' setting is stored as one "SHAPENODISP" various-setting row per shape in the group. On load, the
''' form pre-fills from the first shape's row. On OK, it validates the input, asks for confirmation,
''' and then rewrites the rows for every shape in a single transaction. GroupShapeData must be set
''' before the form loads, because its "Id" column selects the group throughout.
''' </summary>
Public Class frmSettingShapeNoDisp
    Public Property GroupShapeData As DataRow

    ''' <summary>
    ''' Lower bound for the padding length; the upper bound is the "Length" of the shape's
    ''' bp_ShapeNumber item.
    ''' </summary>
    Private Const MIN_INPUT_LENGTH As Integer = 2

    Public Sub New()
        ' This method is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub frmSettingShapeNoDisp_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        init()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        If checkInput() Then
            ' Saving happens only after validation passes and the user confirms; the Cancel
            ' button's click handling then runs.
            If clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
                editData()
                cmdCancel.PerformClick()
            End If
            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    Private Sub chkZeroPadding_CheckedChanged(sender As Object, e As EventArgs) Handles chkZeroPadding.CheckedChanged
        gLogger.WriteInfo4StartMethod()

        updateControlState()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        Dim ht As Hashtable = New Hashtable

        ' Reset first, so a group with no shapes or no stored setting shows padding as off.
        chkZeroPadding.Checked = False

        ht("GroupId") = GroupShapeData("Id").ToString
        Dim dtGS As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(ht)

        If dtGS.Rows.Count > 0 Then
            ht.Clear()
            ht("Code") = "SHAPENODISP"
            ' Only the first shape is read, since editData writes the same value to every shape in
            ' the group.
            ht("SubCode") = dtGS.Rows(0)("ShapeId").ToString
            Dim dtVS As DataTable = clsSQLExec.Query.getVariousSetting(ht)

            If dtVS.Rows.Count > 0 Then
                chkZeroPadding.Checked = True
                uctZeroPaddingLength.txtValue.Text = dtVS.Rows(0)("Value").ToString
            End If
        End If

        updateControlState()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub updateControlState()
        gLogger.WriteInfo4StartMethod()

        ' The length box is editable only while padding is on.
        uctZeroPaddingLength.txtValue.Enabled = chkZeroPadding.Checked

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Function checkInput() As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim errMsg As String

        ' With padding off, no length is needed, and editData will only delete the existing rows.
        If chkZeroPadding.Checked = False Then
            Return True
        End If

        If String.IsNullOrWhiteSpace(uctZeroPaddingLength.txtValue.Text) Then
            errMsg = uctZeroPaddingLength.lblName.Text + "が未入力です"
            Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, errMsg, Nothing)
            Return False
        End If

        If Not clsCommon.checkNumeric(Trim(uctZeroPaddingLength.txtValue.Text)) Then
            errMsg = uctZeroPaddingLength.lblName.Text + "は数字を入力してください"
            Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, errMsg, Nothing)
            Return False
        End If

        Dim ht As Hashtable = New Hashtable
        ht("GroupId") = GroupShapeData("Id").ToString
        Dim dtGS As DataTable = clsSQLExec.Query.getGroupShapeListByGroup(ht)
        ' A group without shapes is treated as an unexpected data error and thrown rather than
        ' shown as a warning.
        If dtGS.Rows.Count = 0 Then
            Throw New Exception(String.Format("予期せぬエラーが発生しました。期待するデータが見つかりませんでした。 GroupId={0}", ht("GroupId")))
        End If

        ht.Clear()
        ht("ShapeId") = dtGS.Rows(0)("ShapeId").ToString
        ht("CustomDataName") = "bp_ShapeNumber"
        Dim dt As DataTable = CType(clsSQLExec.Query.getItemByCustomDataName(ht), DataTable)
        If dt.Rows.Count = 0 Then
            Throw New Exception(String.Format("予期せぬエラーが発生しました。期待するデータが見つかりませんでした。 ShapeId={0}, CustomDataName={1}", ht("ShapeId"), ht("CustomDataName")))
        End If

        Dim nMaxLen As Integer
        nMaxLen = CInt(dt.Rows(0)("Length"))
        Dim nInputLen As Integer = CInt(uctZeroPaddingLength.txtValue.Text)
        ' For example, if Length is 6, then 2 through 6 pass, while 1 or 7 shows the range
        ' warning.
        If nInputLen < MIN_INPUT_LENGTH OrElse nInputLen > nMaxLen Then
            errMsg = String.Format("{0}は{1}～{2}の範囲で入力して下さい", uctZeroPaddingLength.lblName.Text, MIN_INPUT_LENGTH, nMaxLen)
            Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, errMsg, Nothing)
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
            ' Each shape's row is deleted before any insert, so no duplicates arise and unchecking
            ' the box clears the setting.
            For Each row As DataRow In dtGS.Rows
                ht.Clear()
                ht("Code") = "SHAPENODISP"
                ht("SubCode") = row("ShapeId").ToString
                ht("DisplayOrder") = 0
                ht("Value") = DBNull.Value
                ht("Value2") = DBNull.Value
                ht("Value3") = DBNull.Value
                ht("Value4") = DBNull.Value
                ht("Value5") = DBNull.Value
                ht("Comment") = DBNull.Value
                clsSQLExec.Delete.deleteVariousSetting(ht)

                If chkZeroPadding.Checked Then
                    ' Going through CInt normalises the stored text, so an input of "05" is saved
                    ' as "5".
                    ht("Value") = CInt(uctZeroPaddingLength.txtValue.Text).ToString
                    clsSQLExec.Insert.insertVariousSetting(ht)
                End If
            Next

            ' The commit happens only after every shape is processed; any failure rolls back all
            ' the changes and rethrows to the caller.
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
