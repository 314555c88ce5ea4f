''' <summary>
''' キャンセルボタン。クリックで自フォームを閉じる
''' </summary>
Public Class cmpButtonCancel
    Inherits ProDMCommonAddin.cmpButtonCancel
End Class
