' Writes log4net messages at debug, info, warn, error and fatal levels, joining message parts with
' single spaces, and deletes date-stamped log files older than a number of days. The parameterless
' constructor fetches the product's logger and, when the repository's first appender rolls by
' date, runs deleteOldLogFile with MaxSizeRollBackups as the day count. Each level's object/method
' overload brackets type, method and message as leading parts and passes the array to the plain
' ParamArray overload; the WriteInfo4 methods take names from the caller's stack frame instead.
' pEnvironmentFlg, set only by OutPutFolderChange, decides whether detail strings are logged.
Imports log4net
Imports System.Reflection
Imports System.Text

''' <summary>
''' ログ出力クラス。
''' </summary>
Public Class clsLogger

    Private pLogger As ILog = Nothing
    ''' <summary>
    ''' Stays False until OutPutFolderChange finds SoxLog set; while False, the object/method
    ''' overloads leave their detail strings out.
    ''' </summary>
    Private pEnvironmentFlg As Boolean = False

	''' <summary>
	''' コンストラクタ。ロガーを取得する。
	''' </summary>
	Public Sub New()
        '同一名で呼ばれている場合は同一のロガーが返却されます。
        pLogger = LogManager.GetLogger(gProductName & "Logger")

        'ローリング種別が日付基準の場合、世代バックアップ数以上の古いログファイルを削除する
		If pLogger.Logger.Repository.GetAppenders.Length > 0 AndAlso TypeOf pLogger.Logger.Repository.GetAppenders(0) Is Appender.RollingFileAppender Then
            ' Only the repository's first appender is examined, and cleanup runs only for
            ' date-based rolling.
            Dim roller As Appender.RollingFileAppender
            roller = CType(pLogger.Logger.Repository.GetAppenders(0), Appender.RollingFileAppender)
            If roller.RollingStyle = Appender.RollingFileAppender.RollingMode.Date Then
                deleteOldLogFile(roller.File, roller.MaxSizeRollBackups)
            End If
        End If
    End Sub

	''' <summary>
	''' コンストラクタ。ロガーを取得する。
	''' </summary>
	Public Sub New(ByVal iRetrieve As String)
        ' Fetches the named logger without old-file cleanup.
        pLogger = LogManager.GetLogger(iRetrieve)
    End Sub

    ''' <summary>
    ''' ログ出力先フォルダ変更
    ''' </summary>
    Private Sub OutPutFolderChange()
        ' Any exception is caught and ignored, so appenders redirected before a failure stay
        ' redirected.
        Try
            ' An unset or blank SoxLog leaves appender files unchanged; otherwise the folder is
            ' created and later receives PortalLog.log.
            Dim strSoxLog As String = Environment.GetEnvironmentVariable("SoxLog")
            Dim strSoxLogFilePath As String = strSoxLog
            Dim strSoxLogFileName As String = "PortalLog.log"
            If strSoxLog Is Nothing OrElse Trim(strSoxLog) = "" Then
                pEnvironmentFlg = False
            Else
                My.Computer.FileSystem.CreateDirectory(strSoxLog)
                pEnvironmentFlg = True
            End If

            ' Every repository's root appenders named "RollingLogFileAppender" are handled, not
            ' only the first as in the constructor; GetValue returns Object, so these member calls
            ' bind late.
            Dim oRepositories() As log4net.Repository.ILoggerRepository = LogManager.GetAllRepositories()
            For iRepositoryCount As Integer = 0 To oRepositories.Length - 1
                For intCount As Integer = 0 To oRepositories.GetValue(iRepositoryCount).Root.Appenders.Count - 1
                    If oRepositories.GetValue(iRepositoryCount).Root.Appenders.Item(intCount).Name = "RollingLogFileAppender" Then
                        Dim oAppender As log4net.Appender.RollingFileAppender = oRepositories.GetValue(iRepositoryCount).Root.Appenders.Item(intCount)
                        Dim strFileAppenderPath As String = oAppender.File
                        ' ActivateOptions makes the appender apply the new File path, so the
                        ' cleanup below runs in the redirected folder.
                        If pEnvironmentFlg Then
                            oAppender.File = strSoxLogFilePath & "\" & strSoxLogFileName
                            oAppender.ActivateOptions()
                        End If
                        'ローリング種別が日付基準の場合、世代バックアップ数以上の古いログファイルを削除する
                        If oAppender.RollingStyle = Appender.RollingFileAppender.RollingMode.Date Then
                            deleteOldLogFile(oAppender.File, oAppender.MaxSizeRollBackups)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 世代バックアップ数以上の古いログファイルを削除する
    ''' </summary>
    ''' <param name="p_strCurrentLogFile">Logファイル</param>
    ''' <param name="p_dblBackUpDay">世代バックアップ数</param>
    ''' <remarks>引数となるログファイル記録先は、アプリケーション名を含む必要がある。</remarks>
    Public Sub deleteOldLogFile(ByVal p_strCurrentLogFile As String, ByVal p_dblBackUpDay As Double)
        ' Files are expected as "<gProductName>_<AssemblyName>_yyyyMMdd.log"; only such names in
        ' the current log's folder are considered.
        Dim strAppName As String = gProductName & "_" & My.Application.Info.AssemblyName

        ' Zero or a negative count disables deletion.
        If p_dblBackUpDay <= 0 Then
            Exit Sub
        End If

        ' The cutoff is the file name for today minus p_dblBackUpDay days; since yyyyMMdd sorts
        ' like the date, with 7 any file whose name compares lower than the one dated seven days
        ' back is deleted, that day and later kept.
        Dim strBackUpInterval As String = strAppName & "_" & Format(Now.AddDays(p_dblBackUpDay * -1), "yyyyMMdd") & ".log"

        Dim strDir As String = IO.Path.GetDirectoryName(p_strCurrentLogFile)
        If IO.Directory.Exists(strDir) Then
            ' A missing folder skips everything; both names are lower-cased, so matching and
            ' comparison ignore case.
            For Each strElement As String In IO.Directory.GetFiles(strDir, strAppName & "_*.log")
                'ファイル名が"strAppName_20160512.log"（正規表現）であり、
                '指定した世代日付より古い日付であるか
                If Text.RegularExpressions.Regex.IsMatch(IO.Path.GetFileName(strElement).ToLower, (strAppName & "_\d\d\d\d\d\d\d\d.log").ToLower) _
                    AndAlso strBackUpInterval.ToLower > IO.Path.GetFileName(strElement).ToLower Then
                    '古い場合は削除
                    IO.File.Delete(strElement)
                End If
            Next
        End If
    End Sub

	''' <summary>
	''' デバッグメッセージを出力します。レベル：DEBUG
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteDebug(ByVal iMe As Object, ByVal iMethod As String, ByVal iMsg As String, ByVal ParamArray iMsgDetail() As String)
		' The array has iMsgDetail.Length + 3 slots, VB bounds being upper indexes. With
		' pEnvironmentFlg False the detail slots stay Nothing, which Append adds as empty text,
		' though a space is still written before each.
		Dim tempMsgDetail(iMsgDetail.Length + 2) As String
		tempMsgDetail(0) = "[" & iMe.GetType().ToString & "]"
		tempMsgDetail(1) = "[" & iMethod.ToString & "]"
		tempMsgDetail(2) = "[" & iMsg.ToString & "]"

        If pEnvironmentFlg Then
            iMsgDetail.CopyTo(tempMsgDetail, 3)
        End If

        WriteDebug(tempMsgDetail)
	End Sub

	''' <summary>
	''' デバッグメッセージを出力します。レベル：DEBUG
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteDebug(ByVal ParamArray iMsgDetail() As String)
		' Parts are joined with one space and no leading space, so "[A]", "[B]", "x" become "[A]
		' [B] x".
		Dim tempBuilder As New StringBuilder
		For Each tempMsg As String In iMsgDetail
			If tempBuilder.Length > 0 Then tempBuilder.Append(" ")
			tempBuilder.Append(tempMsg)
		Next
		pLogger.Debug(tempBuilder.ToString)
	End Sub

	''' <summary>
	''' 情報レベルのメッセージを出力します。レベル：INFO
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteInfo(ByVal iMe As Object, ByVal iMethod As String, ByVal ParamArray iMsgDetail() As String)
		' This overload has no message, so slot 2 stays Nothing and leaves a double space before
		' any details.
		Dim tempMsgDetail(iMsgDetail.Length + 2) As String
		tempMsgDetail(0) = "[" & iMe.GetType().ToString & "]"
		tempMsgDetail(1) = "[" & iMethod.ToString & "]"

		If pEnvironmentFlg Then
			iMsgDetail.CopyTo(tempMsgDetail, 3)
		End If

		WriteInfo(tempMsgDetail)
	End Sub

    ''' <summary>
    ''' 情報レベルのメッセージを出力します。レベル：INFO
    ''' </summary>
    ''' <param name="iMsgDetail">出力文字列</param>
    Public Sub WriteInfo(ByVal ParamArray iMsgDetail() As String)
        ' Same space-joining as WriteDebug, at INFO level.
        Dim tempBuilder As New StringBuilder
        For Each tempMsg As String In iMsgDetail
            If tempBuilder.Length > 0 Then tempBuilder.Append(" ")
            tempBuilder.Append(tempMsg)
        Next
        pLogger.Info(tempBuilder.ToString)
    End Sub

    ''' <summary>
    ''' メソッド開始ログ出力
    ''' </summary>
    Public Sub WriteInfo4StartMethod()
        ' StackFrame(1) is the caller, logged as "[Class] [Method] [START]".
        Dim tempMsgDetail(2) As String
        Dim tempClassName As String = (New StackFrame(1)).GetMethod().DeclaringType.Name
        Dim tempMethodName As String = (New StackFrame(1)).GetMethod().Name
        tempMsgDetail(0) = "[" & tempClassName & "]"
        tempMsgDetail(1) = "[" & tempMethodName & "]"
        tempMsgDetail(2) = "[START]"
        WriteInfo(tempMsgDetail)
    End Sub

    ''' <summary>
    ''' メソッド終了ログ出力
    ''' </summary>
    Public Sub WriteInfo4EndMethod()
        ' Same caller lookup, ending "[END]", so paired calls bracket a method in the log.
        Dim tempMsgDetail(2) As String
        Dim tempClassName As String = (New StackFrame(1)).GetMethod().DeclaringType.Name
        Dim tempMethodName As String = (New StackFrame(1)).GetMethod().Name
        tempMsgDetail(0) = "[" & tempClassName & "]"
        tempMsgDetail(1) = "[" & tempMethodName & "]"
        tempMsgDetail(2) = "[END]"
        WriteInfo(tempMsgDetail)
    End Sub

    ''' <summary>
    ''' メソッド処理中ログ出力
    ''' </summary>
    ''' <param name="iMsgDetail">出力文字列</param>
    Public Sub WriteInfo4Operation(ByVal ParamArray iMsgDetail() As String)
        ' Details are copied regardless of pEnvironmentFlg; slot 2 stays Nothing, so "a", "b" log
        ' as "[Class] [Method]  a b".
        Dim tempMsgDetail(iMsgDetail.Length + 2) As String
        Dim tempClassName As String = (New StackFrame(1)).GetMethod().DeclaringType.Name
        Dim tempMethodName As String = (New StackFrame(1)).GetMethod().Name
        tempMsgDetail(0) = "[" & tempClassName & "]"
        tempMsgDetail(1) = "[" & tempMethodName & "]"
        iMsgDetail.CopyTo(tempMsgDetail, 3)
        WriteInfo(tempMsgDetail)
    End Sub

    ''' <summary>
    ''' 警告レベルのメッセージを出力します。レベル：WARN
    ''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteWarn(ByVal iMe As Object, ByVal iMethod As String, ByVal iMsg As String, ByVal ParamArray iMsgDetail() As String)
		' Same layout as WriteDebug's object/method overload, logged at WARN.
		Dim tempMsgDetail(iMsgDetail.Length + 2) As String
		tempMsgDetail(0) = "[" & iMe.GetType().ToString & "]"
		tempMsgDetail(1) = "[" & iMethod.ToString & "]"
		tempMsgDetail(2) = "[" & iMsg.ToString & "]"

        If pEnvironmentFlg Then
            iMsgDetail.CopyTo(tempMsgDetail, 3)
        End If

        WriteWarn(tempMsgDetail)
	End Sub

	''' <summary>
	''' 警告レベルのメッセージを出力します。レベル：WARN
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteWarn(ByVal ParamArray iMsgDetail() As String)
		Dim tempBuilder As New StringBuilder
		For Each tempMsg As String In iMsgDetail
			If tempBuilder.Length > 0 Then tempBuilder.Append(" ")
			tempBuilder.Append(tempMsg)
		Next
		pLogger.Warn(tempBuilder.ToString)
	End Sub

	''' <summary>
	''' エラーレベルのメッセージを出力します。レベル：ERROR
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteError(ByVal iMe As Object, ByVal iMethod As String, ByVal iMsg As String, ByVal ParamArray iMsgDetail() As String)
		' With pEnvironmentFlg False only type, method and message are logged at ERROR.
		Dim tempMsgDetail(iMsgDetail.Length + 2) As String
		tempMsgDetail(0) = "[" & iMe.GetType().ToString & "]"
		tempMsgDetail(1) = "[" & iMethod.ToString & "]"
		tempMsgDetail(2) = "[" & iMsg.ToString & "]"

        If pEnvironmentFlg Then
            iMsgDetail.CopyTo(tempMsgDetail, 3)
        End If

        WriteError(tempMsgDetail)
    End Sub

	''' <summary>
	''' エラーレベルのメッセージを出力します。レベル：ERROR
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteError(ByVal ParamArray iMsgDetail() As String)
		Dim tempBuilder As New StringBuilder
		For Each tempMsg As String In iMsgDetail
			If tempBuilder.Length > 0 Then tempBuilder.Append(" ")
			tempBuilder.Append(tempMsg)
		Next
		pLogger.Error(tempBuilder.ToString)
	End Sub

	''' <summary>
	''' 致命的エラーレベルのメッセージを出力します。レベル：FATAL
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteFatal(ByVal iMe As Object, ByVal iMethod As String, ByVal iMsg As String, ByVal ParamArray iMsgDetail() As String)
		' Same layout at FATAL level.
		Dim tempMsgDetail(iMsgDetail.Length + 2) As String
		tempMsgDetail(0) = "[" & iMe.GetType().ToString & "]"
		tempMsgDetail(1) = "[" & iMethod.ToString & "]"
		tempMsgDetail(2) = "[" & iMsg.ToString & "]"

        If pEnvironmentFlg Then
            iMsgDetail.CopyTo(tempMsgDetail, 3)
        End If

        WriteFatal(tempMsgDetail)
	End Sub

	''' <summary>
	''' 致命的エラーレベルのメッセージを出力します。レベル：FATAL
	''' </summary>
	''' <param name="iMsgDetail">出力文字列</param>
	Public Sub WriteFatal(ByVal ParamArray iMsgDetail() As String)
		Dim tempBuilder As New StringBuilder
		For Each tempMsg As String In iMsgDetail
			If tempBuilder.Length > 0 Then tempBuilder.Append(" ")
			tempBuilder.Append(tempMsg)
		Next
		pLogger.Fatal(tempBuilder.ToString)
	End Sub

End Class
