''' <summary>
''' 判断ツリーの質問メンテナンス（QuestionListの一覧・登録・更新・削除）
''' </summary>
Public Class frmDecisionTreeMenu

    ''' <summary>
    ''' This is the grid's data source and the table checkInput scans for duplicate display ids. It
    ''' is replaced after every change.
    ''' </summary>
    Private m_dtQuestion As DataTable

    Private Sub frmDecisionTreeMenu_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        For Each objColumn As DataGridViewColumn In dgvQuestion.Columns
            ' Each header is localized using the column's Name as the key.
            objColumn.HeaderText = Localize.Item(objColumn.Name)
        Next
        setQuestionList()

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 質問一覧の表示
    ''' </summary>
    Private Sub setQuestionList()
        gLogger.WriteInfo4StartMethod()

        m_dtQuestion = clsSQLExec.Query.getQuestionList(Nothing)
        ' Rebinding raises SelectionChanged, which refills the input boxes from the current row.
        dgvQuestion.DataSource = m_dtQuestion

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 選択した質問を入力欄に表示する
    ''' </summary>
    Private Sub dgvQuestion_SelectionChanged(sender As Object, e As EventArgs) Handles dgvQuestion.SelectionChanged
        Dim drQuestion As DataRow = getSelectedQuestion()
        ' With no current row, the input boxes keep their text.
        If drQuestion IsNot Nothing Then
            uctQuestionDisplayId.txtValue.Text = drQuestion(clsTableQuestionList.Column.DisplayId).ToString
            uctQuestionContent.txtValue.Text = drQuestion(clsTableQuestionList.Column.Content).ToString
        End If
    End Sub

    Private Function getSelectedQuestion() As DataRow
        If dgvQuestion.CurrentRow Is Nothing Then
            Return Nothing
        End If
        ' The grid is bound to m_dtQuestion, so each bound item is a DataRowView over one of its
        ' rows.
        Return CType(dgvQuestion.CurrentRow.DataBoundItem, DataRowView).Row
    End Function

    Private Sub cmdQuestionAdd_Click(sender As Object, e As EventArgs) Handles cmdQuestionAdd.Click
        gLogger.WriteInfo4StartMethod()

        ' Input is checked before the confirmation, so invalid input never reaches the prompt.
        If checkInput(Nothing) AndAlso clsCommon.MsgBoxConfirm(clsCommon.emMode.Add, "", True) Then
            editData(clsCommon.emMode.Add, Nothing)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdQuestionEdit_Click(sender As Object, e As EventArgs) Handles cmdQuestionEdit.Click
        gLogger.WriteInfo4StartMethod()

        Dim drQuestion As DataRow = getSelectedQuestion()
        ' The selected row is passed to checkInput so that the question's own display id is not
        ' counted as a duplicate.
        If drQuestion IsNot Nothing AndAlso checkInput(drQuestion) AndAlso clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
            editData(clsCommon.emMode.Edit, drQuestion)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdQuestionDelete_Click(sender As Object, e As EventArgs) Handles cmdQuestionDelete.Click
        gLogger.WriteInfo4StartMethod()

        Dim drQuestion As DataRow = getSelectedQuestion()
        If drQuestion IsNot Nothing Then
            ' 判断ツリーで使用中の質問は削除できない
            Dim ht As New Hashtable
            ht("QuestionId") = drQuestion(clsTableQuestionList.Column.ID)
            ' A question is in use when any question order row has its id. Then only a warning is
            ' shown and nothing is deleted.
            If clsSQLExec.Query.getQuestionOrderById(ht).Rows.Count > 0 Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, clsConst.Message.Warn.MesWarn0006, Nothing)
            ElseIf clsCommon.MsgBoxConfirm(clsCommon.emMode.Del, "", True) Then
                editData(clsCommon.emMode.Del, drQuestion)
            End If
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 入力チェック。p_drSelf is the question being edited (Nothing when adding): its own display
    ''' id is not a duplicate.
    ''' </summary>
    Private Function checkInput(p_drSelf As DataRow) As Boolean
        gLogger.WriteInfo4StartMethod()

        ' If the shared form check fails, the method returns before the duplicate scan.
        If Not clsFormControlAdmin.EditItem.checkInput(Me) Then
            Return False
        End If

        For Each drQuestion As DataRow In m_dtQuestion.Rows
            ' The check is by reference, which works because p_drSelf comes from this same table.
            ' The trimmed input is compared exactly, so " Q1 " clashes with an existing "Q1".
            If drQuestion IsNot p_drSelf AndAlso drQuestion(clsTableQuestionList.Column.DisplayId).ToString = uctQuestionDisplayId.txtValue.Text.Trim Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, clsConst.Message.Warn.MesWarn0014, Nothing)
                Return False
            End If
        Next

        gLogger.WriteInfo4EndMethod()
        Return True
    End Function

    ''' <summary>
    ''' 質問の登録・更新・削除
    ''' </summary>
    Private Sub editData(p_emMode As clsCommon.emMode, p_drQuestion As DataRow)
        gLogger.WriteInfo4StartMethod()

        Dim ht As New Hashtable
        ' Add passes Nothing, so the hashtable then has no Id key.
        If p_drQuestion IsNot Nothing Then
            ht("Id") = p_drQuestion(clsTableQuestionList.Column.ID)
        End If
        ' Values are trimmed as in checkInput, so what is saved is what was checked.
        ht("DisplayId") = uctQuestionDisplayId.txtValue.Text.Trim
        ht("Content") = uctQuestionContent.txtValue.Text.Trim

        Try
            ' Each operation runs in its own transaction. A failure is rolled back and rethrown,
            ' and the list is not reloaded.
            gDa.BeginTransaction()
            Select Case p_emMode
                Case clsCommon.emMode.Add
                    clsSQLExec.Insert.insertQuestionList(ht)
                Case clsCommon.emMode.Edit
                    clsSQLExec.Update.updateQuestionList(ht)
                Case clsCommon.emMode.Del
                    clsSQLExec.Delete.deleteQuestionList(ht)
            End Select
            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        ' The reload replaces m_dtQuestion, so the next duplicate check sees the change just
        ' saved.
        setQuestionList()

        gLogger.WriteInfo4EndMethod()
    End Sub

End Class
