''' <summary>
''' Lets the user pick one of the Excel template files listed by a query and then open it, edit its
''' output order, or replace it from a distribution file. The constructor's mode is stored in
''' ExecMode before Load fires, so the list binding in setExcelFiles can filter on it. OK either
''' launches the file by path or opens frmReportItemOrder modally, depending on the mode. The two
''' replace buttons both confirm with the user and then share overWriteTemplateFile, which checks
''' the distribution file's version before loading that template's entry from it.
''' </summary>
Public Class frmSelectReportFile
    Public Enum Mode
        Layout = 1
        OutputSetting = 2
    End Enum

    ''' <summary>
    ''' Compared against the Mode values, so any integer other than 2 behaves like Layout throughout
    ''' the form.
    ''' </summary>
    Public Property ExecMode As Integer

    Public Sub New(p_intMode As Integer)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ExecMode = p_intMode

    End Sub

    Private Sub frmSelectReportFile_Load(sender As Object, e As EventArgs) Handles Me.Load
        init()
    End Sub

    Private Sub init()

        setExcelFiles()

    End Sub

    Private Sub setExcelFiles()

        With uctExcelFiles.ddlValue

            ' Binding設定
            Dim w_bs As BindingSource = clsCommon.DataSource.getBindingSource(clsSQLExec.Query.getExcelFiles(Nothing))
            ' In OutputSetting mode only rows whose ExChangeOrderSettingFlag is 0 are shown, so
            ' those templates cannot be chosen for order editing.
            If ExecMode = Mode.OutputSetting Then
                w_bs.Filter = "ExChangeOrderSettingFlag = 0"
            End If
            .DataSource = w_bs

            ' 表示する値の設定
            .DisplayMember = "Name"

            ' 選択されている値
            .ValueMember = "Name"

        End With

    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' With nothing selected the click does nothing and the form stays open.
        If uctExcelFiles.ddlValue.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim w_strTemplateFilePath As String = gSe.AdminKitConfigFolder
        Dim w_strTemplateFileName As String = uctExcelFiles.ddlValue.SelectedValue.ToString
        ' For example, a config folder C:\Kit and a selection of A.xlsx give C:\Kit\A.xlsx.
        w_strTemplateFilePath &= "\" & w_strTemplateFileName

        If ExecMode = Mode.OutputSetting Then

            ' If the template is already open, the user is warned and the form stays open for
            ' another choice.
            If clsCommon.IsOpen(w_strTemplateFilePath) Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, CStr(Localize("TemplateFileIsOpen")), Nothing)
                Exit Sub
            End If

            Dim w_frmReport As New frmReportItemOrder
            w_frmReport.ExcelFileName = w_strTemplateFileName
            ' The form is hidden only while the modal editor runs, then restored just before it
            ' closes itself.
            Me.Visible = False
            w_frmReport.ShowDialog()
            w_frmReport.Dispose()
            Me.Visible = True
        Else
            Dim w_clsProcess As New clsProcess
            w_clsProcess.StartByFileName(w_strTemplateFilePath)

        End If

        Me.Close()

    End Sub

    Private Sub cmdRestoreTemplate_Click(sender As Object, e As EventArgs) Handles cmdRestoreTemplate.Click
        gLogger.WriteInfo4StartMethod()

        Dim w_fd As New OpenFileDialog

        Try
            ' Exit Try still runs the Finally block, so the form is re-enabled and the dialog
            ' disposed on every exit path.
            If uctExcelFiles.ddlValue.SelectedIndex < 0 Then
                Exit Try
            End If

            Me.Enabled = False

            Dim w_strTemplateFileName As String = uctExcelFiles.ddlValue.SelectedValue.ToString

            ''復元ファイルパス
            w_fd.Filter = "配布ファイル (*.igb)|*.igb"
            w_fd.CheckFileExists = True
            w_fd.CheckPathExists = True
            If w_fd.ShowDialog() <> DialogResult.OK Then
                Exit Try
            End If

            ' This existence check runs again after the dialog's own CheckFileExists, just before
            ' the file is used.
            If Not IO.File.Exists(w_fd.FileName) Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "指定された配布ファイルは存在しません。配布ファイルを取り込む際は、存在するファイルを指定してください。", Nothing)
                Exit Try
            End If

            ''確認
            If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Normal, _
                                             w_strTemplateFileName & "を指定された配布ファイルの時点に復元します。", _
                                             True, "") Then
                Exit Try
            End If

            overWriteTemplateFile(w_fd.FileName, w_strTemplateFileName)

        Finally
            Me.Enabled = True
            w_fd.Dispose()
        End Try

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdInitDefaultTemplate_Click(sender As Object, e As EventArgs) Handles cmdInitDefaultTemplate.Click
        gLogger.WriteInfo4StartMethod()

        If uctExcelFiles.ddlValue.SelectedIndex < 0 Then
            gLogger.WriteInfo4EndMethod()
            Exit Sub
        End If

        Dim w_strTemplateFileName As String = uctExcelFiles.ddlValue.SelectedValue.ToString

        ''確認
        If Not clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Normal, _
                                         w_strTemplateFileName & "をシステム標準の状態に初期化します。", _
                                         True, "") Then
            gLogger.WriteInfo4EndMethod()
            Exit Sub
        End If

        ' Uses the same path as a restore, but with the configured default distribution file
        ' instead of one the user picks.
        overWriteTemplateFile(gSe.DefaultDistFile, w_strTemplateFileName)

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub overWriteTemplateFile(ByVal p_strDistFilePath As String, ByVal p_strTemplateFileName As String)

        Dim w_clsDistFile As New clsDistFile(p_strDistFilePath, False)

        ''VersionCheck
        If w_clsDistFile.GetDistributionInfo()._version <> gSe.ProDMVersion Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, _
                           "指定された配布ファイルは互換性のないバージョンで作られています。", Nothing)
            Exit Sub
        End If

        ''Load
        If w_clsDistFile.LoadFile("ConfigData" & IO.Path.AltDirectorySeparatorChar & p_strTemplateFileName) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, _
                           p_strTemplateFileName & "を更新しました。", Nothing)
        End If
    End Sub

End Class
