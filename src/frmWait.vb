''' <summary>
''' 起動時の処理中表示
''' </summary>
Public Class frmWait
End Class
