Public Class frmDecisionTreeMenu
End Class
