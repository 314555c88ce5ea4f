''' <summary>
''' 設定のバージョンアップ(システムデータ＆帳票ファイル)
''' </summary>
Public Class clsCustVersionUp

    ''' <summary>
    ''' 旧バージョンの設定を現バージョンに合わせる
    ''' </summary>
    ''' <param name="p_strOldVersion">バージョンアップ前の配布ファイルのバージョン</param>
    Public Sub UpdateCustFile(ByVal p_strOldVersion As String)
        gLogger.WriteInfo4StartMethod()

        ' Versions are compared as text, as in clsVerUp. Every step below belongs to 5.0.0, so a
        ' configuration from 5.0.0 on is left as it is.
        If p_strOldVersion < "5.0.0" Then
            gDa.BeginTransaction()
            Try
                '辞書グループIDの項目名を新しい名称に変更
                renameDictionaryGroupIdItem(True)
                renameDictionaryGroupIdItem(False)
                '辞書データの辞書グループID
                clsSQLExec.Update.updateDictionaryData()
                '図形ごとの項目に自動演算式を反映
                clsSQLExec.Update.UpdateAutoComp()

                gDa.Commit(False)
            Catch ex As Exception
                gDa.Rollback()
                Throw
            End Try
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 旧名称(DictionaryGroupId)の辞書グループID項目を、同じIDのまま新名称(bp_DictionaryGroupID)で登録し直す
    ''' </summary>
    ''' <param name="p_blGroup">True:図形グループの項目(GroupItem) False:図形ごとの項目(Item)</param>
    Private Sub renameDictionaryGroupIdItem(ByVal p_blGroup As Boolean)
        gLogger.WriteInfo4StartMethod()

        Dim htParam As New Hashtable
        htParam("ShapeId") = DBNull.Value
        htParam("Id") = DBNull.Value
        htParam("AdminKitFlag") = DBNull.Value

        Dim dtItem As DataTable = IIf(p_blGroup, clsSQLExec.Query.getGroupItem(htParam), clsSQLExec.Query.getItem(htParam))
        For Each drItem As DataRow In dtItem.Select(clsTableGroupItem.Column.CustomDataName & " = '" & clsTableDictionaryData.F_DICTIONARY_COLUMN_OLD_GROUPID_NAME & "'")
            ' The row keeps every value but the names; it is removed first, as the key stays the same.
            Dim htItem As New Hashtable
            For Each dcItem As DataColumn In dtItem.Columns
                htItem(dcItem.ColumnName) = drItem(dcItem)
            Next
            htItem(clsTableGroupItem.Column.CustomDataName) = clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME
            If drItem(clsTableGroupItem.Column.Name).ToString = clsTableDictionaryData.F_DICTIONARY_COLUMN_OLD_GROUPID_NAME Then
                htItem(clsTableGroupItem.Column.Name) = clsTableDictionaryData.F_DICTIONARY_COLUMN_GROUPID_NAME
            End If

            If p_blGroup Then
                clsSQLExec.Delete.deleteGroupItem(htItem)
                clsSQLExec.Insert.InsertGroupItemAllData(htItem)
            Else
                clsSQLExec.Delete.deleteItem(htItem)
                clsSQLExec.Insert.insertItemAllData(htItem)
            End If
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub
End Class
