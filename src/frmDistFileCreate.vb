''' <summary>
''' 配布ファイル作成画面
''' </summary>
''' <remarks></remarks>
Public Class frmDistFileCreate
    Inherits cmpFormBaseAdminKit


    ''' <summary>
    ''' Names the two DataTable columns behind both grids. The add, check and validation methods use
    ''' the literal strings "FileName" and "FilePath", so these constants and those literals must
    ''' stay identical.
    ''' </summary>
    Private Class Column
        Public Const FilePath As String = "FilePath"
        Public Const FileName As String = "FileName"
    End Class

    ''' <summary>
    ''' These column arrays are parallel: index 0 describes the FileName column and index 1 the
    ''' FilePath column, following the order in m_arrColName. Every array must keep exactly two
    ''' entries in that order, and both grids receive the same array instances.
    ''' </summary>
    Private m_arrColHeader() As String = {"", ""}          '列見出し
    ''' <summary>
    ''' The FilePath column gets width 0 and is hidden through m_arrColVisible, so the user sees
    ''' only the bare file name while the full path travels in the row.
    ''' </summary>
    Private m_arrColLength() As Integer = {315, 0}       '列幅
    Private m_arrColReadOnly() As Boolean = {True, True}  '読み取り専用フラグ

    Private m_arrColVisible() As Boolean = {True, False}  '列の表示・非表示フラグ

    Private m_arrColName() As String = {Column.FileName, Column.FilePath}
    Private m_arrColDataType() As Type = {GetType(String), GetType(String)}
    Private m_arrColMaxLength() As Integer = {255, 258}
    Private m_arrColDataAlign() As DataGridViewContentAlignment = {DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleLeft}

    Private m_arrColToolTip() As String = {"", ""}

    ''' <summary>
    ''' ロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmDistFileCreate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The add, delete and check methods all treat each grid's DataSource as a DataTable with
        ' FileName and FilePath columns, so the grid configuration runs before anything else.
        gLogger.WriteInfo4StartMethod()

        Dim strValue As String


        'グリッド初期設定
        'セットはコレクション⇒テンプレートの順に行うこと
        SetInitGrid()

        'レジストリからのデータの取得
        'クリエータ名
        strValue = clsRegistry.getValue(Me.Name, txtCreator.Name, "", False)
        ' Values are keyed by form name plus control name, with "" as the default when nothing is
        ' stored. They are written back only by CmdOK_Click after a distribution file has been
        ' created successfully.
        txtCreator.Text = strValue

        'ファイルの保存先
        strValue = clsRegistry.getValue(Me.Name, txtSavePath.Name, "", False)
        txtSavePath.Text = strValue

        'コメント
        strValue = clsRegistry.getValue(Me.Name, txtComment.Name, "", False)
        txtComment.Text = strValue

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 保存先参照クリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSavePathRef_Click(sender As Object, e As EventArgs) Handles cmdSavePathRef.Click
        ' Pre-fills the save dialog from the current text, so reopening it lands in the previously
        ' chosen folder and, if that file exists, on that file.
        gLogger.WriteInfo4StartMethod()

        Try
            '既定値として表示するフォルダ・ファイルの設定
            SetFileDialogDefault(digSavePath, txtSavePath.Text)

            digSavePath.Filter = "配布ファイル(*.igb)|*.igb"

            Dim dr As System.Windows.Forms.DialogResult
            dr = digSavePath.ShowDialog()

            ' OK and Yes both count as acceptance. Any other result leaves txtSavePath unchanged.
            If dr = DialogResult.OK Or dr = DialogResult.Yes Then
                txtSavePath.Text = digSavePath.FileName
            End If
        Catch ex As IO.PathTooLongException

            ' Only PathTooLongException is caught here, whether thrown by the dialog or by the
            ' Path calls in SetFileDialogDefault. Any other exception propagates to the caller.
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定されたファイル名ではパスが長すぎるため処理ができません。" & vbCrLf &
                                "より階層の浅い別フォルダの指定をお試しください。", Nothing)

        Finally

            ' The dialog is disposed on every path, including after the path-length warning.
            digSavePath.Dispose()

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' OKボタンクリック処理
    ''' 配布ファイル作成登録処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        gLogger.WriteInfo4StartMethod()

        ' The two DataTables passed to CreateDistFile are the grids' bound sources, so they
        ' contain exactly the rows added through the add buttons.
        Dim oDistFile As New clsDistFile

        'DataGridViewのデータをTableへ
        Dim dtCollection As DataTable = dgvCollection.DataSource      'コレクション

        Dim dtTemplate As DataTable = dgvTemplate.DataSource     'テンプレート

        Try

            '他の処理で使えないようにする
            Me.Enabled = False

            ' InputCheck must run before CreateDistFile. It can append ".igb" to txtSavePath.Text
            ' and can delete an existing file at that path, and CreateDistFile then reads the
            ' adjusted text.
            If Not InputCheck() Then
                Exit Sub
            End If

            '配布ファイル作成
            If Not oDistFile.CreateDistFile(txtCreator.Text,
                                       txtComment.Text,
                                       txtSavePath.Text, dtCollection, dtTemplate) Then
                ' When creation fails, the method exits without touching the registry and the form
                ' stays open. The Finally block still re-enables the form.
                Exit Sub
            End If

            'レジストリに登録
            'クリエータ名
            clsRegistry.setValue(Me.Name, txtCreator.Name, txtCreator.Text)
            'ファイルの保存先
            clsRegistry.setValue(Me.Name, txtSavePath.Name, txtSavePath.Text)
            'コメント
            clsRegistry.setValue(Me.Name, txtComment.Name,
                                 txtComment.Text)

            '作成したファイルが暗号化されている場合は注意のメッセージ
            If (IO.File.GetAttributes(txtSavePath.Text) And
                IO.FileAttributes.Encrypted) = IO.FileAttributes.Encrypted Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "定義ファイルを作成しました。 作成したファイルは暗号化されていますので、 ファイルを復号した後、各ユーザーに配布してください。",
                           Nothing)
            Else
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.INFO, "定義ファイルを作成しました。 作成したファイルをユーザーへ配布してください。",
                              Nothing)
            End If

            ' The Finally block still runs after Close, restoring Enabled. The end-of-method log
            ' is skipped on each early Exit Sub, because it sits outside the Try.
            Me.Close()

        Finally
            '"enabledのステータスを戻して終了"
            Me.Enabled = True

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' キャンセルクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        gLogger.WriteInfo4StartMethod()

        ' Cancel closes the form without saving anything to the registry, so the next load shows
        ' the last successfully used values.
        Me.Close()

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' コレクションaddボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmdCollectionRef_Click(sender As Object, e As EventArgs) Handles cmdCollectionAdd.Click
        gLogger.WriteInfo4StartMethod()

        Dim dr As System.Windows.Forms.DialogResult
        Dim drNew As DataRow

        'DataGridViewのデータをTableへ
        Dim dtCollection As DataTable = dgvCollection.DataSource      'コレクション

        Try
            digOpenCollection.Filter = "コレクションファイル(*.ecf)|*.ecf"

            dr = digOpenCollection.ShowDialog()

            If dr = DialogResult.OK Or dr = DialogResult.Yes Then
                ' Duplicates are detected by file name only, not by full path. For example,
                ' C:\a\x.ecf and D:\b\x.ecf collide, and the second one is rejected with the
                ' warning below.
                If CheckFileName(digOpenCollection.FileName, dtCollection) = True Then

                    '選択した情報を追加
                    drNew = dtCollection.NewRow()

                    ' The visible FileName column holds only the name, while the hidden FilePath
                    ' column keeps the full path that InputCheck later tests for existence.
                    drNew.Item("FileName") = IO.Path.GetFileName(digOpenCollection.FileName)
                    drNew.Item("FilePath") = digOpenCollection.FileName
                    dtCollection.Rows.Add(drNew)
                Else
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "既に追加されているコレクションに同一名称があるため追加できません。", Nothing)
                End If
            End If


        Catch ex As IO.PathTooLongException

            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定されたファイル名ではパスが長すぎるため処理ができません。" & vbCrLf &
                                "より階層の浅い別フォルダの指定をお試しください。", Nothing)

        Finally

            digOpenCollection.Dispose()

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' テンプレートaddボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmdTemplateRef_Click(sender As Object, e As EventArgs) Handles cmdTemplateAdd.Click
        gLogger.WriteInfo4StartMethod()

        Dim dr As System.Windows.Forms.DialogResult
        Dim drNew As DataRow

        'DataGridViewのデータをTableへ
        Dim dtTemplate As DataTable = dgvTemplate.DataSource      'テンプレート

        Try
            digOpenTemplate.Filter = "テンプレートファイル(*.igt)|*.igt"

            dr = digOpenTemplate.ShowDialog()

            If dr = DialogResult.OK Or dr = DialogResult.Yes Then
                ' Uses the same name-only duplicate rule as the collection list, applied to the
                ' template table.
                If CheckFileName(digOpenTemplate.FileName, dtTemplate) = True Then

                    '選択した情報を追加
                    drNew = dtTemplate.NewRow()

                    drNew.Item("FileName") = IO.Path.GetFileName(digOpenTemplate.FileName)
                    drNew.Item("FilePath") = digOpenTemplate.FileName
                    dtTemplate.Rows.Add(drNew)
                Else
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "既に追加されているテンプレートに同一名称があるため追加できません。", Nothing)
                End If
            End If


        Catch ex As IO.PathTooLongException

            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定されたファイル名ではパスが長すぎるため処理ができません。" & vbCrLf &
                                "より階層の浅い別フォルダの指定をお試しください。", Nothing)

        Finally

            ' Disposed on every path, as in the other dialog handlers.
            digOpenTemplate.Dispose()

        End Try

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' FileDialogの既定値を設定する 
    ''' </summary>
    ''' <param name="p_fdi_fileDialog"></param>
    ''' <param name="p_str_path"></param>
    ''' <remarks></remarks>
    Public Sub SetFileDialogDefault(ByVal p_fdi_fileDialog As FileDialog,
                                     ByVal p_str_path As String)

        gLogger.WriteInfo4StartMethod()

        ' Clears any file name left from an earlier use, so an invalid or empty path opens the
        ' dialog with a blank name.
        p_fdi_fileDialog.FileName = ""

        If p_str_path <> String.Empty Then

            ' A bare file name such as "dist.igb" yields an empty directory name. Directory.Exists
            ' then returns False, so neither InitialDirectory nor FileName is set.
            If IO.Directory.Exists(IO.Path.GetDirectoryName(p_str_path)) = True Then

                p_fdi_fileDialog.InitialDirectory = IO.Path.GetDirectoryName(p_str_path)

                ' The file name is preselected only when the file really exists. Otherwise only
                ' the folder is applied.
                If IO.File.Exists(p_str_path) = True Then
                    p_fdi_fileDialog.FileName = IO.Path.GetFileName(p_str_path)
                Else
                    p_fdi_fileDialog.FileName = String.Empty
                End If

            End If

        End If

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' 入力チェック処理 
    ''' </summary>
    ''' <returns>エラーチェック結果(True:エラーなし、False:エラー)</returns>
    ''' <remarks></remarks>
    Private Function InputCheck() As Boolean

        gLogger.WriteInfo4StartMethod()

        '保存先のパス中不正文字の妥当性チェック
        Dim arrInValidChar As Char() = IO.Path.GetInvalidPathChars()
        Dim strDirectory As String
        Dim cIndex As Char
        Dim dtTmp As New DataTable

        ' The result starts as False, and every Return InputCheck or Exit Function below returns
        ' that False. Only the final success branch sets it to True.
        InputCheck = False

        '保存先のパス中不正文字のチェック
        For Each cIndex In arrInValidChar

            ' The first character of the save path found in GetInvalidPathChars stops validation
            ' with a warning.
            If txtSavePath.Text.IndexOf(cIndex) <> -1 Then

                clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイル保存先のパスが不正です。", Nothing)

                Return InputCheck
            End If
        Next

        '保存先のファイル名が指定されているかチェック
        If clsCommon.IsFileNameCheck(IO.Path.GetFileNameWithoutExtension(txtSavePath.Text)) = False Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイル保存先のファイル名が不正です。", Nothing)
        ElseIf String.IsNullOrEmpty(txtSavePath.Text) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイルの保存先が指定されていません。", Nothing)
        Else

            'フォルダが存在するかチェックするため、ディレクトリ名のみ抽出する
            If txtSavePath.Text.LastIndexOf(IO.Path.DirectorySeparatorChar) <> -1 Then

                '存在するフォルダまでの文字列取得
                strDirectory = txtSavePath.Text.Substring(0, txtSavePath.Text.LastIndexOf(IO.Path.DirectorySeparatorChar))
            Else
                strDirectory = txtSavePath.Text
            End If

            If IO.Directory.Exists(strDirectory) = False Then

                clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定された配布ファイルの保存先フォルダが存在しません。", Nothing)

            ElseIf IO.Path.GetFileNameWithoutExtension(txtSavePath.Text).Equals(String.Empty) Then

                clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイルの保存先に有効なファイル名を指定されていません。", Nothing)

            Else

                ' Every listed collection path must still exist on disk. The first missing file
                ' aborts validation with a warning.
                dtTmp = DirectCast(dgvCollection.DataSource, DataTable)

                If dtTmp.Rows.Count > 0 Then

                    For Each drTmp As DataRow In dtTmp.Rows

                        If Not IO.File.Exists(drTmp.Item("FilePath")) Then

                            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定されたコレクションファイルは存在しません。", Nothing)

                            Return InputCheck

                        End If

                    Next

                End If

                ' The same existence check is applied to each template path.
                dtTmp = DirectCast(dgvTemplate.DataSource, DataTable)

                If dtTmp.Rows.Count > 0 Then

                    For Each drTmp As DataRow In dtTmp.Rows

                        If Not IO.File.Exists(drTmp.Item("FilePath")) Then

                            clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "指定されたテンプレートファイルは存在しません。", Nothing)

                            Return InputCheck

                        End If

                    Next

                End If

                '入力された拡張子が「.igb」かチェック
                If IO.Path.GetExtension(txtSavePath.Text) = "" Then

                    txtSavePath.Text = txtSavePath.Text & ".igb"

                End If

                ' The comparison is lower-cased, so "DIST.IGB" passes, while "dist.txt" is
                ' rejected.
                If LCase(IO.Path.GetExtension(txtSavePath.Text)) <> ".igb" Then

                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイルには拡張子(.igb)のファイルを指定して下さい。", Nothing)

                Else

                    'Insert等作成時エラーの回避
                    '保存先の入力チェック
                    Try

                        ' When the user confirms overwriting, the existing file is deleted here,
                        ' before CreateDistFile runs. Declining returns False and leaves the file
                        ' alone.
                        If IO.File.Exists(txtSavePath.Text) Then
                            If clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, "ファイルは既に存在します。上書きしますか？", True) Then
                                IO.File.Delete(txtSavePath.Text)
                                '処理を継続
                            Else

                                Return InputCheck

                            End If

                        End If

                        '書込み確認後一旦削除
                        IO.File.Create(txtSavePath.Text).Close()
                        IO.File.Delete(txtSavePath.Text)

                    Catch ex As Exception

                        clsCommon.MsgBoxCmn(clsCommon.emMesKind.WARN, "配布ファイルの作成に失敗しました。" & vbCrLf & "指定した作成先フォルダの権限等をご確認ください。", Nothing)

                        Exit Function
                    End Try

                    InputCheck = True

                    ' The end-of-method log is written only on this success path. Every failure
                    ' path returns before reaching it.
                    gLogger.WriteInfo4EndMethod()

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' コレクションdelボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cmdCollectionDel_Click(sender As Object, e As EventArgs) Handles cmdCollectionDel.Click

        Dim rowTmp As DataGridViewRow

        ' Nothing is removed without a selection, and the user must also confirm with Yes before
        ' the selected rows are removed from the grid.
        If dgvCollection.SelectedRows.Count > 0 Then
            If MsgBox("選択されているデータをリストから削除しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                For Each rowTmp In dgvCollection.SelectedRows
                    'dgvCollectionから削除
                    dgvCollection.Rows.Remove(rowTmp)

                Next
            End If
        Else
            MsgBox("削除するデータが選択されていません。")
        End If

    End Sub

    ''' <summary>
    ''' テンプレートdelボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cmdTemplateDel_Click(sender As Object, e As EventArgs) Handles cmdTemplateDel.Click

        Dim rowTmp As DataGridViewRow

        ' Same selection-and-confirm flow as the collection delete, applied to the template grid.
        If dgvTemplate.SelectedRows.Count > 0 Then
            If MsgBox("選択されているデータをリストから削除しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                For Each rowTmp In dgvTemplate.SelectedRows
                    'dgvTemplateから削除
                    dgvTemplate.Rows.Remove(rowTmp)

                Next
            End If
        Else
            MsgBox("削除するデータが選択されていません。")
        End If

    End Sub

    ''' <summary>
    ''' ファイルリストにファイル名の同じ選択ファイルが含まれているかをチェックします
    ''' </summary>
    ''' <param name="p_str_selectfile">選択されたファイル名</param>
    ''' <param name="p_dt_table">ファイルリストのテーブル</param>
    ''' <returns>含まれていない：True　含まれている：False</returns>
    ''' <remarks></remarks>
    Private Function CheckFileName(ByVal p_str_selectfile As String,
                             ByVal p_dt_table As DataTable) As Boolean

        '初期設定True(存在しない)
        CheckFileName = True

        ' Only the name portion of the selected path is compared with each row's FileName. The
        ' first match returns False, and an empty table returns True.
        If p_dt_table.Rows.Count > 0 Then

            For Each drTmp As DataRow In p_dt_table.Rows

                If IO.Path.GetFileName(p_str_selectfile) = drTmp.Item("FileName") Then
                    CheckFileName = False
                    Exit Function
                End If

            Next
        End If

    End Function

    ''' <summary>
    ''' グリッドの初期設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetInitGrid()

        '-----------------------------------------------------------------
        '               ＤａｔａＧｒｉｄＶｉｅｗ（コレクション）初期設定
        '                                     　　　　　２００８．３．１３
        '-----------------------------------------------------------------

        '使用するカラム数分の初期化
        dgvCollection.ColHeader = m_arrColHeader
        '各列の幅を設定
        dgvCollection.ColLength = m_arrColLength
        '読み取り専用かどうか
        dgvCollection.ColReadOnly = m_arrColReadOnly
        'ColNameプロパティへバインドする列名を設定
        dgvCollection.ColName = m_arrColName
        '各列の表示・非表示を設定
        dgvCollection.ColVisible = m_arrColVisible
        'データ型とアラインを設定します
        dgvCollection.ColDataAlign = m_arrColDataAlign
        ' Data type and maximum length come from the same shared arrays for both grids. Their
        ' order must match m_arrColName.
        dgvCollection.ColDataType = m_arrColDataType
        ' ReadOnly is set to False below even though both columns are flagged read-only in
        ' m_arrColReadOnly.
        dgvCollection.ColMaxlength = m_arrColMaxLength
        'ヘッダーは非表示
        dgvCollection.ColumnHeadersVisible = False
        '複数行の選択
        dgvCollection.MultiSelect = True
        '編集不可
        dgvCollection.ReadOnly = False

        'グリッドの初期化
        dgvCollection.SetInitGrid()


        '-----------------------------------------------------------------
        '               ＤａｔａＧｒｉｄＶｉｅｗ（テンプレート）初期設定
        '                                     　　　　　２００８．３．１３
        '-----------------------------------------------------------------

        '使用するカラム数分の初期化
        Me.dgvTemplate.ColHeader = m_arrColHeader
        '各列の幅を設定
        Me.dgvTemplate.ColLength = m_arrColLength
        '読み取り専用かどうか
        Me.dgvTemplate.ColReadOnly = m_arrColReadOnly
        'ColNameプロパティへバインドする列名を設定
        Me.dgvTemplate.ColName = m_arrColName
        '各列の表示・非表示を設定
        Me.dgvTemplate.ColVisible = m_arrColVisible
        'データ型とアラインを設定します
        Me.dgvTemplate.ColDataAlign = m_arrColDataAlign
        ' The template grid receives exactly the same column configuration, so both tables expose
        ' FileName and FilePath. The add, duplicate-check and validation code reads those columns
        ' by name.
        Me.dgvTemplate.ColDataType = m_arrColDataType
        ' The same maximum-length array as the collection grid. Changing one array changes both
        ' grids.
        Me.dgvTemplate.ColMaxlength = m_arrColMaxLength
        'ヘッダーは非表示
        Me.dgvTemplate.ColumnHeadersVisible = False
        '複数行の選択
        Me.dgvTemplate.MultiSelect = True
        '編集不可
        Me.dgvTemplate.ReadOnly = False

        'グリッドの初期化
        Me.dgvTemplate.SetInitGrid()

    End Sub


End Class
