''' <summary>
''' 帳票その他設定：コードREPORTの各種設定（判断ツリーのはい/いいえ表示、置換値）と帳票テンプレートのオプションフラグ
''' </summary>
Public Class frmReportSettings

    ''' <summary>
    ''' Code shared by every VariousSetting row this form reads and writes.
    ''' </summary>
    Private Const CODE_REPORT As String = "REPORT"
    ''' <summary>判断ツリーの回答表示（Value = はい、Value2 = いいえ）</summary>
    Private Const SUBCODE_DECTREE_YESNO As String = "0002"
    ''' <summary>チェックボックス用に追加する列の接尾辞</summary>
    Private Const CHECK_SUFFIX As String = "Check"

    ''' <summary>
    ''' Each flag column gets a Boolean twin named flag plus "Check", for example ConditionFlag
    ''' becomes ConditionFlagCheck, and the grid edits the twin.
    ''' </summary>
    Private Shared ReadOnly FLAG_COLUMNS As String() = {clsTableExcelFile.Column.ConditionFlag,
                                                        clsTableExcelFile.Column.HierarchyFlag,
                                                        clsTableExcelFile.Column.DeleteShapeAllFlag,
                                                        clsTableExcelFile.Column.TargetRiskNotUpdateFlag,
                                                        clsTableExcelFile.Column.ExChangeOrderSettingFlag}

    ''' <summary>
    ''' Holds both the yes/no row and the rows shown in dgvReportVariable, so editData saves them in
    ''' one pass.
    ''' </summary>
    Private m_dtVariousSetting As DataTable
    ''' <summary>
    ''' Stays Nothing when no row with SubCode 0002 exists, and editData then leaves the yes/no
    ''' texts alone.
    ''' </summary>
    Private m_drDecTreeYesNo As DataRow
    Private m_dtExcelFiles As DataTable

    Private Sub frmReportSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()

        For Each objColumn As DataGridViewColumn In dgvReportVariable.Columns.Cast(Of DataGridViewColumn).Concat(dgvExcelFiles.Columns.Cast(Of DataGridViewColumn))
            objColumn.HeaderText = Localize.Item(objColumn.Name)
        Next
        init()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub init()
        gLogger.WriteInfo4StartMethod()

        Dim ht As New Hashtable
        ht("Code") = CODE_REPORT
        m_dtVariousSetting = clsSQLExec.Query.getVariousSettingByCode(ht)

        ' Only the first row with that SubCode is used.
        Dim drRows As DataRow() = m_dtVariousSetting.Select("SubCode = '" & SUBCODE_DECTREE_YESNO & "'")
        If drRows.Length > 0 Then
            m_drDecTreeYesNo = drRows(0)
            uctDecTreeStrYes.txtValue.Text = m_drDecTreeYesNo("Value").ToString
            uctDecTreeStrNo.txtValue.Text = m_drDecTreeYesNo("Value2").ToString
        Else
            ' 設定行が無ければ編集しない（入力チェックも読取専用の欄は対象外）
            uctDecTreeStrYes.txtValue.ReadOnly = True
            uctDecTreeStrNo.txtValue.ReadOnly = True
        End If
        ' The grid shows every other REPORT row, ordered by DisplayOrder and then SubCode, and
        ' edits it in place in m_dtVariousSetting.
        dgvReportVariable.DataSource = New DataView(m_dtVariousSetting, "SubCode <> '" & SUBCODE_DECTREE_YESNO & "'", "DisplayOrder, SubCode", DataViewRowState.CurrentRows)

        m_dtExcelFiles = clsSQLExec.Query.getExcelFileAll()
        For Each strFlag As String In FLAG_COLUMNS
            m_dtExcelFiles.Columns.Add(strFlag & CHECK_SUFFIX, GetType(Boolean))
            For Each drExcelFile As DataRow In m_dtExcelFiles.Rows
                ' A stored "1" becomes True; any other text, DBNull included, becomes False.
                drExcelFile(strFlag & CHECK_SUFFIX) = drExcelFile(strFlag).ToString = "1"
            Next
        Next
        ' Without this, filling the check columns would leave every template row Modified and
        ' editData would update them all.
        m_dtExcelFiles.AcceptChanges()
        dgvExcelFiles.DataSource = m_dtExcelFiles

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()

        ' グリッドで編集中の値を確定する
        dgvReportVariable.EndEdit()
        dgvExcelFiles.EndEdit()
        ' Ends row edits in both tables so RowState reflects the last grid edit before input is
        ' checked.
        For Each drRow As DataRow In m_dtVariousSetting.Rows.Cast(Of DataRow).Concat(m_dtExcelFiles.Rows.Cast(Of DataRow))
            drRow.EndEdit()
        Next

        ' Input must pass checkInput and the user must confirm before anything is saved.
        If clsFormControlAdmin.EditItem.checkInput(Me) AndAlso clsCommon.MsgBoxConfirm(clsCommon.emMode.Edit, "", True) Then
            editData()
            cmdCancel.PerformClick()
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 変更した設定を1トランザクションで更新する
    ''' </summary>
    Private Sub editData()
        gLogger.WriteInfo4StartMethod()

        If m_drDecTreeYesNo IsNot Nothing Then
            ' The trimmed texts go into the row before the loop, so this row is saved by
            ' updateVariousSetting together with the grid rows.
            m_drDecTreeYesNo("Value") = uctDecTreeStrYes.txtValue.Text.Trim
            m_drDecTreeYesNo("Value2") = uctDecTreeStrNo.txtValue.Text.Trim
        End If

        Try
            gDa.BeginTransaction()

            For Each drSetting As DataRow In m_dtVariousSetting.Rows
                If drSetting.RowState = DataRowState.Modified Then
                    clsSQLExec.Update.updateVariousSetting(getParam(drSetting))
                End If
            Next

            For Each drExcelFile As DataRow In m_dtExcelFiles.Rows
                If drExcelFile.RowState = DataRowState.Modified Then
                    Dim ht As Hashtable = getParam(drExcelFile)
                    For Each strFlag As String In FLAG_COLUMNS
                        ' Converts each check column back to 1 or 0, replacing the flag value
                        ' getParam copied from the row.
                        ht(strFlag) = If(CBool(drExcelFile(strFlag & CHECK_SUFFIX)), 1, 0)
                    Next
                    clsSQLExec.Update.updateExcelFile(ht)
                End If
            Next

            gDa.Commit(False)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 行の全列をパラメータにする
    ''' </summary>
    Private Function getParam(p_drRow As DataRow) As Hashtable
        ' The parameters include every column of the table, the added Check columns as well.
        Dim ht As New Hashtable
        For Each objColumn As DataColumn In p_drRow.Table.Columns
            ht(objColumn.ColumnName) = p_drRow(objColumn)
        Next
        Return ht
    End Function

End Class
