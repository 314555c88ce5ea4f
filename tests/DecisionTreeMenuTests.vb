''' <summary>Issue "Decision tree questions (HACCP): frmDecisionTreeMenu".</summary>
Public Class DecisionTreeMenuTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each fact and disposes it afterwards, so
    ''' Finish runs once after every test, even one that failed partway.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    ''' <summary>
    ''' Flattens QuestionList into "DisplayId:Content" pairs in Id order, joined by commas. One
    ''' string comparison then checks both which questions exist and their order, e.g.
    ''' "Q1:温度管理は必要か,Q2:記録は残すか,Q4:加熱工程はあるか" after the first test.
    ''' </summary>
    Private Shared Function Questions() As String
        Return String.Join(",", AppHarness.Query("SELECT DisplayId, Content FROM QuestionList ORDER BY Id").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & ":" & r(1).ToString))
    End Function

    Private Shared Sub SelectQuestion(p_frm As frmDecisionTreeMenu, p_intRow As Integer)
        p_frm.dgvQuestion.CurrentCell = p_frm.dgvQuestion.Rows(p_intRow).Cells(0)
    End Sub

    <Fact>
    Public Sub AddEditAndDeleteQuestionsFromTheMenu()
        AppHarness.StartFresh("HACCP")
        AppHarness.ApplyFixtures()
        Dim intShown As Integer
        AppHarness.OnDialog(Of frmDecisionTreeMenu)(
            Sub(f)
                intShown = f.dgvQuestion.Rows.Count
                f.uctQuestionDisplayId.txtValue.Text = "Q4"
                f.uctQuestionContent.txtValue.Text = "加熱工程か"
                f.cmdQuestionAdd.PerformClick()

                ' Row 3 is the question just added. The three fixture rows take indexes 0 to 2.
                SelectQuestion(f, 3)
                Assert.Equal("Q4", f.uctQuestionDisplayId.txtValue.Text)
                f.uctQuestionContent.txtValue.Text = "加熱工程はあるか"
                f.cmdQuestionEdit.PerformClick()

                ' Q3 is used by no decision tree
                SelectQuestion(f, 2)
                f.cmdQuestionDelete.PerformClick()
            End Sub)
        Dim frm As New frmMainMenu
        frm.Show()
        frm.cmdDecTreeMainte.PerformClick()

        ' Three fixture rows shown. Adding Q4, changing its content and deleting Q3 leaves Q1, Q2,
        ' Q4, with one message for each of the three actions.
        Assert.Equal(3, intShown)
        Assert.Equal("Q1:温度管理は必要か,Q2:記録は残すか,Q4:加熱工程はあるか", Questions())
        Assert.Equal(3, AppHarness.Messages.Count)
    End Sub

    <Fact>
    Public Sub RefusesBlankDuplicateAndUsedQuestions()
        AppHarness.StartFresh("HACCP")
        AppHarness.ApplyFixtures()
        Dim frm As New frmDecisionTreeMenu
        frm.Show()
        Dim strBefore As String = Questions()

        ' A display ID of only a space counts as missing, not as a value.
        frm.uctQuestionDisplayId.txtValue.Text = " "
        frm.uctQuestionContent.txtValue.Text = "内容"
        frm.cmdQuestionAdd.PerformClick()
        Assert.Equal("質問IDが未入力です", AppHarness.Messages.Last)

        frm.uctQuestionDisplayId.txtValue.Text = "Q9"
        frm.uctQuestionContent.txtValue.Text = ""
        frm.cmdQuestionAdd.PerformClick()
        Assert.Equal("質問内容が未入力です", AppHarness.Messages.Last)

        ' a display id in use, on add and on edit of another question; its own id is kept on edit
        frm.uctQuestionDisplayId.txtValue.Text = "Q2"
        frm.uctQuestionContent.txtValue.Text = "内容"
        frm.cmdQuestionAdd.PerformClick()
        Assert.Equal(clsConst.Message.Warn.MesWarn0014, AppHarness.Messages.Last)
        ' Row 0 is Q1. Giving it Q2, which another question holds, is refused just as the add was.
        SelectQuestion(frm, 0)
        frm.uctQuestionDisplayId.txtValue.Text = "Q2"
        frm.cmdQuestionEdit.PerformClick()
        Assert.Equal(clsConst.Message.Warn.MesWarn0014, AppHarness.Messages.Last)
        Assert.Equal(strBefore, Questions())
        ' Row 1 is Q2 itself. Only its content changes, and keeping its own ID must not count as a
        ' duplicate.
        SelectQuestion(frm, 1)
        frm.uctQuestionContent.txtValue.Text = "記録は残すか？"
        frm.cmdQuestionEdit.PerformClick()
        Assert.Contains("Q2:記録は残すか？", Questions())

        ' Q1 is used by a decision tree (group and shape orders)
        SelectQuestion(frm, 0)
        frm.cmdQuestionDelete.PerformClick()
        Assert.Equal(clsConst.Message.Warn.MesWarn0006, AppHarness.Messages.Last)
        ' The count stays at three, so the refused delete of Q1 removed no row.
        Assert.Equal(3, AppHarness.Query("SELECT * FROM QuestionList").Rows.Count)
    End Sub
End Class
