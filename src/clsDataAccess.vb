' Wraps one ADO.NET connection built from a provider factory, plus at most one current
' transaction, and gives clsDataCommand the connection, transaction and factory that its commands
' use. Callers construct it, call Connect or BeginTransaction, run commands from CreateCommand,
' call Commit or Rollback, then Dispose. IsTransaction and every command enlistment read
' pTransaction, and only Commit without continue, Rollback and Dispose set it back to Nothing.
' Failures are logged through LoggerProvider when one is set, and then rethrown.
Imports System.Data.Common

Public Class clsDataAccess
    ''' <summary>
    ''' Optional, since each log call checks for Nothing first. clsDataCommand copies this reference
    ''' when it is created, so assign it before CreateCommand.
    ''' </summary>
    Public LoggerProvider As clsLogger = Nothing
    Public ConnectionString As String = ""
    Private pDBFactory As DbProviderFactory
    Private pConnection As DbConnection
    ''' <summary>
    ''' Nothing means no transaction is active, and IsTransaction reads only this field.
    ''' </summary>
    Private pTransaction As DbTransaction
    ''' <summary>
    ''' iProviderName is the invariant name passed to DbProviderFactories.GetFactory; the connection
    ''' is created here but not opened.
    ''' </summary>
    Public Sub New(iProviderName As String)
        pDBFactory = DbProviderFactories.GetFactory(iProviderName)
        pConnection = pDBFactory.CreateConnection
    End Sub
    Public Sub Dispose()
        ' Rolls back a pending transaction before the connection closes. The Connection check
        ' skips the provider Rollback when the transaction no longer reports a connection, as
        ' after Commit(True).
        If IsTransaction Then
            If Not pTransaction.Connection Is Nothing Then pTransaction.Rollback()
            pTransaction = Nothing
        End If
        If Not pConnection Is Nothing Then
            If pConnection.State = ConnectionState.Open Then pConnection.Close()
            pConnection.Dispose()
            pConnection = Nothing
        End If
        If Not pDBFactory Is Nothing Then
            pDBFactory = Nothing
        End If
        If Not LoggerProvider Is Nothing Then
            LoggerProvider = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stores the string so that later parameterless Connect calls reuse it, including the one
    ''' inside BeginTransaction.
    ''' </summary>
    Public Function Connect(ByVal strConnstr As String) As Boolean
        Me.ConnectionString = strConnstr
        Return Me.Connect
    End Function

    Public Function Connect() As Boolean

        Try
            ' An already open connection is left as it is and the stored string is not reapplied,
            ' so repeated calls are harmless. The method returns True or throws, never False.
            If pConnection.State <> ConnectionState.Open Then
                pConnection.ConnectionString = ConnectionString
                pConnection.Open()
            End If

            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "接続時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    Public Function Disconnect() As Boolean

        Try
            pConnection.Close()
            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "切断時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    Public ReadOnly Property Connection As DbConnection
        Get
            Return pConnection
        End Get
    End Property

    Public Function CreateCommand() As clsDataCommand
        Return New clsDataCommand(Me)
    End Function

    Public Function BeginTransaction() As Boolean

        Try

            ' Opens the connection first, so this overload works on a fresh instance. The
            ' IsolationLevel overload below does not do this, so Connect must be called before it.
            Call Connect()

            pTransaction = pConnection.BeginTransaction
            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "トランザクション開始時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    Public Function BeginTransaction(iLevel As IsolationLevel) As Boolean

        Try
            pTransaction = pConnection.BeginTransaction(iLevel)
            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, " トランザクション[Level=" & CInt(iLevel) & "]開始時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    ''' <summary>
    ''' With iIsContinue True, the committed transaction object is kept, so IsTransaction stays
    ''' True. With False, the reference is cleared. Without a transaction, it logs and returns False
    ''' instead of throwing.
    ''' </summary>
    Public Function Commit(Optional iIsContinue As Boolean = False) As Boolean

        Try

            If Me.IsTransaction Then
                pTransaction.Commit()

                If Not iIsContinue Then
                    pTransaction = Nothing
                End If

                Return True
            Else
                If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, " コミット時にエラーが発生しました。", "[トランザクションが開始されていません。]")
                Return False
            End If
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "コミット時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    Public Function Rollback() As Boolean

        Try
            If Me.IsTransaction Then
                ' Skips the provider Rollback when the transaction has no connection left, but
                ' still clears the reference so that IsTransaction becomes False.
                If Not pTransaction.Connection Is Nothing Then pTransaction.Rollback()
                pTransaction = Nothing
                Return True
            Else
                If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, " ロールバック時にエラーが発生しました。", "[トランザクションが開始されていません。]")
                Return False
            End If
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, " ロールバック時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

    End Function

    Public ReadOnly Property Transaction As DbTransaction
        Get
            Return pTransaction
        End Get
    End Property

    Public ReadOnly Property IsTransaction As Boolean
        Get
            Return Not pTransaction Is Nothing
        End Get
    End Property

    Public ReadOnly Property DBFactory() As DbProviderFactory
        Get
            Return pDBFactory
        End Get
    End Property

    Public ReadOnly Property DBName() As String
        Get
            Return pConnection.Database
        End Get
    End Property

    ''' <summary>
    ''' Issues a SQL Server BACKUP DATABASE on the connection, which must already be open. The
    ''' server writes the file, so iFilePath is a folder as the server sees it. iTimeOut is in
    ''' seconds, and the method returns True or throws.
    ''' </summary>
    Public Function DoBackup(ByVal iFilePath As String, Optional iTimeOut As Integer = 30) As Boolean
        Dim SavePath As String = ""
        Dim SQL As String = ""

        Try
            If Not iFilePath.EndsWith("\") Then iFilePath &= "\"
            ' For folder D:\bk and database Sales, this gives D:\bk\Sales_ followed by the
            ' 14-digit yyyyMMddHHmmss local time and .bak, so each call writes a new file.
            SavePath = iFilePath & Me.DBName & "_" & Date.Now().ToString("yyyyMMddHHmmss") & ".bak"

            ' The database name is an identifier and cannot be a parameter, so it is
            ' bracket-quoted with any ] doubled. The path is passed through @SavePath instead.
            SQL = "BACKUP DATABASE [" & Me.DBName.Replace("]", "]]") & "]" & vbNewLine & _
                    "TO DISK = @SavePath"

            '   ADO Command を生成し、バックアップ文を設定する
            '       実行する
            Using cmd As DbCommand = Me.pConnection.CreateCommand
                cmd.CommandTimeout = iTimeOut
                cmd.CommandText = SQL
                Dim P As DbParameter = cmd.CreateParameter
                P.ParameterName = "@SavePath"
                P.Value = SavePath
                cmd.Parameters.Add(P)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "バックアップ時にエラーが発生しました。", "[" & ex.Message & "]")
            Throw
        End Try

        Return True
    End Function

End Class
