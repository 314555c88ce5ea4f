' Stand-in for the maker's shared library ProDMCommonAddin (cmpButtonCancel), which can't be had: a button that closes its form.
Namespace ProDMCommonAddin

    ''' <summary>
    ''' キャンセル（閉じる）ボタン
    ''' </summary>
    Public Class cmpButtonCancel
        Inherits Button

        ''' <summary>
        ''' Click handlers run first, then the form is closed unless a handler already did.
        ''' </summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim frm As Form = Me.FindForm()
            If frm IsNot Nothing AndAlso Not frm.IsDisposed Then
                frm.Close()
            End If
        End Sub

    End Class

End Namespace
