' Stand-in for the maker's shared library ProDMCommonAddin (clsFormControl), which can't be had: only the members ProDMAdminkit calls.
Namespace ProDMCommonAddin

    ''' <summary>
    ''' 画面・データの共通制御
    ''' </summary>
    Public Class clsFormControl

        ''' <summary>
        ''' 非表示（Attribute = "Hide"）の項目の行を対象テーブルから取り除く
        ''' </summary>
        ''' <param name="p_dtTarget">ShapeId、Id列を持つ項目の一覧</param>
        ''' <param name="p_dtItem">Itemテーブルの行（ShapeId、Id、Attribute）</param>
        Public Shared Sub removeItemByItemAttribute(p_dtTarget As DataTable, p_dtItem As DataTable)
            Dim htHide As New Hashtable
            For Each drItem As DataRow In p_dtItem.Rows
                If drItem("Attribute").ToString = "Hide" Then
                    htHide(drItem("ShapeId").ToString & vbTab & drItem("Id").ToString) = True
                End If
            Next

            For intRow As Integer = p_dtTarget.Rows.Count - 1 To 0 Step -1
                Dim drTarget As DataRow = p_dtTarget.Rows(intRow)
                If htHide.ContainsKey(drTarget("ShapeId").ToString & vbTab & drTarget("Id").ToString) Then
                    p_dtTarget.Rows.Remove(drTarget)
                End If
            Next
        End Sub

    End Class

End Namespace
