''' <summary>
''' Launches a file through the shell by its path and reports whether the launch succeeded.
''' StartByFileName wraps the path in double quotes, passes it to Process.Start, and on a
''' Win32Exception logs the message and shows a localized warning instead of throwing. Any Process
''' object it gets back is closed and then disposed before the result is returned.
''' </summary>
Public Class clsProcess

    ''' <summary>
    ''' ファイル名でプロセスをスタートする
    ''' </summary>
    ''' <param name="p_str_fileName"></param>
    ''' <returns></returns>
    Friend Function StartByFileName(ByVal p_str_fileName As String) As Boolean

        Dim blStartResult As Boolean = False
        Dim objProcess As Process = Nothing

        Try
            Try
                ''ファイル名の前後を""で囲まないとエラーになる（2013/8）
                objProcess = Process.Start("""" & p_str_fileName & """")
                ' This is reached only when Process.Start did not throw. Exceptions other than
                ' Win32Exception are not caught, so they still pass to the caller after both
                ' Finally blocks run.
                blStartResult = True
            Catch ex As System.ComponentModel.Win32Exception
                gLogger.WriteError(My.Application.Info.AssemblyName, ex.Message)
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, CStr(Localize("ExcelStartError")))
            Finally
                If Not objProcess Is Nothing Then objProcess.Close()
            End Try
        Finally
            If Not objProcess Is Nothing Then objProcess.Dispose()
        End Try

        Return blStartResult
    End Function

End Class
