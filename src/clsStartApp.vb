' Runs the Windows Forms application as a single instance per assembly name. The product name
' comes from the last command-line argument, or "BPR" if there is none, and selects the product's
' settings and log4net files. The shared globals (gLogger, gCommon, gSe, then gDa) are set in a
' fixed order because later steps read the earlier ones. Before the database connection,
' copyConfigData either rebuilds the admin kit config folder from the default distribution archive
' or runs a version upgrade. Failures end in showFatalErrMessage, or in a silent return for a
' locked distribution file.
Imports ProDMCommonAddin
Imports System.Threading
Imports System.IO
Imports System.Reflection

Public Class clsStartApp

    <STAThread>
    Public Shared Sub Main()
        ' The mutex is named after the assembly, and WaitOne(0) tests ownership without blocking.
        ' A second copy therefore only warns, and the first copy holds the mutex until
        ' startApplication returns.
        Using mutex As New System.Threading.Mutex(False, My.Application.Info.AssemblyName)
            If mutex.WaitOne(0, False) Then
                startApplication()
            Else
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "既に起動しています。", Nothing)
            End If
        End Using
    End Sub

    Private Shared Sub startApplication()
        Try
            Dim strUserSetting As String = "Settings.xml"

            If Environment.GetCommandLineArgs.Length > 1 Then
                ' Element 0 is the program path, so a length above 1 means at least one real
                ' argument. With "app.exe X Y" the product is "Y".
                gProductName = Environment.GetCommandLineArgs.Last
            Else
                gProductName = "BPR"
            End If

            ' This always replaces the initial value; with the default product it gives
            ' Settings_BPR.xml.
            strUserSetting = "Settings_" & gProductName & ".xml"
            ' レジストリのサブキー名設定（万が一のため）
            clsRegistry.APPNAME_SUB = gProductName

            ' log4net設定ファイルを読み込む。
            log4net.Config.XmlConfigurator.ConfigureAndWatch(New IO.FileInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log4net_" & gProductName & ".config")))
            ' ログオブジェクトの初期化処理
            gLogger = New clsLogger
            ' 共通関数オブジェクトの初期化処理
            gCommon = New clsCommon
            ' 各種設定ファイル読込
            gSe = New ConfigSetting(strUserSetting, "")
            ' These three files have fixed names, so every product shares them, unlike the
            ' product-specific settings file.
            Localize = New ConfigSetting("Localize.xml", "")
            ControlInputLength = New ConfigSetting("ControlInputLength.xml", "")
            ControlImeMode = New ConfigSetting("ControlImeMode.xml", "")

            ' The wait form runs on the same thread as copyConfigData, so it stays up only while
            ' the copy or upgrade finishes.
            Using wait As New frmWait
                wait.Show()

                ' 設定値(初回起動チェック)
                copyConfigData()

                wait.Close()
            End Using

            ' DB接続
            Try
                ' The provider and connection string come from gSe, so the settings file must be
                ' loaded before this point.
                gDa = New clsDataAccess(gSe.DBProvider)
                gDa.LoggerProvider = gLogger
                gDa.Connect(gSe.DBConnString)
            Catch ex As Exception

                gLogger.WriteError(My.Application.Info.AssemblyName, ex.Message)
                MsgBox("接続時にエラーが発生しました。" & vbCrLf & "[" & ex.Message & "]", vbCritical, "エラー")

                ' Returning here skips the exception handlers and the main menu, so the
                ' application ends after the message; Finally still clears pInitFlg.
                Return

            End Try

            ' エラー時に呼ぶメソッドを追加
            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            ' The handlers are registered only after a successful connection, so earlier failures
            ' reach the outer Catch instead.
            AddHandler Thread.GetDomain().UnhandledException, AddressOf Application_UnhandledException

            ' アプリケーション終了時に設定情報書き込み
            AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

            Application.EnableVisualStyles()

            ' フォーム起動
            Application.Run(New frmMainMenu)
        Catch ex4exclusive As clsFileLockedException
            ' This is thrown by copyConfigData when the distribution file cannot be loaded, and it
            ' ends startup without any message.
            Return
        Catch ex As Exception
            showFatalErrMessage(ex)
        Finally
            ' This runs on every exit path, including the early Return after a connection failure.
            pInitFlg = False
        End Try
    End Sub

    '---------------------------------------------------------------------
    '   機能：予期しない例外ハンドラー
    ' 引数：ByVal sender As Object
    '       ByVal e As System.UnhandledExceptionEventArgs
    ' 戻値：なし
    '-----------------------------------------------------------------------
    Public Shared Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        gLogger.WriteInfo4StartMethod()
        ' ExceptionObject is typed Object, so .Message is resolved late-bound.
        Throw New clsUnExpectedException(e.ExceptionObject.Message, e.ExceptionObject)
    End Sub

    '---------------------------------------------------------------------
    '   機能：予期しないスレッド例外ハンドラー
    ' 引数：ByVal sender As Object
    '       ByVal e As System.Threading.ThreadExceptionEventArgs
    ' 戻値：なし
    '-----------------------------------------------------------------------
    Public Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        gLogger.WriteInfo4StartMethod()

        Throw New clsUnExpectedException(e.Exception.Message, e.Exception)
    End Sub

    Private Shared Sub Application_ApplicationExit(sender As Object, e As EventArgs)
        gLogger.WriteInfo4StartMethod()

        ' 初回起動時対象プロダクト情報をデフォルトに戻す
        ProDMCommonAddin.clsRegistry.DistributeInfo.setTestFolder(gProductName, "")

        ' The handler removes itself so that the cleanup runs only once.
        RemoveHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

        gLogger.WriteInfo4EndMethod()
    End Sub

    '---------------------------------------------------------------------
    '   機能：例外メッセージ表示
    ' 引数：なし
    ' 戻値：なし
    '-----------------------------------------------------------------------
    Public Shared Sub showFatalErrMessage(ByVal p_objException As Exception)
        MsgBox("予期しないエラーが発生しました。" & vbCrLf _
                        & "次に表示されるエラーの詳細をお控えになって、" & vbCrLf _
                        & Application.CompanyName & "までご連絡ください。", MsgBoxStyle.Critical, "エラー")

        ' The dialog shows only the message text. The stack trace goes solely to the log, and
        ' Dock.Fill overrides the box's size and location.
        Using errDetail As New Form
            errDetail.Size = New Size(400, 400)
            errDetail.Text = "エラー詳細"
            errDetail.StartPosition = FormStartPosition.CenterScreen

            Dim txt As New TextBox
            txt.Text = "●エラー詳細：" & vbCrLf _
                                & p_objException.Message & vbCrLf & vbCrLf
            txt.Multiline = True
            txt.Size = New Size(300, 300)
            txt.Location = New Point(50, 25)
            txt.ScrollBars = ScrollBars.Vertical
            txt.Dock = DockStyle.Fill
            txt.ReadOnly = True

            errDetail.Controls.Add(txt)

            errDetail.ShowDialog()
        End Using

        gLogger.WriteFatal(My.Application.Info.AssemblyName, p_objException.Message, p_objException.StackTrace)

        ' Application.Exit is called after the modal dialog closes, so the user sees the details
        ' first.
        Application.Exit()

    End Sub

    '---------------------------------------------------------------------
    '   機能：設定フォルダのコピー
    ' 引数：なし
    ' 戻値：なし
    '-----------------------------------------------------------------------
    Private Shared Sub copyConfigData()

        gLogger.WriteInfo4StartMethod()

        Dim strInstallDate As String = ""
        Dim strFirstImportDate As String = ""
        Dim objZip As New clsZipCtrl
        Dim objVerUp As New clsVerUp
        ' The same objDistInfo variable goes to preCheckVerUp and later to objVerUp.main.
        Dim objDistInfo As clsDistributionInfo = Nothing

        '2020/05/09 標的指向型攻撃メール訓練対応 ADD START --------------------------------
        objVerUp.checkExistsRestoreFolder()
        '2020/05/09 標的指向型攻撃メール訓練対応 ADD E N D --------------------------------

        '2020/06/08 マルチテナント対応(セキュリティパック版) ADD START --------------------------
        Dim isDoVerup As Boolean = objVerUp.preCheckVerUp(objDistInfo)
        '2020/06/08 マルチテナント対応(セキュリティパック版) ADD END --------------------------

        ' 配布物インストール日時と初回インポート時刻を取得
        strInstallDate = clsRegistry.getLMValue("InstallDate", "")
        ' Empty registry values become "0" so that the CLng conversions below succeed.
        If "".Equals(strInstallDate) Then
            strInstallDate = "0"
        End If
        strFirstImportDate = clsRegistry.getValue("StartApp", "FirstImportDate", "", False)
        If "".Equals(strFirstImportDate) Then
            strFirstImportDate = "0"
        End If

        gLogger.WriteInfo4Operation("InstallDate=" & strInstallDate)
        gLogger.WriteInfo4Operation("FirstImportDate=" & strFirstImportDate)

        'インストール後に未インポート、または設定ファイルが存在しない場合、デフォルト設定を展開
        If CLng(strInstallDate) >= CLng(strFirstImportDate) Or Not (File.Exists(Path.Combine(gSe.AdminKitConfigFolder, "definition.db3"))) Then
            gLogger.WriteInfo4Operation("デフォルト配布ファイル(default.igb)を展開")

            '既に存在する場合削除
            If Directory.Exists(gSe.AdminKitConfigFolder) Then
                ' Old config and work folders are deleted so that no stale files survive alongside
                ' the newly extracted set.
                clsCommon.FileControl.DeleteDirectory(gSe.AdminKitConfigFolder)
            End If

            If Directory.Exists(gSe.AdminKitWorkFolder) Then
                clsCommon.FileControl.DeleteDirectory(gSe.AdminKitWorkFolder)
            End If

            'ZIPファイル名指定(デフォルト配布ファイル)
            objZip.CompressPath = Path.GetDirectoryName(gSe.DefaultDistFile)
            objZip.FileName = Path.GetFileName(gSe.DefaultDistFile)
            ' The archive's folder and file name are split out of DefaultDistFile and extracted
            ' into the work folder, whose ConfigData subfolder is copied next.
            objZip.ExtractPath = gSe.AdminKitWorkFolder

            'ZIPファイルの展開
            objZip.Extract()

            '設定情報を配布物フォルダにコピー
            My.Computer.FileSystem.CopyDirectory(Path.Combine(gSe.AdminKitWorkFolder, "ConfigData"),
                                                 gSe.AdminKitConfigFolder, True)

            ' The yyyyMMddHHmmss format yields a 14-digit number, so the CLng comparison above
            ' orders times chronologically.
            clsRegistry.setValue("StartApp", "FirstImportDate", Now.ToString("yyyyMMddHHmmss"))
            '2020/06/08 マルチテナント対応(セキュリティパック版) ADD START --------------------------
        ElseIf isDoVerup Then

            ' An upgrade runs only when the default expansion was not needed. An unloadable
            ' distribution file aborts startup through clsFileLockedException.
            If Not clsDistFile.CanLoad("", True) Then
                Throw New clsFileLockedException
            End If

            objVerUp.main(objDistInfo)
            '2020/06/08 マルチテナント対応(セキュリティパック版) ADD END --------------------------
        End If
        gLogger.WriteInfo4EndMethod()

    End Sub

End Class
