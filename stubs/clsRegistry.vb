' Stand-in for the maker's shared library ProDMCommonAddin (clsRegistry.DistributeInfo), which can't be had: only the members ProDMAdminkit calls.
Imports Microsoft.Win32

Namespace ProDMCommonAddin

    ''' <summary>
    ''' アドインと共有するレジストリ情報
    ''' </summary>
    Public Class clsRegistry

        ''' <summary>
        ''' 配布情報。The test folder is kept per product under the current user's key; the
        ''' process-modelling add-in reads its configuration from there while it is set.
        ''' </summary>
        Public Class DistributeInfo

            Private Const F_KEY_NAME As String = "Software\ProDM\DistributeInfo\"
            Private Const F_VALUE_TEST_FOLDER As String = "TestFolder"

            ''' <summary>
            ''' テストモードかを返す
            ''' </summary>
            ''' <returns>テストフォルダが設定されていればTrue</returns>
            Public Shared Function isTestMode(p_strProduct As String) As Boolean
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(F_KEY_NAME & p_strProduct)
                    If key Is Nothing Then
                        Return False
                    End If
                    Return Not String.IsNullOrEmpty(CStr(key.GetValue(F_VALUE_TEST_FOLDER, "")))
                End Using
            End Function

            ''' <summary>
            ''' テストフォルダを設定する。空文字でテストモード解除
            ''' </summary>
            Public Shared Sub setTestFolder(p_strProduct As String, p_strFolder As String)
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(F_KEY_NAME & p_strProduct)
                    key.SetValue(F_VALUE_TEST_FOLDER, p_strFolder & "")
                End Using
            End Sub
        End Class

    End Class

End Namespace
