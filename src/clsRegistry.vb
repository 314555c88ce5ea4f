' Reads and writes the admin kit's settings: per-user values through the Visual Basic
' GetSetting/SaveSetting store, and machine-wide values from a subkey under HKEY_LOCAL_MACHINE.
' Every lookup builds its key name through getAppFullName, which adds a suffix taken from the
' shared APPNAME_SUB. Setting APPNAME_SUB before any call therefore redirects all reads and writes
' to a separate key set. getValue can also read from the unsuffixed key, for values stored under
' the base name. The public methods log entry and exit through gLogger.
Imports Microsoft.Win32
Imports log4net
''' <summary>
''' レジストリに関するクラス
''' </summary>
Public Class clsRegistry
    Private Const F_LM_ADMIN_NAME As String = "SOFTWARE\garteDor\ProDMAdmin"
    Private Const F_CU_ADMIN_NAME As String = "ProDMAdministratorkit"

    ''' <summary>
    ''' Shared by every call in the process. It is declared as Object and is converted to String
    ''' where it is tested and concatenated.
    ''' </summary>
    Public Shared Property APPNAME_SUB As Object = ""

    ''' <summary>
    ''' With APPNAME_SUB = "X", "ProDMAdministratorkit" becomes "ProDMAdministratorkit_X". When
    ''' APPNAME_SUB is empty or Nothing, the base name comes back unchanged.
    ''' </summary>
    Private Shared Function getAppFullName(ByVal p_strAppBaseName As String) As String
        Dim strAppName = p_strAppBaseName
        If Not String.IsNullOrEmpty(APPNAME_SUB) Then
            strAppName = p_strAppBaseName & "_" & APPNAME_SUB
        End If
        Return strAppName
    End Function

    ''' <summary>
    ''' ユーザレジストリ情報を取得します。
    ''' </summary>
    ''' <param name="p_strSection">   キーセット名
    ''' </param>
    ''' <param name="p_strKey">       キー
    ''' </param>
    ''' <param name="p_strDefault">   初期値
    ''' </param>
    ''' <returns>Object 　 取得した値
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function getValue(ByVal p_strSection As String, _
                                                    ByVal p_strKey As String, _
                                                    Optional ByVal p_strDefault As String = "", Optional p_blOld As Boolean = False)

        gLogger.WriteInfo4StartMethod()

        Dim rtnVal As String = Microsoft.VisualBasic.GetSetting(getAppFullName(F_CU_ADMIN_NAME), p_strSection, p_strKey, "")
        ' When p_blOld is True, the suffixed read above is discarded and only the unsuffixed key's
        ' value is used.
        If p_blOld Then
            rtnVal = Microsoft.VisualBasic.GetSetting(F_CU_ADMIN_NAME, p_strSection, p_strKey, "")
        End If

        ' A stored empty string and a missing value are treated the same way: both yield
        ' p_strDefault.
        If rtnVal = String.Empty Then rtnVal = p_strDefault
        gLogger.WriteInfo4EndMethod()

        getValue = rtnVal

    End Function

    ''' <summary>
    ''' ユーザレジストリへの書き込みを行います。
    ''' </summary>
    ''' <param name="p_strSection">   キーセット名
    ''' </param>
    ''' <param name="p_strKey">       キー
    ''' </param>
    ''' <param name="p_strValue">     書き込む値
    ''' </param>
    ''' <remarks></remarks>
    Public Shared Sub setValue(ByVal p_strSection As String, _
                                                    ByVal p_strKey As String, _
                                                    ByVal p_strValue As String)

        gLogger.WriteInfo4StartMethod()

        ' SaveSetting always writes under the suffixed name, even when values were read with
        ' p_blOld.
        Microsoft.VisualBasic.SaveSetting(getAppFullName(F_CU_ADMIN_NAME), p_strSection, p_strKey, p_strValue)

        gLogger.WriteInfo4EndMethod()

    End Sub

    ''' <summary>
    ''' レジストリに登録しているキーを表します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class RegKey
        Public Const installDate As String = "InstallDate"
        Public Const firstImportDate As String = "FirstImportDate"

    End Class

#Region " ローカルマシンキー取得 "
    ''' <summary>
    ''' レジストリよりローカルマシンの指定されたキーに対応した値(リスト)を取得
    ''' </summary>
    ''' <param name="p_strKey">キー</param>
    ''' <param name="p_strDefault">デフォルト値</param>
    ''' <returns>取得した値</returns>
    ''' <remarks></remarks>
    Public Shared Function getLMValue(ByVal p_strKey As String, _
                                      Optional ByVal p_strDefault As String = "")
        gLogger.WriteInfo4StartMethod()

        Dim rtnVal As String
        ' The subkey is opened read-only. The default is used only when the subkey itself is
        ' absent; if the subkey exists but p_strKey does not, CStr(Nothing) gives an empty string
        ' instead.
        Dim objValues As RegistryKey = Registry.LocalMachine.OpenSubKey(getAppFullName(F_LM_ADMIN_NAME), False)

        If objValues IsNot Nothing Then
            rtnVal = CStr(objValues.GetValue(p_strKey))
            objValues.Close()
        Else
            rtnVal = p_strDefault
        End If
        gLogger.WriteInfo4EndMethod()

        getLMValue = rtnVal
    End Function
#End Region

End Class
