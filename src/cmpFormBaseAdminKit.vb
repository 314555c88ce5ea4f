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

    ''' <summary>
    ''' The screens disable themselves while working and close at the end. Windows closes a disabled
    ''' form; Mono drops WM_CLOSE while it is disabled, so it is enabled first.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H10 AndAlso Not Me.Enabled Then Me.Enabled = True
        MyBase.WndProc(m)
    End Sub
End Class
