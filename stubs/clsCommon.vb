' Stand-in for the maker's shared library ProDMCommon (clsCommon), which can't be had: only the members ProDMAdminkit calls.
Namespace ProDMCommon

    ''' <summary>
    ''' 共通処理（メッセージ表示、入力チェック、ファイル操作、データバインド）
    ''' </summary>
    Public Class clsCommon

        ''' <summary>
        ''' メッセージの種類
        ''' </summary>
        Public Enum emMesKind
            Info = 0
            Warn = 1
            Err = 2
        End Enum

        ''' <summary>
        ''' 確認メッセージの処理モード。Edit and Add match the callers' own Update=1 / NewEntry=2.
        ''' </summary>
        Public Enum emMode
            Normal = 0
            Edit = 1
            Add = 2
            Del = 3
            Add_Edit = 4
        End Enum

        ''' <summary>
        ''' メッセージを表示する。With an exception its message is shown on a line below.
        ''' </summary>
        Public Shared Sub MsgBoxCmn(p_emKind As emMesKind, p_strMsg As String, Optional p_ex As Exception = Nothing)
            Dim strMsg As String = p_strMsg
            If p_ex IsNot Nothing Then
                strMsg &= vbCrLf & p_ex.Message
            End If

            Select Case p_emKind
                Case emMesKind.Err
                    MessageBox.Show(strMsg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case emMesKind.Warn
                    MessageBox.Show(strMsg, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Case Else
                    MessageBox.Show(strMsg, "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
        End Sub

        ''' <summary>
        ''' 確認メッセージを表示する
        ''' </summary>
        ''' <returns>OKでTrue</returns>
        Public Shared Function MsgBoxConfirm(p_emMode As emMode, p_strMsg As String, p_blDefaultOk As Boolean) As Boolean
            Return MsgBoxConfirmEx(p_emMode, p_strMsg, p_blDefaultOk, "")
        End Function

        ''' <summary>
        ''' 確認メッセージを表示する。An empty message takes the mode's wording; a statement gets
        ''' the question line; the sub message goes below. p_blDefaultOk makes OK the default
        ''' button, otherwise Cancel.
        ''' </summary>
        ''' <returns>OKでTrue</returns>
        Public Shared Function MsgBoxConfirmEx(p_emMode As emMode, p_strMsg As String, p_blDefaultOk As Boolean, p_strSubMsg As String) As Boolean
            Dim strMsg As String = p_strMsg
            If String.IsNullOrEmpty(strMsg) Then
                Select Case p_emMode
                    Case emMode.Add
                        strMsg = "登録します"
                    Case emMode.Edit
                        strMsg = "更新します"
                    Case emMode.Del
                        strMsg = "削除します"
                    Case emMode.Add_Edit
                        strMsg = "登録/更新します"
                    Case Else
                        strMsg = ""
                End Select
            End If

            If Not strMsg.EndsWith("？") AndAlso Not strMsg.EndsWith("?") Then
                strMsg = IIf(strMsg = "", "", strMsg & vbCrLf) & "よろしいでしょうか？"
            End If
            If Not String.IsNullOrEmpty(p_strSubMsg) Then
                strMsg &= vbCrLf & p_strSubMsg
            End If

            Dim defButton As MessageBoxDefaultButton = IIf(p_blDefaultOk, MessageBoxDefaultButton.Button1, MessageBoxDefaultButton.Button2)
            Return MessageBox.Show(strMsg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, defButton) = DialogResult.OK
        End Function

        ''' <summary>
        ''' 保存前にファイルのバックアップ（ファイル名.bak）を作成する
        ''' </summary>
        Public Shared Sub CopyCheck(p_strPath As String, p_blOverWrite As Boolean)
            If IO.File.Exists(p_strPath) Then
                IO.File.Copy(p_strPath, p_strPath & ".bak", p_blOverWrite)
            End If
        End Sub

        ''' <summary>
        ''' ファイル名に使用できない文字（\ / : * ? " &lt; &gt; | と制御文字）が無いかをチェックする
        ''' </summary>
        ''' <returns>使用できればTrue（空文字もTrue）</returns>
        Public Shared Function IsFileNameCheck(p_strName As String) As Boolean
            For Each c As Char In p_strName & ""
                If AscW(c) < 32 OrElse "\/:*?""<>|".IndexOf(c) >= 0 Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' ファイルが他で開かれているかをチェックする
        ''' </summary>
        ''' <returns>排他で開けなければTrue、ファイルが無ければFalse</returns>
        Public Shared Function IsOpen(p_strPath As String) As Boolean
            If Not IO.File.Exists(p_strPath) Then
                Return False
            End If
            Try
                Using fs As New IO.FileStream(p_strPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                End Using
                Return False
            Catch ex As IO.IOException
                Return True
            End Try
        End Function

        ''' <summary>
        ''' 半角数字のみかをチェックする
        ''' </summary>
        Public Shared Function checkNumeric(p_strValue As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(p_strValue & "", "^[0-9]+$")
        End Function

        ''' <summary>
        ''' 数値（符号、小数点可）かをチェックする
        ''' </summary>
        Public Shared Function checkDecimal(p_strValue As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(p_strValue & "", "^[-+]?[0-9]+(\.[0-9]+)?$")
        End Function

        ''' <summary>
        ''' 半角英数字のみかをチェックする
        ''' </summary>
        Public Shared Function checkAlphaNumeric(p_strValue As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(p_strValue & "", "^[A-Za-z0-9]+$")
        End Function

        ''' <summary>
        ''' 半角英数字記号（ASCIIの表示可能文字）のみかをチェックする
        ''' </summary>
        Public Shared Function checkAlphaNumericMark(p_strValue As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(p_strValue & "", "^[ -~]+$")
        End Function

        ''' <summary>
        ''' ファイル操作
        ''' </summary>
        Public Class FileControl

            ''' <summary>
            ''' フォルダを配下ごと削除する。無ければ何もしない
            ''' </summary>
            Public Shared Sub DeleteDirectory(p_strPath As String)
                If IO.Directory.Exists(p_strPath) Then
                    IO.Directory.Delete(p_strPath, True)
                End If
            End Sub

            ''' <summary>
            ''' FileDialogの初期フォルダとファイル名をパスから設定する
            ''' </summary>
            Public Shared Sub SetFileDialogDefault(p_dlgFile As FileDialog, p_strPath As String)
                p_dlgFile.FileName = ""
                If String.IsNullOrEmpty(p_strPath) Then
                    Exit Sub
                End If

                Dim strDir As String = IO.Path.GetDirectoryName(p_strPath)
                If Not String.IsNullOrEmpty(strDir) AndAlso IO.Directory.Exists(strDir) Then
                    p_dlgFile.InitialDirectory = strDir
                End If
                p_dlgFile.FileName = IO.Path.GetFileName(p_strPath)
            End Sub

            ''' <summary>
            ''' ファイルが存在するかをチェックする
            ''' </summary>
            Public Shared Function isFileExists(p_strPath As String) As Boolean
                Return IO.File.Exists(p_strPath)
            End Function

            ''' <summary>
            ''' ファイルが使用中かをチェックする。無いファイルは使用中ではない
            ''' </summary>
            Public Shared Function isFileUsing(p_strPath As String) As Boolean
                Return IsOpen(p_strPath)
            End Function
        End Class

        ''' <summary>
        ''' データバインド
        ''' </summary>
        Public Class DataSource

            ''' <summary>
            ''' DataTableをデータソースとするBindingSourceを返す
            ''' </summary>
            Public Shared Function getBindingSource(p_dt As DataTable) As BindingSource
                Dim bs As New BindingSource
                bs.DataSource = p_dt
                Return bs
            End Function
        End Class

    End Class

End Namespace
