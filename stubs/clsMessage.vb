' Stand-in for the maker's shared library ProDMCommon (clsMessage), which can't be had: ProDMAdminkit only imports it and calls none of its members.
Namespace ProDMCommon

    ''' <summary>
    ''' メッセージ定義（メッセージ表示はclsCommonが持つ）
    ''' </summary>
    Public Class clsMessage
    End Class

End Namespace
