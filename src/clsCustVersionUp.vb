''' <summary>
''' 設定のバージョンアップ(システムデータ＆帳票ファイル)
''' </summary>
Public Class clsCustVersionUp

    ''' <summary>
    ''' 旧バージョンの設定を現バージョンに合わせる
    ''' </summary>
    Public Sub UpdateCustFile(ByVal p_strOldVersion As String)
        gLogger.WriteInfo4StartMethod()
        gLogger.WriteInfo4EndMethod()
    End Sub
End Class
