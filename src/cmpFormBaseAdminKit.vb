''' <summary>
''' 管理者キット画面の基底フォーム。表示時に文言・ロック・入力長/IMEを設定する
''' </summary>
Public Class cmpFormBaseAdminKit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 各画面のLoadより先にコントロールのプロパティを設定する
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        If Not Me.DesignMode Then
            Dim objFormControl As New clsFormControlAdmin(Me)
            objFormControl.setControlProperty()
        End If
        MyBase.OnLoad(e)
    End Sub
End Class
