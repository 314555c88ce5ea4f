''' <summary>
''' 図形項目(Item)の種別・入力形式の定義と判定
''' </summary>
Public Class clsTableItem

    ''' <summary>
    ''' 項目種別(Type)
    ''' </summary>
    Public Class ItemType
        ''' <summary>
        ''' ItemType codes are compared as text by the helpers below through CStr, so a Type read
        ''' from a DataRow must be passed as its string form, for example "3" for a combo.
        ''' </summary>
        Public Const TYPE_TEXTBOX_SINGLE As Integer = 1
        Public Const TYPE_TEXTBOX_MULTI As Integer = 2
        Public Const TYPE_COMBO As Integer = 3
        Public Const TYPE_DROPDOWN As Integer = 4
        Public Const TYPE_CHECK As Integer = 5
        Public Const TYPE_OPTION As Integer = 6
        Public Const TYPE_LISTBOX_OPTION As Integer = 7
        ''' <summary>プロセス情報(入れ物)</summary>
        Public Const TYPE_PROCESS_INFO_OBJECT As Integer = 8
        ''' <summary>
        ''' TYPE_PAGE (9) and TYPE_EXT_CLASSIFICATION (18) have the same values as FieldType.Tab and
        ''' FieldType.ExtClass, so tree node types and item types can be compared directly.
        ''' </summary>
        Public Const TYPE_PAGE As Integer = 9
        Public Const TYPE_EXT_SINGLE_TEXT As Integer = 11
        Public Const TYPE_EXT_MULTI_TEXT As Integer = 12
        Public Const TYPE_EXT_COMBO As Integer = 13
        Public Const TYPE_EXT_CHECK As Integer = 14
        Public Const TYPE_PROCESS_INFO As Integer = 15
        Public Const TYPE_PROCESS_INFO_ID As Integer = 16
        Public Const TYPE_PROCESS_INFO_NAME As Integer = 17
        Public Const TYPE_EXT_CLASSIFICATION As Integer = 18
        Public Const TYPE_EXT_RADIO As Integer = 19
        ''' <summary>
        ''' Codes from 100 up are extension items too, but isExtItem lists each code by name, so a
        ''' new code must be added there as well.
        ''' </summary>
        Public Const TYPE_EXT_DECISION_TREE As Integer = 100
        Public Const TYPE_EXT_AUTO_COMPUTE As Integer = 101
        Public Const TYPE_EXT_CROSSMATRIX As Integer = 102
    End Class

    ''' <summary>
    ''' 入力形式(InputCondition は空白区切りでこの値を持つ)
    ''' </summary>
    Public Class InputType
        ''' <summary>
        ''' The numeric values 2 to 5 match the Integer codes in clsConst.ConstItemComboList, so the
        ''' two sets must stay in step.
        ''' </summary>
        Public Const TYPE_NECESSARY As String = "1"
        Public Const TYPE_NUMERIC As String = "2"
        Public Const TYPE_ALPHANUMERIC As String = "3"
        Public Const TYPE_DECIMAL As String = "4"
        Public Const TYPE_ALPHANUM_MARK As String = "5"
        Public Const TYPE_DATE As String = "6"
    End Class

    ''' <summary>
    ''' データリストを持つ種別か。辞書データ(p_blDictionary=True)では自由入力できるコンボを除く
    ''' </summary>
    Public Shared Function isListDataInputType(ByVal p_strType As String, ByVal p_blDictionary As Boolean) As Boolean
        ' The match is exact on text, so an unpadded string is needed: " 4" or "04" falls through
        ' to False.
        Select Case p_strType
            Case CStr(ItemType.TYPE_DROPDOWN), CStr(ItemType.TYPE_CHECK), CStr(ItemType.TYPE_OPTION),
                 CStr(ItemType.TYPE_LISTBOX_OPTION), CStr(ItemType.TYPE_EXT_CHECK), CStr(ItemType.TYPE_EXT_RADIO)
                Return True
            ' Example: "3" with p_blDictionary True returns False, and with False returns True.
            Case CStr(ItemType.TYPE_COMBO), CStr(ItemType.TYPE_EXT_COMBO)
                Return Not p_blDictionary
        End Select
        Return False
    End Function

    ''' <summary>
    ''' データリストから1つだけ選ぶ種別か
    ''' </summary>
    Public Shared Function isSingleSelectListInputType(ByVal p_strType As String) As Boolean
        ' Unlike isListDataInputType, the check types 5 and 14 are left out because they hold
        ' several values, and combos count here whatever the dictionary setting.
        Select Case p_strType
            Case CStr(ItemType.TYPE_COMBO), CStr(ItemType.TYPE_DROPDOWN), CStr(ItemType.TYPE_OPTION),
                 CStr(ItemType.TYPE_LISTBOX_OPTION), CStr(ItemType.TYPE_EXT_COMBO), CStr(ItemType.TYPE_EXT_RADIO)
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' クロスマトリクスの軸にできる種別か(値を1つだけ選ぶリスト項目)
    ''' </summary>
    Public Shared Function isCrossMatrixAxisItemInputType(ByVal p_strType As String) As Boolean
        ' frmCrossMatrixInput uses this to choose axis candidates, so changing
        ' isSingleSelectListInputType also changes which items can be axes.
        Return isSingleSelectListInputType(p_strType)
    End Function

    ''' <summary>
    ''' 判断ツリーか
    ''' </summary>
    Public Shared Function isDecisionTree(ByVal p_strType As String) As Boolean
        Return p_strType = CStr(ItemType.TYPE_EXT_DECISION_TREE)
    End Function

    ''' <summary>
    ''' 拡張項目か
    ''' </summary>
    Public Shared Function isExtItem(ByVal p_strType As String) As Boolean
        ' Only 11 to 14, 19 and 100 to 102 count; process info 15 to 17 and classification 18 lie
        ' inside that range but are not extension items.
        Select Case p_strType
            Case CStr(ItemType.TYPE_EXT_SINGLE_TEXT), CStr(ItemType.TYPE_EXT_MULTI_TEXT), CStr(ItemType.TYPE_EXT_COMBO),
                 CStr(ItemType.TYPE_EXT_CHECK), CStr(ItemType.TYPE_EXT_RADIO), CStr(ItemType.TYPE_EXT_DECISION_TREE),
                 CStr(ItemType.TYPE_EXT_AUTO_COMPUTE), CStr(ItemType.TYPE_EXT_CROSSMATRIX)
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' 入力項目ではない(タブ・分類・プロセス情報)か
    ''' </summary>
    Public Shared Function isNotInputItem(ByVal p_strType As String) As Boolean
        ' Process info ID (16) and name (17) are not in this list, so they count as input items
        ' even though their container (15) does not.
        Select Case p_strType
            Case CStr(ItemType.TYPE_PROCESS_INFO_OBJECT), CStr(ItemType.TYPE_PAGE),
                 CStr(ItemType.TYPE_PROCESS_INFO), CStr(ItemType.TYPE_EXT_CLASSIFICATION)
                Return True
        End Select
        Return False
    End Function
End Class
