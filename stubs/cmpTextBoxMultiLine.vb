' Stand-in for the maker's shared library ProDMCommonAddin (cmpTextBoxMultiLine), which can't be had: a multi-line text box.
Namespace ProDMCommonAddin

    ''' <summary>
    ''' 複数行テキストボックス
    ''' </summary>
    Public Class cmpTextBoxMultiLine
        Inherits TextBox

        Public Sub New()
            MyBase.New()
            Me.Multiline = True
        End Sub

    End Class

End Namespace
