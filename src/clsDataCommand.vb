' Runs SQL on the connection and current transaction of a clsDataAccess. Fill loads a query result
' into Table through a data adapter. Update writes Table's changes back using insert, update and
' delete commands generated from that same query, so it must follow a Fill on the same instance.
' Execute runs statements that return no rows. Fill and Execute open a closed connection with
' gSe.DBConnString and enlist in any active transaction, and the positional ParamArray overloads
' bind their values as @0, @1 and so on.
Imports System.Data.Common
Imports System.Text

Public Class clsDataCommand
    ''' <summary>
    ''' Copied from the clsDataAccess only in the constructor. The DataAccess property setter does
    ''' not copy it.
    ''' </summary>
    Public LoggerProvider As clsLogger = Nothing
    ''' <summary>
    ''' Replaced by each Fill and written back by Update. It may be a table the caller passed to
    ''' Fill, which Dispose then disposes too.
    ''' </summary>
    Public Table As DataTable
    Private pDataAccess As clsDataAccess
    Private pAdapter As DbDataAdapter
    Private pTableName As String
    Private pTableType As System.Type = GetType(DataTable)

    ''' <summary>
    ''' Leaves pDataAccess and pAdapter as Nothing, so the DataAccess property must be set before
    ''' Fill, Update, Execute or Close.
    ''' </summary>
    Public Sub New()
        pDataAccess = Nothing
        pAdapter = Nothing
        Table = Nothing
        pTableType = GetType(DataTable)
        LoggerProvider = Nothing
    End Sub

    Public Sub New(ByRef iDataAccess As clsDataAccess)
        pDataAccess = iDataAccess
        pAdapter = pDataAccess.DBFactory.CreateDataAdapter
        Table = Nothing
        pTableType = GetType(DataTable)
        LoggerProvider = pDataAccess.LoggerProvider
    End Sub

    Public Sub Dispose()
        If Not pAdapter Is Nothing Then
            pAdapter.Dispose()
            pAdapter = Nothing
        End If

        If Not Table Is Nothing Then
            Table.Dispose()
            Table = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Swaps in a fresh adapter so that the SelectCommand and generated commands of an earlier Fill
    ''' do not carry over to the next query.
    ''' </summary>
    Public Sub Close()

        If Not pAdapter Is Nothing Then
            pAdapter.Dispose()
            pAdapter = Nothing
        End If
        pAdapter = pDataAccess.DBFactory.CreateDataAdapter

    End Sub

    Public Function Fill(ByVal iSqlString As String, Optional iParams As Hashtable = Nothing) As Boolean
        Return Fill(iSqlString, Nothing, iParams)
    End Function

    Public Function Fill(ByVal iSqlString As String, ByVal iTable As DataTable, Optional iParams As Hashtable = Nothing) As Boolean
        Dim cmd As DbCommand = Nothing
        Dim pParamCol As DbParameterCollection = Nothing

        Try
            '   コネクションが開かれていない場合は開く
            If pDataAccess.Connection.State <> ConnectionState.Open Then
                ' Connects with gSe.DBConnString, which also replaces the ConnectionString stored
                ' on the clsDataAccess.
                pDataAccess.Connect(gSe.DBConnString)
            End If

            Call Close()

            If iTable Is Nothing Then
                pTableType = GetType(DataTable)
                Table = New DataTable
            Else
                '   テーブル名が指定された場合は指定されたテーブルに設定
                pTableType = iTable.GetType
                Table = iTable
                ' A reused table is emptied so that rows from the previous result do not pile up.
                ' Its columns are kept.
                Table.Clear()
            End If

            cmd = pDataAccess.Connection.CreateCommand
            With cmd
                .CommandText = iSqlString
                .Parameters.Clear()
                If Not iParams Is Nothing Then
                    ' Keys without a leading @ get one, so key 0 binds as @0 and key @Id stays
                    ' @Id. Parameters are added in Hashtable enumeration order, which need not
                    ' match insertion order.
                    For Each Pstr As Object In iParams.Keys
                        Dim P As DbParameter = pDataAccess.DBFactory.CreateParameter
                        If Pstr.ToString.StartsWith("@") Then
                            P.ParameterName = Pstr.ToString
                        Else
                            P.ParameterName = "@" & Pstr.ToString
                        End If
                        P.Value = iParams(Pstr)
                        .Parameters.Add(P)
                    Next
                End If
                ' Kept outside the With block so that the Catch block can list the bound
                ' parameters in the log.
                pParamCol = .Parameters

                ' A command on a connection with a pending transaction must carry that
                ' transaction, or providers such as SqlClient refuse to run it.
                If Me.pDataAccess.IsTransaction Then .Transaction = Me.pDataAccess.Transaction
            End With

            ' The adapter keeps this SelectCommand, and Update builds its insert, update and
            ' delete statements from it.
            pAdapter.SelectCommand = cmd

            '   データセットに保存
            pAdapter.Fill(Table)

            pTableName = Table.TableName
            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "データ取得時にエラーが発生しました", "[" & ex.Message & "] " & vbNewLine & OutPutSql(iSqlString, pParamCol) & "]")
            Throw
        Finally
            cmd = Nothing
        End Try

    End Function

    Public Function Fill(ByVal iSqlString As String, ByVal ParamArray iParams() As Object) As Boolean
        Dim iParamHash As Hashtable = Nothing

        '   パラメータの設定
        If iParams.Length > 0 Then
            iParamHash = New Hashtable
            For I As Integer = 0 To iParams.Length - 1
                iParamHash.Add(I, iParams(I))
            Next
        End If
        Return Fill(iSqlString, iParamHash)
    End Function

    Public Function Fill(ByVal iSqlString As String, ByVal iTable As DataTable, ByVal ParamArray iParams() As Object) As Boolean
        Dim iParamHash As Hashtable = Nothing

        '   パラメータの設定
        If iParams.Length > 0 Then
            iParamHash = New Hashtable
            For I As Integer = 0 To iParams.Length - 1
                iParamHash.Add(I, iParams(I))
            Next
        End If
        Return Fill(iSqlString, iTable, iParamHash)
    End Function

    ''' <summary>
    ''' Relies on the adapter's SelectCommand and on Table from a prior Fill. The builder can
    ''' generate update and delete statements only when that query returns key columns.
    ''' </summary>
    Public Function Update() As Boolean

        Try

            ' Enlists the SelectCommand first so that any use the builder makes of it runs inside
            ' the transaction.
            If pDataAccess.IsTransaction Then pAdapter.SelectCommand.Transaction = pDataAccess.Transaction

            Dim iCmdBuilder As DbCommandBuilder = pDataAccess.DBFactory.CreateCommandBuilder()

            '   更新用メソッドの取得
            With iCmdBuilder
                .DataAdapter = pAdapter

                '   挿入SQL,更新SQL,削除SQL を生成
                pAdapter.InsertCommand = .GetInsertCommand
                pAdapter.UpdateCommand = .GetUpdateCommand
                pAdapter.DeleteCommand = .GetDeleteCommand
            End With

            '   トランザクション中の場合、トランザクションのコマンドを別途、生成する
            If pDataAccess.IsTransaction Then
                ' Generated commands do not take the transaction from SelectCommand, so each one
                ' is enlisted explicitly.
                pAdapter.InsertCommand.Transaction = pDataAccess.Transaction
                pAdapter.UpdateCommand.Transaction = pDataAccess.Transaction
                pAdapter.DeleteCommand.Transaction = pDataAccess.Transaction
            End If

            ' Sends each Added, Modified or Deleted row of Table through the matching command.
            pAdapter.Update(Table)

            iCmdBuilder.Dispose()

            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "データ更新時にエラーが発生しました", "[" & ex.Message & "]")

            Throw
        End Try


    End Function

    Public Function Execute(ByVal iSqlString As String, Optional iParams As Hashtable = Nothing) As Boolean
        Dim pParamCol As DbParameterCollection = Nothing

        Try
            '   コネクションが開かれていない場合は開く
            If pDataAccess.Connection.State <> ConnectionState.Open Then
                pDataAccess.Connect(gSe.DBConnString)
            End If

            Dim cmd As DbCommand = pDataAccess.Connection.CreateCommand

            With cmd
                .CommandText = iSqlString
                ' gSe.CommandTimeout is converted with CInt and used as the timeout in seconds.
                .CommandTimeout = CInt(gSe.CommandTimeout)
                .Parameters.Clear()
                If Not iParams Is Nothing Then
                    For Each Pstr As Object In iParams.Keys
                        Dim P As DbParameter = pDataAccess.DBFactory.CreateParameter
                        If Pstr.ToString.StartsWith("@") Then
                            P.ParameterName = Pstr.ToString
                        Else
                            P.ParameterName = "@" & Pstr.ToString
                        End If
                        P.Value = iParams(Pstr)
                        .Parameters.Add(P)
                    Next
                End If

                pParamCol = .Parameters

                If Me.pDataAccess.IsTransaction Then .Transaction = Me.pDataAccess.Transaction

                ' False means no row was affected, which includes the -1 that providers report for
                ' statements other than INSERT, UPDATE and DELETE. Errors are thrown, not returned
                ' as False.
                If .ExecuteNonQuery <= 0 Then
                    Return False
                End If

                cmd = Nothing
            End With

            Return True
        Catch ex As Exception
            If Not LoggerProvider Is Nothing Then LoggerProvider.WriteError(Me, "SQL実行時にエラーが発生しました", "[" & ex.Message & "] " & vbNewLine & OutPutSql(iSqlString, pParamCol) & "]")
            Throw
        Finally
        End Try


    End Function

    Public Function Execute(ByVal iSqlString As String, ByVal ParamArray iParams() As Object) As Boolean
        Dim iParamHash As Hashtable = Nothing

        '   パラメータの設定
        If iParams.Length > 0 Then
            iParamHash = New Hashtable
            For I As Integer = 0 To iParams.Length - 1
                iParamHash.Add(I, iParams(I))
            Next
        End If
        Return Execute(iSqlString, iParamHash)
    End Function

    ''' <summary>
    ''' Creates a new adapter from the attached factory, replacing any earlier one.
    ''' </summary>
    Public WriteOnly Property DataAccess() As clsDataAccess
        Set(value As clsDataAccess)
            pDataAccess = value
            pAdapter = pDataAccess.DBFactory.CreateDataAdapter
        End Set
    End Property

    Private Function OutPutSql(iSQL As String, iDbParamCol As DbParameterCollection) As String
        Dim sb As StringBuilder

        If LoggerProvider Is Nothing Then
            OutPutSql = String.Empty
        Else
            sb = New StringBuilder
            sb.Append("[SQL]" & iSQL)
            If Not iDbParamCol Is Nothing Then
                sb.Append(vbNewLine).Append("[Parameters]")
                For Each pdb As DbParameter In iDbParamCol
                    sb.Append(pdb.ParameterName).Append("=").Append(pdb.Value).Append(",")
                Next
            End If
            OutPutSql = sb.ToString
        End If
    End Function
End Class
