Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProDMAdminkit.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property AddColumnDiagramType_DeleteFlag() As String
            Get
                Return ResourceManager.GetString("AddColumnDiagramType_DeleteFlag", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AddColumnDiagramType_SystemDefaultPalette() As String
            Get
                Return ResourceManager.GetString("AddColumnDiagramType_SystemDefaultPalette", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property changeOrderNoGroupItem() As String
            Get
                Return ResourceManager.GetString("changeOrderNoGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property changeOrderNoItem() As String
            Get
                Return ResourceManager.GetString("changeOrderNoItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CopyDefaultPalette2SystemDefaultPalette() As String
            Get
                Return ResourceManager.GetString("CopyDefaultPalette2SystemDefaultPalette", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateGroupItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("CreateGroupItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("CreateItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteDictionaryData() As String
            Get
                Return ResourceManager.GetString("DeleteDictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteGroupItem() As String
            Get
                Return ResourceManager.GetString("DeleteGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteGroupItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("DeleteGroupItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteGroupItemList() As String
            Get
                Return ResourceManager.GetString("DeleteGroupItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteGroupQuestionOrder() As String
            Get
                Return ResourceManager.GetString("DeleteGroupQuestionOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteItem() As String
            Get
                Return ResourceManager.GetString("DeleteItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("DeleteItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteItemList() As String
            Get
                Return ResourceManager.GetString("DeleteItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteListConfigItem() As String
            Get
                Return ResourceManager.GetString("DeleteListConfigItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteQuestionList() As String
            Get
                Return ResourceManager.GetString("DeleteQuestionList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteQuestionOrder() As String
            Get
                Return ResourceManager.GetString("DeleteQuestionOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteVariousSetting() As String
            Get
                Return ResourceManager.GetString("DeleteVariousSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetChildGroupItem() As String
            Get
                Return ResourceManager.GetString("GetChildGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetChildItem() As String
            Get
                Return ResourceManager.GetString("GetChildItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetColumnExists() As String
            Get
                Return ResourceManager.GetString("GetColumnExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetDefaultPalette() As String
            Get
                Return ResourceManager.GetString("GetDefaultPalette", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetDiagramType() As String
            Get
                Return ResourceManager.GetString("GetDiagramType", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetDictionaryData() As String
            Get
                Return ResourceManager.GetString("GetDictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetDrawTypeID() As String
            Get
                Return ResourceManager.GetString("GetDrawTypeID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetExcelFileAll() As String
            Get
                Return ResourceManager.GetString("GetExcelFileAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetExcelFileByPrimaryKey() As String
            Get
                Return ResourceManager.GetString("GetExcelFileByPrimaryKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetExcelFiles() As String
            Get
                Return ResourceManager.GetString("GetExcelFiles", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupID2DrawTypeID() As String
            Get
                Return ResourceManager.GetString("GetGroupID2DrawTypeID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItem() As String
            Get
                Return ResourceManager.GetString("GetGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItem4AutoComputeFormula() As String
            Get
                Return ResourceManager.GetString("GetGroupItem4AutoComputeFormula", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItem4Memo() As String
            Get
                Return ResourceManager.GetString("GetGroupItem4Memo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemBySameName() As String
            Get
                Return ResourceManager.GetString("GetGroupItemBySameName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("GetGroupItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemCrossMatrixByXYItemID() As String
            Get
                Return ResourceManager.GetString("GetGroupItemCrossMatrixByXYItemID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemExtTabPage() As String
            Get
                Return ResourceManager.GetString("GetGroupItemExtTabPage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemList() As String
            Get
                Return ResourceManager.GetString("GetGroupItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupItemReport() As String
            Get
                Return ResourceManager.GetString("GetGroupItemReport", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupQuestionOrder() As String
            Get
                Return ResourceManager.GetString("GetGroupQuestionOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupShape() As String
            Get
                Return ResourceManager.GetString("GetGroupShape", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetGroupShapeList() As String
            Get
                Return ResourceManager.GetString("GetGroupShapeList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetItem() As String
            Get
                Return ResourceManager.GetString("GetItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetItemByCustomDataName() As String
            Get
                Return ResourceManager.GetString("GetItemByCustomDataName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("GetItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetItemCrossMatrixByXYItemID() As String
            Get
                Return ResourceManager.GetString("GetItemCrossMatrixByXYItemID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetItemList() As String
            Get
                Return ResourceManager.GetString("GetItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetListConfigItem() As String
            Get
                Return ResourceManager.GetString("GetListConfigItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetListConfigItem4RenumberColNo() As String
            Get
                Return ResourceManager.GetString("GetListConfigItem4RenumberColNo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetListConfigItemALL() As String
            Get
                Return ResourceManager.GetString("GetListConfigItemALL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetListConfigItemByCustomData() As String
            Get
                Return ResourceManager.GetString("GetListConfigItemByCustomData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetNextGroupShapeItemID() As String
            Get
                Return ResourceManager.GetString("GetNextGroupShapeItemID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetOtherExtClass() As String
            Get
                Return ResourceManager.GetString("GetOtherExtClass", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetOutputHazardList() As String
            Get
                Return ResourceManager.GetString("GetOutputHazardList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetQuestionList() As String
            Get
                Return ResourceManager.GetString("GetQuestionList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetQuestionOrder() As String
            Get
                Return ResourceManager.GetString("GetQuestionOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetQuestionOrderByID() As String
            Get
                Return ResourceManager.GetString("GetQuestionOrderByID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetShapeByGroup() As String
            Get
                Return ResourceManager.GetString("GetShapeByGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetShapeItem() As String
            Get
                Return ResourceManager.GetString("GetShapeItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetShapeItem4DictionaryData() As String
            Get
                Return ResourceManager.GetString("GetShapeItem4DictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetShapeList4DictionaryData() As String
            Get
                Return ResourceManager.GetString("GetShapeList4DictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetShapeListByGroup() As String
            Get
                Return ResourceManager.GetString("GetShapeListByGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetTableExists() As String
            Get
                Return ResourceManager.GetString("GetTableExists", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetVariousSetting() As String
            Get
                Return ResourceManager.GetString("GetVariousSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetVariousSettingByCode() As String
            Get
                Return ResourceManager.GetString("GetVariousSettingByCode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertDictionaryData() As String
            Get
                Return ResourceManager.GetString("InsertDictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertExcelFile() As String
            Get
                Return ResourceManager.GetString("InsertExcelFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertGroupItem() As String
            Get
                Return ResourceManager.GetString("InsertGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertGroupItemAllData() As String
            Get
                Return ResourceManager.GetString("InsertGroupItemAllData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertGroupItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("InsertGroupItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertGroupItemList() As String
            Get
                Return ResourceManager.GetString("InsertGroupItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertGroupQuestionOrder() As String
            Get
                Return ResourceManager.GetString("InsertGroupQuestionOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertItemAllData() As String
            Get
                Return ResourceManager.GetString("InsertItemAllData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertItemCrossMatrix() As String
            Get
                Return ResourceManager.GetString("InsertItemCrossMatrix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertItemCrossMatrixFromGroup() As String
            Get
                Return ResourceManager.GetString("InsertItemCrossMatrixFromGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertItemFromGroup() As String
            Get
                Return ResourceManager.GetString("InsertItemFromGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertItemListFromGroup() As String
            Get
                Return ResourceManager.GetString("InsertItemListFromGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertListConfigItem() As String
            Get
                Return ResourceManager.GetString("InsertListConfigItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertQuestionList() As String
            Get
                Return ResourceManager.GetString("InsertQuestionList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertQuestionOrderFromGroup() As String
            Get
                Return ResourceManager.GetString("InsertQuestionOrderFromGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property InsertVariousSetting() As String
            Get
                Return ResourceManager.GetString("InsertVariousSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MoveOtherClassGroupItem() As String
            Get
                Return ResourceManager.GetString("MoveOtherClassGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MoveOtherClassItem() As String
            Get
                Return ResourceManager.GetString("MoveOtherClassItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RenumberListConfigItemColNo() As String
            Get
                Return ResourceManager.GetString("RenumberListConfigItemColNo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateAutoComp() As String
            Get
                Return ResourceManager.GetString("UpdateAutoComp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateDataGetKind() As String
            Get
                Return ResourceManager.GetString("UpdateDataGetKind", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateDefalutPalette() As String
            Get
                Return ResourceManager.GetString("UpdateDefalutPalette", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateDictionaryData() As String
            Get
                Return ResourceManager.GetString("UpdateDictionaryData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateExcelFile() As String
            Get
                Return ResourceManager.GetString("UpdateExcelFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateGroupItem() As String
            Get
                Return ResourceManager.GetString("UpdateGroupItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateImportCheck() As String
            Get
                Return ResourceManager.GetString("UpdateImportCheck", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateImportTarget() As String
            Get
                Return ResourceManager.GetString("UpdateImportTarget", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateItem() As String
            Get
                Return ResourceManager.GetString("UpdateItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateItemList() As String
            Get
                Return ResourceManager.GetString("UpdateItemList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateListConfigItem() As String
            Get
                Return ResourceManager.GetString("UpdateListConfigItem", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateOutPutKind() As String
            Get
                Return ResourceManager.GetString("UpdateOutPutKind", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateQuestionList() As String
            Get
                Return ResourceManager.GetString("UpdateQuestionList", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateShapeMemo() As String
            Get
                Return ResourceManager.GetString("UpdateShapeMemo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateSystemFlag() As String
            Get
                Return ResourceManager.GetString("UpdateSystemFlag", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UpdateVariousSetting() As String
            Get
                Return ResourceManager.GetString("UpdateVariousSetting", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
