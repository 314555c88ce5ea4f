Public Class frmDictionary
End Class
