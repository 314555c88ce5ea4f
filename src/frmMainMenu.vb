''' <summary>
''' Main menu form of the admin kit. On load it shows the product name and version and the test-mode
''' label, and it hides two buttons when the product is "BPR". All the menu buttons share one click
''' handler, which picks a child form by the button's name, hides this menu while the child runs
''' modally, and then shows the menu again. Another button switches test mode through
''' clsRegistry.DistributeInfo and then refreshes the label.
''' </summary>
Public Class frmMainMenu
    Inherits cmpFormBaseAdminKit

    Private Sub frmMainMenu_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdlMain.gLogger.WriteInfo4StartMethod()
        dispTestModeLabel()                 'テストモードのON-OFFの画面表示

        ' Space(1) puts one blank between the product name and the version value read from gSe.
        lblAppVersionNo.Text = gProductName & Space(1) & gSe("DisplayProductVersion").ToString 'バージョンの表示


        ' For "BPR" the shape list and decision tree buttons are hidden, so their cases in
        ' showForm can't be reached from this form.
        Select Case gProductName
            Case "BPR"
                cmdShapeList.Visible = False
                cmdDecTreeMainte.Visible = False
        End Select

        mdlMain.gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub CommandButton_Click(sender As Object, e As EventArgs) _
        Handles cmdGroupeShapeList.Click,
              cmdDictionaryMainte.Click,
              cmdReportRayOut.Click,
              cmdShapeList.Click,
              cmdDecTreeMainte.Click,
              cmdReportOutputSetting.Click,
              cmdReportOtherSetting.Click,
              cmdDistFileImport.Click,
              cmdDistFileCreate.Click,
              cmdSelectPalette.Click,
              cmdDictionaryExport.Click,
              cmdDictionaryImport.Click

        mdlMain.gLogger.WriteInfo4StartMethod()
        showForm(sender)
        mdlMain.gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub showForm(sender As Object)
        mdlMain.gLogger.WriteInfo4StartMethod()
        Dim objFrm As cmpFormBaseAdminKit = Nothing
        Dim intReportKind As Integer

        Try
            ' The name is compared in lower case, so letter case in a control's Name does not
            ' matter. A name with no matching case leaves objFrm as Nothing, and no form is shown.
            Select Case LCase(sender.Name)
                Case LCase("cmdGroupeShapeList")
                    objFrm = New ProDMAdminkit.frmGroupShapeList
                Case LCase("cmdShapeList")
                    objFrm = New ProDMAdminkit.frmShapeList
                Case LCase("cmdDecTreeMainte")
                    objFrm = New ProDMAdminkit.frmDecisionTreeMenu
                Case LCase("cmdReportRayOut")
                    ' Both report buttons open frmSelectReportFile and differ only in the Mode
                    ' value passed to its constructor.
                    intReportKind = frmSelectReportFile.Mode.Layout

                    objFrm = New ProDMAdminkit.frmSelectReportFile(intReportKind)

                Case LCase("cmdReportOutputSetting")
                    intReportKind = frmSelectReportFile.Mode.OutputSetting

                    objFrm = New ProDMAdminkit.frmSelectReportFile(intReportKind)

                Case LCase("cmdReportOtherSetting")
                    objFrm = New ProDMAdminkit.frmReportSettings
                Case LCase("cmdDictionaryMainte")
                    objFrm = New ProDMAdminkit.frmDictionary
                Case LCase("cmdDistFileImport")
                    objFrm = New ProDMAdminkit.frmDistFileImport
                Case LCase("cmdDistFileCreate")
                    objFrm = New ProDMAdminkit.frmDistFileCreate
                Case LCase("cmdSelectPalette")
                    objFrm = New ProDMAdminkit.frmSelectPalette
                Case LCase("cmdDictionaryExport")
                    objFrm = New ProDMAdminkit.frmDictionaryExport
                Case LCase("cmdDictionaryImport")
                    objFrm = New ProDMAdminkit.frmDictionaryImport
            End Select

            If Not (objFrm Is Nothing) Then
                ' ShowDialog blocks until the child closes, so the menu stays hidden for exactly
                ' that time.
                Me.Hide()
                objFrm.ShowDialog(Me)
                Me.Show()
            End If

        Finally
            ' Finally disposes the child even if its constructor or ShowDialog throws, because a
            ' form shown with ShowDialog is not disposed when it closes.
            If Not (objFrm Is Nothing) Then objFrm.Dispose()
        End Try
        mdlMain.gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub cmdSwitchTestMode_Click(sender As Object, e As EventArgs) Handles cmdSwitchTestMode.Click
        mdlMain.gLogger.WriteInfo4StartMethod()
        Dim strFolder As String

        Dim bolTestMode As Boolean = ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode(gProductName)
        ' When test mode is on, an empty folder is written to turn it off. Otherwise the admin kit
        ' config folder is written.
        If bolTestMode Then
            strFolder = ""
        Else
            strFolder = gSe.AdminKitConfigFolder
        End If

        Dim strMsg As String = "テストモードを" & IIf(bolTestMode, "OFF", "ON") & "にします。"
        Dim bolRet As Boolean = clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, strMsg, True)
        If bolRet Then
            ProDMCommonAddin.clsRegistry.DistributeInfo.setTestFolder(gProductName, strFolder)

            ' The state is read back instead of assumed, so the notice appears only if test mode
            ' really became ON. Switching OFF shows no notice.
            If ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode(gProductName) Then
                strMsg = "テストモードをONにしました。" & vbCrLf &
                         "管理者キットで設定したカスタマイズ情報をiGrafxアプリケーション上で確認することができます。" & vbCrLf &
                         vbCrLf &
                         "!!!!! 注意 !!!!!" & vbCrLf &
                         "現在iGrafxを起動中の場合は一度iGrafxを終了し、" & vbCrLf &
                         "再度実行して下さい。" & vbCrLf &
                         "テストモード実行中は、ファイルの編集や保存をしないでください。"
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, strMsg, Nothing)
            End If

            ' This runs only after the user confirms. If the user declines, nothing is written and
            ' the label is unchanged.
            dispTestModeLabel()                 'テストモードのON-OFFの画面表示
        End If

        mdlMain.gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub dispTestModeLabel()
        mdlMain.gLogger.WriteInfo4StartMethod()

        lblTestModeOn.Visible = ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode(gProductName)

        mdlMain.gLogger.WriteInfo4EndMethod()
    End Sub
End Class
