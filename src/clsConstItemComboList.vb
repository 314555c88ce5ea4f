Partial Public Class clsConst
    ''' <summary>
    ''' 辞書データの入力条件コード(clsTableItem.InputTypeと同じ値)
    ''' </summary>
    Public Class ConstItemComboList
        ''' <summary>半角英数(TYPE_ALPHANUMERIC)</summary>
        Public Const ConSt_ItemCombo_AlphaNumericCode As Integer = 3
        ''' <summary>半角英数記号(TYPE_ALPHANUM_MARK)</summary>
        Public Const ConSt_ItemCombo_AlphaNumericMarkCode As Integer = 5
        ''' <summary>小数(TYPE_DECIMAL)</summary>
        Public Const ConSt_ItemCombo_DecimalCode As Integer = 4
        ''' <summary>数字(TYPE_NUMERIC)</summary>
        Public Const ConSt_ItemCombo_IntegerCode As Integer = 2
    End Class
End Class
