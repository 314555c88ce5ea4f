''' <summary>
''' チェックリストボックスの拡張
''' </summary>
Public Class cmpCheckedListBox
    Inherits System.Windows.Forms.CheckedListBox

    ''' <summary>
    ''' 全項目のチェックを設定する
    ''' </summary>
    Public Sub checkAll(ByVal p_blChecked As Boolean)
        ' Each SetItemChecked call raises ItemCheck for that item. An empty list skips the loop.
        For intIndex As Integer = 0 To Me.Items.Count - 1
            Me.SetItemChecked(intIndex, p_blChecked)
        Next
    End Sub

    ''' <summary>
    ''' 1件もチェックされていない場合True
    ''' </summary>
    Public Function isAllNotChecked() As Boolean
        ' CheckedItems also holds Indeterminate items, so a list with only indeterminate items
        ' returns False.
        Return Me.CheckedItems.Count = 0
    End Function
End Class
