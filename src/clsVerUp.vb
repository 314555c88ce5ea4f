' Decides whether a configuration folder needs upgrading and performs the upgrade. preCheckVerUp
' and checkImportFile compare the version text in the distribution info with the application's
' settings. main copies the configuration folder to a restore folder, updates the database schema
' and customer files, writes the new versions into distributionInfo.xml and then deletes the copy.
' checkExistsRestoreFolder treats a restore folder that still exists as an unfinished main: it
' either restores from that folder or clears the configuration, then removes the folder.
Imports System.IO

Public Class clsVerUp

    '''<summary>
    ''' ファイルの構造をバージョンアップする
    '''</summary>
    '''<remarks></remarks>
    Public Sub main(ByVal p_objDistributionInfo As clsDistributionInfo)
        gLogger.WriteInfo4StartMethod()

        '処理中ゲージを表示する
        Dim tmp_frmWaitDialog As New frmWaitDialog
        ' The Finally block closes the progress dialog even when a step throws. In that case the
        ' restore folder is not deleted, which is what checkExistsRestoreFolder later detects.
        Try
            With tmp_frmWaitDialog
                .btnCancel.Visible = False
                .MainMsg = "設定ファイル バージョンアップ中....."
                .ProgressMin = 0
                .ProgressStep = 1
                .ProgressValue = 0
                .ProgressMax = 100
                .Show()
            End With

            '前提条件に設定フォルダがコピーされる
            My.Computer.FileSystem.CopyDirectory(gSe.AdminKitConfigFolder, gSe.AdminKitRestoreFolder, True)

            'データベース接続
            Call createDBConnection()

            'データベース
            tmp_frmWaitDialog.ProgressMsg = "１．データベース更新中...."
            ' DoEvents lets the dialog repaint its new message before the long step blocks the UI
            ' thread.
            Application.DoEvents()
            Ver500.updateDefinitionDB_DDL()
            tmp_frmWaitDialog.ProgressValue = 20

            'システムデータ＆帳票
            tmp_frmWaitDialog.ProgressMsg = "２．システムデータ＆帳票ファイル更新中...."
            Application.DoEvents()

            Dim objUpdateCustData As New clsCustVersionUp
            ' The customer-file update is given the version read from the folder being upgraded,
            ' not the application's version.
            objUpdateCustData.UpdateCustFile(p_objDistributionInfo._version)
            tmp_frmWaitDialog.ProgressValue = 90

            '新しいバージョン数値のセット（distributionInfo.xmlをセット）
            tmp_frmWaitDialog.ProgressMsg = "３．最終処理実行中...."
            Application.DoEvents()
            ' Writing the application's versions here makes a later preCheckVerUp find the
            ' versions equal and return False.
            clsXMLUtil.editFileElementValue(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"), "version", gSe.ProDMVersion)
            clsXMLUtil.editFileElementValue(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"), "ProductVersion", gSe.ProductVersion)

            'デイタベース切断
            Call closeDBConnection()

            'バックアップフォルダを削除
            clsCommon.FileControl.DeleteDirectory(gSe.AdminKitRestoreFolder)

            '進捗完了
            tmp_frmWaitDialog.ProgressValue = 100
            Application.DoEvents()
            ' A short pause lets the full progress bar show before the dialog closes.
            System.Threading.Thread.Sleep(100)
        Finally
            If Not tmp_frmWaitDialog Is Nothing Then
                tmp_frmWaitDialog.Close()
                tmp_frmWaitDialog = Nothing
            End If
        End Try
        gLogger.WriteInfo4EndMethod()
    End Sub

    '''<summary>
    ''' ファイルの構造をバージョンアップする必要があるか
    ''' productVersionノードは使わない。バージョンアップ完了後だけ、更新する
    '''</summary>
    '''<remarks></remarks>
    Public Function checkImportFile(ByVal p_objDistributionInfo As clsDistributionInfo _
                                    , ByRef r_flgVerUp As Boolean) As Boolean
        gLogger.WriteInfo4StartMethod()

        '初期化
        r_flgVerUp = False
        ' The product name comes from clsDistributionInfo, either split from ProductVersion or
        ' derived from it; a different name rejects the file with a warning.
        If p_objDistributionInfo._productName <> gProductName Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定された配布ファイルは別製品用の為、取込出来ません。", Nothing)
            Return False
        End If

        ' The versions are compared as text. With an application version of "5.0.0": a file at
        ' "5.0.0" is accepted without upgrade, "5.1.0" is refused, "4.2.0" is accepted with
        ' r_flgVerUp set to True, and "3.9.0" is refused because it is below "4.0.0".
        If gSe.ProDMVersion = p_objDistributionInfo._version Then
            Return True
        ElseIf gSe.ProDMVersion < p_objDistributionInfo._version Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定された配布ファイルは互換性のないバージョンで作られています。", Nothing)
            Return False
        ElseIf gSe.ProDMVersion > p_objDistributionInfo._version Then
            If p_objDistributionInfo._version >= "4.0.0" Then
                r_flgVerUp = True
                Return True
            Else
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定された配布ファイルは互換性のないバージョンで作られています。", Nothing)
                Return False
            End If
        Else
            Return False
        End If
    End Function

    '''<summary>
    ''' バージョンアップ事前チェック
    '''</summary>
    '''<remarks></remarks>
    Public Function preCheckVerUp(ByRef r_objDistInfo As clsDistributionInfo) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim distinfoPath As String = Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml")

        '20150302 add Start
        'HACCPの場合3.0 ImportFileがない場合、旧フォルダからコピー
        If gProductName = "HACCP" Then
            If Not Directory.Exists(gSe.AdminKitConfigFolder) _
                    AndAlso Directory.Exists(gSe.AdminKitOldVersionConfigFolder) Then

                My.Computer.FileSystem.CopyDirectory(gSe.AdminKitOldVersionConfigFolder, gSe.AdminKitConfigFolder, True)

                Call clsRegistry.setValue("StartApp", "FirstImportDate", clsRegistry.getValue("StartApp", "FirstImportDate", "", True))

                ' The form is used only for its own name and its control names, which serve as the
                ' registry section and key names.
                With frmDistFileImport
                    Call clsRegistry.setValue(.Name, .txtCreator.Name, clsRegistry.getValue(.Name, .txtCreator.Name, "", True))
                    Call clsRegistry.setValue(.Name, .txtCreateDate.Name, clsRegistry.getValue(.Name, .txtCreateDate.Name, "", True))
                    Call clsRegistry.setValue(.Name, .txtDistributionComment.Name, clsRegistry.getValue(.Name, .txtDistributionComment.Name, "", True))
                    Call clsRegistry.setValue(.Name, .txtDistributionFilePath.Name, clsRegistry.getValue(.Name, .txtDistributionFilePath.Name, "", True))
                    Call clsRegistry.setValue(.Name, .txtProductVersion.Name, clsRegistry.getValue(.Name, .txtProductVersion.Name, "", True))
                    Call clsRegistry.setValue(.Name, .txtVersion.Name, clsRegistry.getValue(.Name, .txtVersion.Name, "", True))
                End With
            End If
        End If
        '20150302 add End

        'フォルダもしくはファイルが存在しないならば、バージョンアップ処理対象でない
        If Not Directory.Exists(gSe.AdminKitConfigFolder) OrElse Not File.Exists(distinfoPath) Then
            ' A missing folder or a missing distributionInfo.xml means there is nothing to
            ' upgrade, and r_objDistInfo is left as it was.
            Return False
        End If

        'ファイル情報の生成
        r_objDistInfo = New clsDistributionInfo(distinfoPath)

        '既に最新バージョンなら処理しない
        If r_objDistInfo._version >= gSe.ProDMVersion Then
            ' Compared as text, a stored version equal to or above the application's version means
            ' no upgrade. Only a lower one returns True, with r_objDistInfo filled in.
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Handles a restore folder left by an interrupted main. Confirming copies the backup over the
    ''' configuration folder, and cancelling deletes the configuration folder. Either way the
    ''' restore folder is then deleted, so the prompt does not appear again.
    ''' </summary>
    Public Sub checkExistsRestoreFolder()
        gLogger.WriteInfo4StartMethod()

        Dim answer As Boolean
        If Directory.Exists(gSe.AdminKitRestoreFolder) Then
            answer = clsCommon.MsgBoxConfirmEx(clsCommon.emMode.Normal, "データを前回異常終了時前の状態に戻します。", True, "※キャンセルを選択した場合は、システムデフォルトに初期化します。")
            If answer = True Then
                'バックアップフォルダから復元
                My.Computer.FileSystem.CopyDirectory(gSe.AdminKitRestoreFolder, gSe.AdminKitConfigFolder, True)
            Else
                clsCommon.FileControl.DeleteDirectory(gSe.AdminKitConfigFolder)
            End If
            clsCommon.FileControl.DeleteDirectory(gSe.AdminKitRestoreFolder)
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

#Region "DB制御"
    '''<summary>
    ''' DB接続関数: CLIENTデータベースに接続
    '''</summary>
    Private Sub createDBConnection()
        gLogger.WriteInfo4StartMethod()

        ' Replaces the global gDa with a new data access object for the configured provider, then
        ' shares the global logger with it.
        gDa = New clsDataAccess(gSe.DBProvider)                          'データアクセスオブジェクト
        gDa.LoggerProvider = gLogger

        gDa.Connect(gSe.DBConnString)

        gLogger.WriteInfo4EndMethod()
    End Sub
    Private Sub closeDBConnection()
        gLogger.WriteInfo4StartMethod()

        ' Closes the connection that createDBConnection opened on the same global gDa.
        gDa.Disconnect()

        gLogger.WriteInfo4EndMethod()
    End Sub
#End Region

    Public Class Ver500
        '''<summary>
        ''' データベースの中身をバージョンアップする。（DDL発行）
        '''</summary>
        Public Shared Sub updateDefinitionDB_DDL()
            ' Each step first checks whether its table or column exists and runs only when it does
            ' not, so running this again on an upgraded database changes nothing. The palette
            ' values are copied only in the run that adds the column.
            gLogger.WriteInfo4StartMethod()

            'GroupItemCrossMatrixテーブルの存在がなければ、下記を行う（1）
            If clsSQLExec.VersionUp.existsTable("GroupItemCrossMatrix") = False Then
                '（1）dataAccess.execSQLFromFileで、GroupItemCrossMatrixテーブルの作成
                clsSQLExec.VersionUp.Ver500.createGroupItemCrossMatrix()
            End If

            'ItemCrossMatrixテーブルの存在がなければ、下記を行う（1）
            If clsSQLExec.VersionUp.existsTable("ItemCrossMatrix") = False Then
                '（1）dataAccess.execSQLFromFileで、ItemCrossMatrixテーブルの作成
                clsSQLExec.VersionUp.Ver500.createItemCrossMatrix()
            End If

            'DiagramTYpeにSystemDefaultPaletteカラムの存在がなければ、下記を行う（1）～（2）
            If clsSQLExec.VersionUp.existsColumn("DiagramType", "SystemDefaultPalette") = False Then
                '（1）DiagramTypeにSystemDefaultPaletteカラムの追加
                clsSQLExec.VersionUp.Ver500.addColumnDiagramType_SystemDefaultPalette()
                '（2）DiagramTypeのSystemDefaultPaletteにDefaultPaletteの中身を代入
                clsSQLExec.VersionUp.Ver500.copyDefaultPalette2SystemDefaultPalette()
            End If

            'DiagramTYpeに、DeleteFlagカラムの存在がなければ、下記を行う（1）
            If clsSQLExec.VersionUp.existsColumn("DiagramType", "DeleteFlag") = False Then
                '（1）DleteFlagカラムの追加
                clsSQLExec.VersionUp.Ver500.addColumnDiagramType_DeleteFlag()
            End If

            gLogger.WriteInfo4EndMethod()
        End Sub
    End Class

End Class
