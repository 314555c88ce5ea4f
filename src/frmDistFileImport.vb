' Lets an administrator pick a distribution file (*.igb) or the configured default file, shows its
' metadata in the text boxes, and imports it on OK. The browse and default buttons both fill the
' text boxes through SetDefinitionInfoFromDistribution. cmdOK_Click works out the file again from
' the path text box, asks clsVerUp whether the import may go ahead, drops the shared gDa
' connection, loads the file and then reconnects. After a successful load the shown metadata is
' stored in the registry, and the Load handler reads it back to show the last import.
Imports ProDMCommonAddin
Public Class frmDistFileImport
	Inherits cmpFormBaseAdminKit

	Private Sub cmdDistributionFilePath_Click(sender As Object, e As EventArgs) Handles cmdDistributionFilePath.Click

		gLogger.WriteInfo4StartMethod()

		Dim l_ofd_openDistFile As New OpenFileDialog

		Try
			' The form is disabled while the dialog and file parsing run, so no second operation
			' can start. Finally re-enables it and disposes the dialog even if clsDistFile throws.
			Me.Enabled = False

			l_ofd_openDistFile.Filter = "配布ファイル (*.igb)|*.igb"
			l_ofd_openDistFile.CheckFileExists = True
			l_ofd_openDistFile.CheckPathExists = True

			If l_ofd_openDistFile.ShowDialog() = DialogResult.OK Then

				' CheckFileExists already makes the dialog reject missing files, so this re-checks
				' the path after the dialog has closed.
				If IO.File.Exists(l_ofd_openDistFile.FileName) Then

					' False goes with a user-chosen path, unlike the True passed with
					' gSe.DefaultDistFile in cmdLoadDefault_Click and cmdOK_Click.
					Dim l_cls_distfile As New clsDistFile(l_ofd_openDistFile.FileName, False)
					SetDefinitionInfoFromDistribution(l_cls_distfile)

				Else
					Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "指定された配布ファイルは存在しません。配布ファイルを取り込む際は、存在するファイルを指定してください。", Nothing)
				End If
			End If

		Finally
			Me.Enabled = True
			l_ofd_openDistFile.Dispose()
		End Try

		gLogger.WriteInfo4EndMethod()
	End Sub

	''' <summary>
	''' Fills the text boxes only. cmdOK_Click later resolves the file again from
	''' txtDistributionFilePath, so the name set here decides what OK imports.
	''' </summary>
	Private Sub SetDefinitionInfoFromDistribution(ByVal p_cls_distributionFile As clsDistFile)

		gLogger.WriteInfo4StartMethod()

		Dim l_cls_distributionInfo As clsDistributionInfo = p_cls_distributionFile.GetDistributionInfo()

		txtDistributionFilePath.Text = p_cls_distributionFile.GetDistributionFileShowName()
		txtDistributionComment.Text = l_cls_distributionInfo._comment
		txtCreateDate.Text = l_cls_distributionInfo.GetShowDateString()
		txtCreator.Text = l_cls_distributionInfo._creator
		txtVersion.Text = l_cls_distributionInfo._version

		' Name and version number are joined with one space, e.g. "X" and "2" show as "X 2".
		txtProductVersion.Text = l_cls_distributionInfo._productName & " " & l_cls_distributionInfo._productVersionNo

		gLogger.WriteInfo4EndMethod()

	End Sub

	Private Sub cmdLoadDefault_Click(sender As Object, e As EventArgs) Handles cmdLoadDefault.Click

		gLogger.WriteInfo4StartMethod()

		Try
			Me.Enabled = False

			' Nothing here catches a failure, so an exception from clsDistFile leaves the method
			' after Finally re-enables the form.
			Dim l_cls_defaultDistFile As New clsDistFile(gSe.DefaultDistFile, True)
			SetDefinitionInfoFromDistribution(l_cls_defaultDistFile)

		Finally
			Me.Enabled = True
		End Try

		gLogger.WriteInfo4EndMethod()

	End Sub

	Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

		gLogger.WriteInfo4StartMethod()

		Me.Close()

		gLogger.WriteInfo4EndMethod()

	End Sub

	Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

		gLogger.WriteInfo4StartMethod()

		Dim l_cls_distributionFile As clsDistFile
		Dim l_verup As New clsVerUp
		Dim l_blnVerUp As Boolean

		Try
			Me.Enabled = False

			' LCase makes the match ignore letter case, so typing "Default" also picks
			' gSe.DefaultDistFile instead of a path.
			If LCase(txtDistributionFilePath.Text).Equals("default") Then
				'設定ファイルに記載された既定の配布ファイル名が指定された場合

				l_cls_distributionFile = New clsDistFile(gSe.DefaultDistFile, True)

			ElseIf Not IO.File.Exists(txtDistributionFilePath.Text) Then
				'指定されたファイルが存在しない場合

				Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定されたファイルは存在しません。", Nothing)

				' A missing path clears every field and leaves l_cls_distributionFile unassigned,
				' so the Is Nothing check below skips the import.
				txtDistributionComment.Text = String.Empty
				txtCreateDate.Text = String.Empty
				txtCreator.Text = String.Empty
				txtDistributionFilePath.Text = String.Empty
				txtVersion.Text = String.Empty
				txtProductVersion.Text = String.Empty

			Else
				'ファイルパスが指定された場合

				If Not IO.Path.GetExtension(txtDistributionFilePath.Text).ToLower.Equals(".igb") Then
					'拡張子チェック

					Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定されたファイルは配布ファイルではありません。" & vbNewLine & "配布ファイルを指定してください。", Nothing)
					' Leaving here still runs Finally, so the form is re-enabled.
					Exit Sub
				End If

				l_cls_distributionFile = New clsDistFile(txtDistributionFilePath.Text, False)
			End If

			'配布ファイルのインスタンスを生成できた(すなわちもろもろのエラーチェッククリア)の場合は、以下処理実行

			If Not l_cls_distributionFile Is Nothing Then

				'ファイル取込み作業

				Dim l_cls_distInfo As clsDistributionInfo = l_cls_distributionFile.GetDistributionInfo

				' l_blnVerUp starts False and is read only at the version-up step, so
				' l_verup.main runs only when it is True after this check.
				If l_verup.checkImportFile(l_cls_distInfo, l_blnVerUp) Then

					' 1.DB接続の破棄
					gDa.Disconnect()
					' gDa is disconnected and disposed before Load, and step 3 builds a new
					' instance whether or not Load returns True.
					gDa.Dispose()

					' 2.配布ファイルの適用
					If l_cls_distributionFile.Load Then

						' The version-up step runs only after a successful Load and uses the
						' metadata read before loading.
						If l_blnVerUp Then l_verup.main(l_cls_distInfo)

						' Keys are the form name plus each text box's control name, the same pairs
						' FrmDistFileImport_Load reads back.
						Call clsRegistry.setValue(Me.Name, txtCreator.Name, txtCreator.Text)
						Call clsRegistry.setValue(Me.Name, txtCreateDate.Name, txtCreateDate.Text)
						Call clsRegistry.setValue(Me.Name, txtDistributionComment.Name, txtDistributionComment.Text)
						Call clsRegistry.setValue(Me.Name, txtDistributionFilePath.Name, txtDistributionFilePath.Text)
						Call clsRegistry.setValue(Me.Name, txtProductVersion.Name, txtProductVersion.Text)
						Call clsRegistry.setValue(Me.Name, txtVersion.Name, txtVersion.Text)

						Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, "配布ファイルの取り込みに成功しました。", Nothing)


						'gallery、templateのいずれかで Private の場合回収の必要あり
						If l_cls_distributionFile.GetDistributionInfo._template = "Private" Or l_cls_distributionFile.GetDistributionInfo._gallery = "Private" Then

							Call SaveOptionalInfo(l_cls_distributionFile)
						End If

						' Close does not leave this method, so the reconnect below still runs
						' after the form starts closing.
						Me.Close()

					End If

					' 3.DBの再接続
					gDa = New clsDataAccess(gSe.DBProvider)
					' The new connection gets the shared logger before Connect uses
					' gSe.DBConnString.
					gDa.LoggerProvider = gLogger
					Call gDa.Connect(gSe.DBConnString)

				End If

			End If

		Finally
			Me.Enabled = True
		End Try

		gLogger.WriteInfo4EndMethod()

	End Sub

	Private Sub FrmDistFileImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		gLogger.WriteInfo4StartMethod()

		' In test mode the import buttons are disabled and the comment box shows the lblTestModeOn
		' label text instead of the stored history. Cancel stays usable.
		If ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode(gProductName) Then
			'テストモード時の処理

			'BOX等の選択を無効にする
			Me.cmdDistributionFilePath.Enabled = False
			Me.cmdLoadDefault.Enabled = False
			Me.cmdOK.Enabled = False
			Me.txtDistributionComment.Text = Me.lblTestModeOn.Text

		Else
			'通常処理

			'情報履歴表示
			Me.txtCreateDate.Text = clsRegistry.getValue(Me.Name, Me.txtCreateDate.Name, "", False)
			' These reads use the same form-name and control-name keys that cmdOK_Click writes
			' after a successful import.
			Me.txtCreator.Text = clsRegistry.getValue(Me.Name, Me.txtCreator.Name, "", False)
			Me.txtDistributionComment.Text = clsRegistry.getValue(Me.Name, Me.txtDistributionComment.Name, "", False)
			Me.txtProductVersion.Text = clsRegistry.getValue(Me.Name, Me.txtProductVersion.Name, "", False)
			Me.txtVersion.Text = clsRegistry.getValue(Me.Name, Me.txtVersion.Name, "", False)
			Me.txtProductVersion.Text = clsRegistry.getValue(Me.Name, Me.txtProductVersion.Name, "", False)
			Me.txtDistributionFilePath.Text = clsRegistry.getValue(Me.Name, Me.txtDistributionFilePath.Name, "", False)

		End If

		gLogger.WriteInfo4EndMethod()

	End Sub

	''' <summary>
	''' Offers to copy the Gallery and Template folders under gSe.AdminKitWorkFolder to a location
	''' the user picks. cmdOK_Click calls it only when either flag is "Private".
	''' </summary>
	Private Sub SaveOptionalInfo(ByVal p_cls_distributionFile As clsDistFile)

		gLogger.WriteInfo4StartMethod()

		Dim l_str_message As String = ""
		Dim l_str_arrayofpath() As String
		Dim l_str_filename As String
		Dim l_str_gallery_savedir As String = ""
		Dim l_str_template_savedir As String = ""
		Dim l_str_gallery_targetdir As String
		Dim l_str_template_targetdir As String

		l_str_gallery_targetdir = IO.Path.Combine(gSe.AdminKitWorkFolder, "Gallery")
		l_str_template_targetdir = IO.Path.Combine(gSe.AdminKitWorkFolder, "Template")

		With p_cls_distributionFile.GetDistributionInfo

			'保存候補メッセージ作成
			If .[_gallery] = "Private" Then l_str_message = "・コレクション(図形集)"
			' There is one bullet per Private item, joined by a newline when both apply. The same
			' text is reused in the success message.
			If .[_template] = "Private" Then
				If l_str_message <> "" Then
					l_str_message = l_str_message & vbNewLine & "・iGrafxテンプレート"
				Else
					l_str_message = "・iGrafxテンプレート"
				End If
			End If

			'保存確認メッセージ
			If MsgBox("取り込まれた配布ファイルには以下のファイルが同梱されています。" & vbNewLine & l_str_message & vbNewLine & "任意の場所に保存する場合は「はい」を押下し、" & vbNewLine & "保存しない場合は「いいえ」を押下してください。", MsgBoxStyle.YesNo) = vbNo Then
				Exit Sub
			End If

			'フォルダ選択ダイアログ表示
			If GetFolderPath(l_str_gallery_savedir, l_str_template_savedir) Then

				Try

					'保存処理
					If .[_gallery] = "Private" Then
						'gallery
						IO.Directory.CreateDirectory(l_str_gallery_savedir)
						' Only top-level files are copied, because GetFiles is called without a
						' recursive option. File.Copy here does not overwrite, but GetFolderPath
						' only accepts a folder with no existing Gallery subfolder.
						l_str_arrayofpath = IO.Directory.GetFiles(l_str_gallery_targetdir)
						For Each l_str_filename In l_str_arrayofpath
							IO.File.Copy(l_str_filename, IO.Path.Combine(l_str_gallery_savedir, IO.Path.GetFileName(l_str_filename)))
						Next
					End If

					If .[_template] = "Private" Then
						'template
						IO.Directory.CreateDirectory(l_str_template_savedir)
						' The same top-level copy is applied to the Template work folder.
						l_str_arrayofpath = IO.Directory.GetFiles(l_str_template_targetdir)
						For Each l_str_filename In l_str_arrayofpath
							IO.File.Copy(l_str_filename, IO.Path.Combine(l_str_template_savedir, IO.Path.GetFileName(l_str_filename)))
						Next
					End If

					Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, "正常に保存されました。" & vbNewLine & l_str_message, Nothing)

				Catch ex As System.IO.PathTooLongException
					Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "指定されたフォルダではパスが長すぎるため処理ができません。" & vbNewLine & "より階層の浅い別フォルダへの出力をお試しください。", ex)
				Catch ex As Exception
					Call clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "予期せぬエラーが発生しました。", ex)
				End Try

			End If

		End With
		gLogger.WriteInfo4EndMethod()

	End Sub

	''' <summary>
	''' Shows the folder dialog again until the chosen folder has neither a Gallery nor a Template
	''' subfolder, then returns both subfolder paths through ByRef. It returns False if the user
	''' cancels either dialog.
	''' </summary>
	Private Function GetFolderPath(ByRef p_str_gallery_savepath As String, ByRef p_str_template_savepath As String) As Boolean

		gLogger.WriteInfo4StartMethod()

		Dim l_fbd_selectdir As New FolderBrowserDialog

		GetFolderPath = False

		Dim finished As Boolean = False

		With l_fbd_selectdir

			.Description = "保存先を指定してください。"
			.ShowNewFolderButton = True

			While finished = False

				If l_fbd_selectdir.ShowDialog(Me) <> DialogResult.OK Then
					GetFolderPath = False
					l_fbd_selectdir.Dispose()
					Exit Function
				End If

				' Either subfolder existing rejects the choice. OK on the warning opens the
				' browser again, and Cancel aborts.
				If IO.Directory.Exists(IO.Path.Combine(.SelectedPath, "Gallery")) Or IO.Directory.Exists(IO.Path.Combine(.SelectedPath, "Template")) Then
					If MsgBox("指定されたフォルダに同盟フォルダ（Gallery、Template）が存在しているため" & vbNewLine & "保存できません。別の保存先フォルダを指定してください。", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
						GetFolderPath = False
						l_fbd_selectdir.Dispose()
						Exit Function
					End If
				Else
					p_str_gallery_savepath = IO.Path.Combine(.SelectedPath, "Gallery")
					p_str_template_savepath = IO.Path.Combine(.SelectedPath, "Template")
					finished = True
				End If
			End While
		End With
		l_fbd_selectdir.Dispose()

		' This line is reached only after finished was set, so both ByRef paths are assigned.
		GetFolderPath = True
		gLogger.WriteInfo4EndMethod()
	End Function

End Class
