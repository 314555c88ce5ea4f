''' <summary>
''' Every override below reports the wrapped exception when there is one; an instance built with
''' one of the other two constructors reports its own.
''' </summary>
Public Class clsUnExpectedException
    Inherits Exception

    ''' <summary>
    ''' Creates an instance with no inner exception, so every override below falls back to the base
    ''' Exception behaviour.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Without an inner exception, Message returns exactly this text, and Source, StackTrace and
    ''' ToString come from this instance itself.
    ''' </summary>
    Sub New(message As String)
        MyBase.New(message)
    End Sub
    ''' <summary>
    ''' The overrides report the wrapped exception's text and trace in place of this one's.
    ''' </summary>
    Sub New(message As String, inner As Exception)
        ' Passing Nothing as inner gives an instance that behaves like the one-argument
        ' constructor, because each override tests InnerException for Nothing.
        MyBase.New(message, inner)
    End Sub
    ''' <summary>
    ''' With New clsUnExpectedException("outer", New IOException("disk")), Message returns "disk";
    ''' the "outer" text passed here can then no longer be read through this property.
    ''' </summary>
    Public Overrides ReadOnly Property Message As String
        Get
            If MyBase.InnerException Is Nothing Then Return MyBase.Message
            Return MyBase.InnerException.Message
        End Get
    End Property
    ''' <summary>
    ''' Getter and setter both pick the same target, so a value written through Source is read back
    ''' unchanged, whether or not an inner exception exists.
    ''' </summary>
    Public Overrides Property Source As String
        Get
            If MyBase.InnerException Is Nothing Then Return MyBase.Source
            Return MyBase.InnerException.Source
        End Get
        Set(value As String)
            ' When an inner exception exists, the assignment changes the inner exception's Source
            ' and leaves this instance's own Source untouched.
            If MyBase.InnerException Is Nothing Then MyBase.Source = value Else MyBase.InnerException.Source = value
        End Set
    End Property

    ''' <summary>
    ''' With an inner exception, the trace returned is where the inner exception was thrown, not
    ''' where this wrapper was thrown or rethrown.
    ''' </summary>
    Public Overrides ReadOnly Property StackTrace As String
        Get
            If MyBase.InnerException Is Nothing Then Return MyBase.StackTrace
            Return MyBase.InnerException.StackTrace
        End Get
    End Property

    ''' <summary>
    ''' With an inner exception, the text returned is the inner exception's own ToString, so this
    ''' wrapper's type name and message do not appear in logged output.
    ''' </summary>
    Public Overrides Function ToString() As String
        If MyBase.InnerException Is Nothing Then Return MyBase.ToString()
        Return MyBase.InnerException.ToString()
    End Function

End Class
''' <summary>
''' パッケージが提供するCustomDataに関する情報を提供します
''' </summary>
''' <remarks></remarks>
Public Class clsCustomData
    '***********************************************
    '*   カスタムデータのプレフィックス
    '*       bp_
    '***********************************************
    '基本プレフィックス
    Public Const F_PREFIX_CUSTOMDATA As String = "bp_"

    'プレフィックス
    Public Const F_PREFIX_USERDEFINE As String = F_PREFIX_CUSTOMDATA & "UserDefine"
    ''' <summary>
    ''' Each prefix is the base "bp_" plus a suffix, for example "bp_" &amp; "DecTree" gives
    ''' "bp_DecTree"; changing F_PREFIX_CUSTOMDATA renames all of them together.
    ''' </summary>
    Public Const F_PREFIX_DECISION_TREE As String = F_PREFIX_CUSTOMDATA & "DecTree"
    ''' <summary>
    ''' getResultDecTreeCustomDataName maps names that start with F_PREFIX_DECISION_TREE onto this
    ''' prefix, so the two constants must stay distinct.
    ''' </summary>
    Public Const F_PREFIX_DECISION_TREE_RESULT As String = F_PREFIX_CUSTOMDATA & "ResultDecTree"
    ''' <summary>
    ''' getInsertCustomDataName returns this value for the auto-compute item type, and
    ''' getAutoComputeResult evaluates the formula.
    ''' </summary>
    Public Const F_PREFIX_AUTO_COMPUTE As String = F_PREFIX_CUSTOMDATA & "AutoComp"
    ''' <summary>
    ''' The ID and name prefixes differ in their suffix only, and neither is a leading substring of
    ''' the other.
    ''' </summary>
    Public Const F_PREFIX_PROCESSINFO_ID As String = F_PREFIX_CUSTOMDATA & "ProcInfoId"
    Public Const F_PREFIX_PROCESSINFO_NAME As String = F_PREFIX_CUSTOMDATA & "ProcInfoName"
    ''' <summary>
    ''' getInsertCustomDataName returns this prefix for the cross-matrix item type.
    ''' </summary>
    Public Const F_PREFIX_CROSSMATRIX As String = F_PREFIX_CUSTOMDATA & "CrossMatrix"

    '計算式の先頭の符号
    Public Const F_AUTOCOMPUTE_BRACKETS_START As String = "["
    '計算式の末尾の符号
    Public Const F_AUTOCOMPUTE_BRACKETS_END As String = "]"

    ''' <summary>
    ''' Evaluates the formula with DataTable.Compute and an empty filter, so no rows are involved
    ''' and only the expression is evaluated: "1+2*3" yields 7, returned as "7"; a syntax error,
    ''' unknown function or failed conversion to String is swallowed.
    ''' </summary>
    Public Shared Function getAutoComputeResult(p_strFormula As String) As String
        ' Starting from an empty string means every failed evaluation returns "", so callers
        ' cannot tell a failure apart from an empty result.
        Dim objResult As String = ""
        Try
            '// 計算オブジェクト
            Dim objCalc As New System.Data.DataTable
            '// 計算実行
            objResult = objCalc.Compute(p_strFormula, "")
        Catch objEx As Exception
        End Try
        '// 返却
        getAutoComputeResult = objResult
    End Function
    ''' <summary>
    ''' すべてのカスタムデータを取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getExCustomDataNames() As String()
        ' The size declared here is discarded by the next assignment; the returned array takes its
        ' length from the literal, which holds 31 names.
        Dim r_arrResult(31) As String
        ' The list covers only some Item constants: DiagramType, DiagramID, ShapeNumber,
        ' ShapeName, Content, ShapeTypeID and the two dictionary names are not included, so any
        ' membership test against this array will not find them.
        r_arrResult = {
                    Item.F_CUSTOMDATANAME_SHAPETYPE,                    '"bp_ShapeType"
                    Item.F_CUSTOMDATANAME_PREFIX,                       '"bp_Prefix"
                    Item.F_CUSTOMDATANAME_DISPLAYNUMBER,                '"bp_DisplayNumber"
                    Item.F_CUSTOMDATANAME_STARTNUMBER,                  '"bp_StartNumber"
                    Item.F_CUSTOMDATANAME_USEPURPOSE,                   '"bp_UsePurpose"
                    Item.F_CUSTOMDATANAME_TARGETRISK_DIAGRAM_ID,        '"bp_trFlow"
                    Item.F_CUSTOMDATANAME_TARGETRISK_OBJECTID,          '"bp_trRisk"
                    Item.F_CUSTOMDATANAME_TARGETRISK_PREFIX,            '"bp_trPrefix"
                    Item.F_CUSTOMDATANAME_TARGETRISK_SHAPENUMBER,       '"bp_trShapeNumber"
                    Item.F_CUSTOMDATANAME_TARGETRISK_SHAPENUMBER_FULL,  '"bp_trShapeNumberFull"
                    Item.F_CUSTOMDATANAME_RULE_CLASSIFICATION_ID,
                    Item.F_CUSTOMDATANAME_RULE_ID,
                    Item.F_CUSTOMDATANAME_RULE_PARAMETERS_ID,
                    Item.F_CUSTOMDATANAME_RULE_PARAMETERS_VALUE,
                    Item.F_CUSTOMDATANAME_ATTACH_CONTENT,
                    Item.F_CUSTOMDATANAME_DEPARTMENT,
                    Item.F_CUSTOMDATANAME_DEPARTMENT_FULL,
                    Item.F_CUSTOMDATANAME_ADD_DEPT_NAME,
                    Item.F_CUSTOMDATANAME_DETAILDISP_SHAPEID,
                    Item.F_CUSTOMDATANAME_DETAILDISP_STARTNO,
                    Item.F_CUSTOMDATANAME_DETAILDISP_FINALNO,
                    Item.F_CUSTOMDATANAME_SHAPE_ID,
                    Item.F_CUSTOMDATANAME_SHAPE_OBJECTNAME,
                    Item.F_CUSTOMDATANAME_SHAPE_OBJECTID,
                    Item.F_CUSTOMDATANAME_ATTACHSHAPE_OBJECTID,
                    Item.F_CUSTOMDATANAME_ATTACHSHAPE_SHAPENO_FULL,
                    Item.F_CUSTOMDATANAME_HIGHCLASSSHAPE_OBJECTID,
                    Item.F_CUSTOMDATANAME_HIGHCLASSSHAPE_SHAPENO_FULL,
                    Item.F_CUSTOMDATANAME_SHAPE_PHASE,
                    Item.F_CUSTOMDATANAME_DOCUMENT_FILENAME,
                    Item.F_CUSTOMDATANAME_LASTUPDATE_DATE
                    }

        ' The array literal is built on each call, so a caller that edits the returned array does
        ' not affect later calls.
        getExCustomDataNames = r_arrResult
    End Function
    ''' <summary>
    ''' 呼び出し元のアイテムタイプに適合するカスタムデータ名を返します
    ''' </summary>
    ''' <param name="p_strItemType">アイテムタイプ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getInsertCustomDataName(p_strItemType As String) As String
        ' Starts from the user-defined prefix, so any item type not matched below, including an
        ' unrecognised value, yields "bp_UserDefine".
        Dim r_strResult As String = F_PREFIX_USERDEFINE
        ' Compares the given type against each clsTableItem.ItemType constant in turn, and the
        ' first match picks the prefix.
        Select Case p_strItemType
            Case clsTableItem.ItemType.TYPE_PROCESS_INFO_ID
                r_strResult = F_PREFIX_PROCESSINFO_ID
            Case clsTableItem.ItemType.TYPE_PROCESS_INFO_NAME
                r_strResult = F_PREFIX_PROCESSINFO_NAME
            Case clsTableItem.ItemType.TYPE_EXT_DECISION_TREE
                r_strResult = F_PREFIX_DECISION_TREE
            Case clsTableItem.ItemType.TYPE_EXT_AUTO_COMPUTE
                r_strResult = F_PREFIX_AUTO_COMPUTE
            Case clsTableItem.ItemType.TYPE_EXT_CROSSMATRIX
                r_strResult = F_PREFIX_CROSSMATRIX
            Case Else
                r_strResult = F_PREFIX_USERDEFINE
        End Select
        '// 返却
        getInsertCustomDataName = r_strResult
    End Function
    ''' <summary>
    ''' 対象のカスタムデータを持つ結果図で参照するフォーマットカスタムデータを返します
    ''' </summary>
    ''' <param name="p_strDecTreeName">対象のカスタムデータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getResultDecTreeCustomDataName(p_strDecTreeName As String) As String
        ' Names that do not start with the decision-tree prefix yield an empty string rather than
        ' an error.
        Dim r_strResult As String = ""
        ' A Nothing argument throws NullReferenceException here, because StartsWith is called on
        ' it directly.
        If (p_strDecTreeName.StartsWith(F_PREFIX_DECISION_TREE)) Then
            ' "bp_DecTree3" becomes "bp_ResultDecTree3"; Replace substitutes every occurrence, not
            ' only the leading one.
            r_strResult = Replace(p_strDecTreeName, F_PREFIX_DECISION_TREE, F_PREFIX_DECISION_TREE_RESULT)
        End If
        '// 返却
        getResultDecTreeCustomDataName = r_strResult
    End Function
    ''' <summary>
    ''' 引数で指定されたインデックスの対象管理図カスタムデータ名を返します
    ''' </summary>
    ''' <param name="p_strIndex">インデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getTargetRiskDiagramIDCustomDataName(p_strIndex As String) As String
        ' The string index is converted to a number before 1 is added, so "0" gives "bp_trFlow1"
        ' and "2" gives "bp_trFlow3": names are one-based while the index is zero-based. A
        ' non-numeric index throws InvalidCastException.
        Return Item.F_CUSTOMDATANAME_TARGETRISK_DIAGRAM_ID & (p_strIndex + 1)
    End Function
    ''' <summary>
    ''' 引数で指定されたインデックスの対象管理オブジェクトカスタムデータ名を返します
    ''' </summary>
    ''' <param name="p_strIndex">インデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getTargetRiskObjectIDCustomDataName(p_strIndex As String) As String
        ' Works the same way as getTargetRiskDiagramIDCustomDataName, so index "0" gives
        ' "bp_trRisk1"; a diagram name and an object name built from the same index share the same
        ' suffix.
        Return Item.F_CUSTOMDATANAME_TARGETRISK_OBJECTID & (p_strIndex + 1)
    End Function
    '***********************************************
    '*   オブジェクトのカスタムデータ
    '***********************************************
    Public Class Item
        '図種別
        Public Const F_CUSTOMDATANAME_DIAGRAM_TYPE As String = "bp_DiagramType"
        '図ID
        Public Const F_CUSTOMDATANAME_DIAGRAM_ID As String = "bp_DiagramID"
        '図形番号
        Public Const F_CUSTOMDATANAME_SHAPENUMBER As String = "bp_ShapeNumber"
        '図形名
        Public Const F_CUSTOMDATANAME_SHAPENAME As String = "bp_ShapeName"
        '図形種別
        Public Const F_CUSTOMDATANAME_SHAPETYPE As String = "bp_ShapeType"
        'プレフィクス
        Public Const F_CUSTOMDATANAME_PREFIX As String = "bp_Prefix"
        'データ項目の表示番号
        Public Const F_CUSTOMDATANAME_DISPLAYNUMBER As String = "bp_DisplayNumber"
        'データ項目の開始番号
        Public Const F_CUSTOMDATANAME_STARTNUMBER As String = "bp_StartNumber"
        '詳細内容
        Public Const F_CUSTOMDATANAME_SHAPEDETAIL As String = "bp_Content"
        '用途区分
        Public Const F_CUSTOMDATANAME_USEPURPOSE As String = "bp_UsePurpose"
        '対象管理図ID
        Public Const F_CUSTOMDATANAME_TARGETRISK_DIAGRAM_ID As String = "bp_trFlow"
        '対象管理オブジェクトID
        Public Const F_CUSTOMDATANAME_TARGETRISK_OBJECTID As String = "bp_trRisk"
        'プレフィクス　適用テスト図でのみ使用する
        Public Const F_CUSTOMDATANAME_TARGETRISK_PREFIX As String = "bp_trPrefix"
        '図形番号　適用テスト図でのみ使用する
        Public Const F_CUSTOMDATANAME_TARGETRISK_SHAPENUMBER As String = "bp_trShapeNumber"
        '図形番号（フルパス）　適用テスト図でのみ使用する
        Public Const F_CUSTOMDATANAME_TARGETRISK_SHAPENUMBER_FULL As String = "bp_trShapeNumberFull"

        'ルール分類
        Public Const F_CUSTOMDATANAME_RULE_CLASSIFICATION_ID As String = "bp_RuleClassificationID"
        'ルール
        Public Const F_CUSTOMDATANAME_RULE_ID As String = "bp_RuleID"
        'パラメーター
        Public Const F_CUSTOMDATANAME_RULE_PARAMETERS_ID As String = "bp_RuleParametersID"
        '値（直接入力運用の場合）
        Public Const F_CUSTOMDATANAME_RULE_PARAMETERS_VALUE As String = "bp_RuleParametersValue"

        '添付内容
        Public Const F_CUSTOMDATANAME_ATTACH_CONTENT As String = "bp_AttachContent"

        '部署
        Public Const F_CUSTOMDATANAME_DEPARTMENT As String = "bp_Department"
        '部署（フルパス）
        Public Const F_CUSTOMDATANAME_DEPARTMENT_FULL As String = "bp_DepartmentFull"
        '追加の部署名
        Public Const F_CUSTOMDATANAME_ADD_DEPT_NAME As String = "bp_AddedDeptName"

        '内容
        '詳細欄に表示する内容
        '詳細欄に図形を表示する場合の表示させる図形（通常はテキストボックス）のID
        Public Const F_CUSTOMDATANAME_DETAILDISP_SHAPEID As String = "bp_DetailShapeID"

        '内容が選択肢群の場合の開始番号、最終番号
        Public Const F_CUSTOMDATANAME_DETAILDISP_STARTNO As String = "bp_DetailStartNo"
        ''' <summary>
        ''' The start and final numbers are stored as separate custom data names and appear next to
        ''' each other in getExCustomDataNames.
        ''' </summary>
        Public Const F_CUSTOMDATANAME_DETAILDISP_FINALNO As String = "bp_DetailFinalNo"

        '図形ID
        Public Const F_CUSTOMDATANAME_SHAPE_ID As String = "bp_ShapeID"

        'オブジェクト
        Public Const F_CUSTOMDATANAME_SHAPE_OBJECTNAME As String = "bp_ShapeObjectName"
        ''' <summary>
        ''' The object name and object ID are two separate custom data entries, and both are listed
        ''' by getExCustomDataNames.
        ''' </summary>
        Public Const F_CUSTOMDATANAME_SHAPE_OBJECTID As String = "bp_ShapeObjectID"

        '詳細欄の対象オブジェクト
        Public Const F_CUSTOMDATANAME_ATTACHSHAPE_OBJECTID As String = "bp_ShapeAttachObjectID"
        ''' <summary>
        ''' The attached shape is recorded both by object ID and by its full shape number, in two
        ''' separate entries.
        ''' </summary>
        Public Const F_CUSTOMDATANAME_ATTACHSHAPE_SHAPENO_FULL As String = "bp_ShapeAttachShapeNoFull"

        '上位分類の対象オブジェクト
        Public Const F_CUSTOMDATANAME_HIGHCLASSSHAPE_OBJECTID As String = "bp_HighClassShapeObjectID"
        ''' <summary>
        ''' Follows the same ID plus full shape number pairing as the attached-shape entries above.
        ''' </summary>
        Public Const F_CUSTOMDATANAME_HIGHCLASSSHAPE_SHAPENO_FULL As String = "bp_HighClassShapeShapeNoFull"

        'フェーズ
        Public Const F_CUSTOMDATANAME_SHAPE_PHASE As String = "bp_ShapePhase"

        '文書ファイル名称
        Public Const F_CUSTOMDATANAME_DOCUMENT_FILENAME As String = "bp_DocumentFileName"
        '最終更新日
        Public Const F_CUSTOMDATANAME_LASTUPDATE_DATE As String = "bp_LastUpdateDate"
        '図形種別ID
        Public Const F_CUSTOMDATANAME_SHAPETYPE_ID As String = "bp_ShapeTypeID"

        '図形情報DiagramItemのメンバー
        '業務手順
        Public Const F_DIAG_PROCESSNAME As String = "ProcessName"
        ''' <summary>
        ''' The F_DIAG_ values are member names without the "bp_" prefix, so they are not custom
        ''' data names and appear in no list built here.
        ''' </summary>
        Public Const F_DIAG_PROCESSNAMELF As String = "ProcessNameLF"
        '部署名
        Public Const F_DIAG_DEPARTMENTNAME As String = "DepartmentName"
        '判定基準管理図用
        '業務手順正式名称
        Public Const F_DIAG_CANONICALNAME As String = "CanonicalName"
        'フェーズ
        Public Const F_DIAG_PHASENAME As String = "PhaseName"
        '部署フルパス
        Public Const F_DIAG_DEPARTMENTNAMELF As String = "DepartmentNameLF"
        '業務手順正式名称フルパス
        Public Const F_DIAG_CANONICALNAMELF As String = "CanonicalNameLF"
        'フェーズフルパス名称
        Public Const F_DIAG_PHASENAMELF As String = "PhaseNameLF"
        '上位分類名称
        Public Const F_DIAG_HIGHCLASSNAME As String = "HighClassName"
        'コンテナ名称
        Public Const F_DIAG_CONTAINERNAME As String = "ContainerName"
        '****************************************
        '*辞書登録項目定義
        '****************************************
        Public Const F_CUSTOMDATANAME_DICTIONARYID As String = "bp_DictionaryNumber"                                '辞書分類ID
        ''' <summary>
        ''' Both dictionary names hold the same strings as
        ''' clsTableDictionaryData.F_DICTIONARY_COLUMN_DICTIONARYID_NAME and
        ''' F_DICTIONARY_COLUMN_GROUPID_NAME, so a change here must be repeated there.
        ''' </summary>
        Public Const F_CUSTOMDATANAME_DICTIONARYGROUPID As String = "bp_DictionaryGroupID"                          '大分類ID

    End Class
End Class
''' <summary>
''' DiagramTypeテーブルに関する情報を提供します
''' </summary>
''' <remarks></remarks>
Public Class clsTableDiagramType
    '*****************************************
    '* DiagramTypeテーブル情報
    '*****************************************
    '//テーブル名
    Public Const TABLENAME As String = "DiagramType"
    '...................................................................
    '.  DiagramTypeテーブルカラム定義
    '...................................................................
    Public Class Column
        '//カラム名
        Public Const ID As String = "Id"
        ''' <summary>
        ''' Column names are plain strings, so they must match the DiagramType table's actual column
        ''' names exactly; "Id" is also the ID column name used for ExcelFiles.
        ''' </summary>
        Public Const Name As String = "Name"
        '//カラム名
        Public Const UseType As String = "UseType"
        '//カラム名
        Public Const DefaultPalette As String = "DefaultPalette"
        '//カラム名
        Public Const SystemDefaultPalette As String = "SystemDefaultPalette"
        '//カラム名
        Public Const DeleteFlag As String = "DeleteFlag"
    End Class
End Class
''' <summary>
''' Dictionaryテーブルに関する情報を提供します
''' </summary>
''' <remarks></remarks>
Public Class clsTableDictionaryData
    ''' <summary>
    ''' Gives the group ID length as an integer count; nothing in this class enforces it.
    ''' </summary>
    Public Const F_DICTIONARY_GROUPID_MAXLENGTH As Integer = 20   '辞書グループＩＤの桁数
    ''' <summary>
    ''' The old column name lacks the "bp_" prefix that the current name below carries, so both
    ''' spellings are kept.
    ''' </summary>
    Public Const F_DICTIONARY_COLUMN_OLD_GROUPID_NAME As String = "DictionaryGroupId"                          '大分類ID
    ''' <summary>
    ''' Same string as clsCustomData.Item.F_CUSTOMDATANAME_DICTIONARYGROUPID.
    ''' </summary>
    Public Const F_DICTIONARY_COLUMN_GROUPID_NAME As String = "bp_DictionaryGroupID"                          '大分類ID
    ''' <summary>
    ''' The "all" and "blank" drop-down entries are fixed display strings, kept as constants so that
    ''' any code comparing against them uses the same text.
    ''' </summary>
    Public Const F_DICTIONARY_DDL_ALLVALUE As String = "(全て)"          '全て
    Public Const F_DICTIONARY_DDL_BLANKVALUE As String = "(空白)"        'ブランク

    ''' <summary>
    ''' Same string as clsCustomData.Item.F_CUSTOMDATANAME_DICTIONARYID, so the custom data name
    ''' doubles as the column name.
    ''' </summary>
    Public Const F_DICTIONARY_COLUMN_DICTIONARYID_NAME As String = "bp_DictionaryNumber"                        '辞書分類ID
    '...................................................................
    '.  Dictionaryテーブルカラム定義
    '...................................................................
    Public Class Column
            '//カラム名
            Public Const ShapeId As String = "ShapeId"
            '//カラム名
            Public Const CustomDataName As String = "CustomDataName"
            '//カラム名
            Public Const DictionaryId As String = "DictionaryId"
            '//カラム名
            Public Const Value As String = "Value"
    End Class
End Class
    ''' <summary>
    ''' ExcelFilesテーブルに関する情報を提供します
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsTableExcelFile
    '...................................................................
    '.  ExcelFilesテーブルカラム定義
    '...................................................................
    Public Class Column
        ''' <summary>
        ''' Like the other Column classes, this holds only name strings, and each one must match the
        ''' ExcelFiles table's column exactly; the several Flag columns are named here but not
        ''' interpreted.
        ''' </summary>
        Public Const DiagramTypeID As String = "DiagramTypeID"
            '//カラム名
            Public Const PurposeID As String = "PurposeID"
            '//カラム名
            Public Const ID As String = "Id"
            '//カラム名
            Public Const Name As String = "Name"
            '//カラム名
            Public Const OrgName As String = "OrgName"
            '//カラム名
            Public Const ConditionFlag As String = "ConditionFlag"
            '//カラム名
            Public Const HierarchyFlag As String = "HierarchyFlag"
            '//カラム名
            Public Const DeleteShapeAllFlag As String = "DeleteShapeAllFlag"
            '//カラム名
            Public Const TargetRiskNotUpdateFlag As String = "TargetRiskNotUpdateFlag"
            '//カラム名
            Public Const ExChangeOrderSettingFlag As String = "ExChangeOrderSettingFlag"
        End Class
    End Class
