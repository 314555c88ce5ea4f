''' <summary>
''' Gathers the program's SQL operations into nested classes: Query reads rows into DataTables,
''' Insert, Update and Delete run write statements, Util escapes quotes, and VersionUp checks for
''' tables and columns and holds Ver500 schema steps. Every method takes its SQL text from a named
''' project resource and gets a new clsDataCommand from the shared gDa through getSqlCommand. It
''' then hands the text and a parameter Hashtable to Fill for reads or to Execute for writes, and
''' reads the command's Table property after a Fill. The class holds no state of its own, so calls
''' can come in any order and share nothing but gDa. Most methods pass the caller's Hashtable
''' through untouched. getItemListData and the VersionUp exists checks build their own, and
''' getGroupItem4Memo rewrites its SQL text before running it. Each logged method writes a start
''' entry and an end entry through gLogger.
''' </summary>
Public Class clsSQLExec
    ''' <summary>
    ''' Each public method below calls this once, so every statement gets its own command object
    ''' from gDa. No command, table or parameter set carries over from one call to the next.
    ''' </summary>
    Private Shared Function getSqlCommand() As clsDataCommand
        Return gDa.CreateCommand()
    End Function

    ''' <summary>
    ''' Read operations. Each public method here runs one resource SQL text through Fill and returns
    ''' the command's Table property. getNextGroupShapeItemID returns a single cell of that table
    ''' instead.
    ''' </summary>
    Public Class Query

        ''' <summary>
        ''' Common pattern for this class: log the start, fill from the named resource with
        ''' p_htParam unchanged, log the end, return the table. Nothing here adds, renames or checks
        ''' keys, so the Hashtable must already carry whatever the resource SQL and clsDataCommand
        ''' expect.
        ''' </summary>
        Public Shared Function getDiagramType(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            ' No Try/Finally wraps the Fill call. If it throws, the exception propagates and the
            ' end-of-method log entry below is never written. The same holds for every logged
            ' method in this file.
            sqlCommand.Fill(My.Resources.GetDiagramType, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' This function has no As clause, so the DataTable is returned typed as Object, and
        ''' callers must cast it or use late binding to reach DataTable members. getGroupShape,
        ''' getGroupItem, getGroupItem4Memo, the cross-matrix getters, getItemByCustomDataName,
        ''' getGroupItemBySameName and getExcelFileByPrimaryKey are declared the same way.
        ''' </summary>
        Public Shared Function getItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupShape(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupShape, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupItemExtTabPage(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItemExtTabPage, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' This is the only query whose SQL text is rewritten before it runs. Any
        ''' ##ExCustomDataNames## placeholder in the resource is replaced with a quoted list of
        ''' names, and only the finished text reaches Fill.
        ''' </summary>
        Public Shared Function getGroupItem4Memo(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            Dim strSql As String
            ' The name list is rebuilt from clsCustomData on every call, so a change to those
            ' names shows up in the next query without any refresh step here.
            strSql = replaceKeyWordStr(My.Resources.GetGroupItem4Memo)

            ' Values in p_htParam still travel as parameters. The custom data names are pasted
            ' into the SQL text itself, which is why replaceKeyWordStr escapes their quotes.
            sqlCommand.Fill(strSql, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' Unlike the other getters, this one takes two optional ID strings and builds its own
        ''' parameter set. It also picks one of two resource texts, so callers never pass a
        ''' Hashtable here.
        ''' </summary>
        Public Shared Function getItemListData(Optional p_strShapeID As String = Nothing, Optional p_strItemID As String = Nothing, Optional p_blGroup As Boolean = True) As DataTable
            gLogger.WriteInfo4StartMethod()

            ' IIf returns Object, so the chosen text is converted back to String on assignment.
            ' Both resource properties are read whatever p_blGroup is, because IIf evaluates all
            ' of its arguments. True, the default, selects GetGroupItemList; False selects
            ' GetItemList.
            Dim strSql As String = IIf(p_blGroup, My.Resources.GetGroupItemList, My.Resources.GetItemList)
            Dim htParam As New Hashtable
            Dim sqlCommand As clsDataCommand = getSqlCommand()

            ' Each ID maps to one of three values. An omitted argument (Nothing) becomes
            ' DBNull.Value, an empty string becomes 0, and anything else passes through as the
            ' string. For example, Nothing gives DBNull, "" gives 0, and "17" gives "17". The
            ' inner comparison also runs for Nothing, which does no harm: VB treats Nothing as
            ' equal to "", and the outer IIf still picks DBNull.
            htParam("ShapeID") = IIf(p_strShapeID Is Nothing, DBNull.Value, IIf(p_strShapeID = "", 0, p_strShapeID))
            ' The item ID gets the same mapping, applied on its own. A call can therefore set the
            ' shape ID and leave the item ID as DBNull, or the other way round.
            htParam("ItemID") = IIf(p_strItemID Is Nothing, DBNull.Value, IIf(p_strItemID = "", 0, p_strItemID))
            sqlCommand.Fill(strSql, htParam)

            gLogger.WriteInfo4EndMethod()

            Return sqlCommand.Table
        End Function


        ''' <summary>
        ''' Returns the first column of the first row, converted implicitly to Integer on return.
        ''' </summary>
        Public Shared Function getNextGroupShapeItemID(p_htParam As Hashtable) As Integer
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetNextGroupShapeItemID, p_htParam)

            gLogger.WriteInfo4EndMethod()
            ' If the result has no rows, Rows(0) throws. If the cell holds DBNull, the Integer
            ' conversion fails. The resource query must therefore yield at least one non-null
            ' value: a single row holding 8 returns 8.
            Return sqlCommand.Table.Rows(0)(0)

        End Function

        Public Shared Function getGroupShapeList(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupShapeList, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getShapeItem(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetShapeItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getGroupShapeListByGroup(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            ' This method reads the resource GetShapeListByGroup. The resource name does not
            ' follow the method name, so search for the resource itself when tracing this query.
            sqlCommand.Fill(My.Resources.GetShapeListByGroup, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getOtherExtClass(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetOtherExtClass, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getChildGroupItem(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetChildGroupItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getChildItem(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetChildItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getShapeByGroup(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetShapeByGroup, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getVariousSetting(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetVariousSetting, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function


        Public Shared Function getVariousSettingByCode(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetVariousSettingByCode, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getQuestionList(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetQuestionList, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getQuestionOrderById(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetQuestionOrderByID, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getQuestionOrder(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetQuestionOrder, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupQuestionOrder(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupQuestionOrder, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getGroupItem4AutoComputeFormula(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItem4AutoComputeFormula, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getShapeItem4DictionaryData(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetShapeItem4DictionaryData, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' p_htParam may be omitted, in which case Nothing goes straight to Fill. Whether a null
        ''' parameter set is accepted is up to clsDataCommand. The other getters declared with
        ''' Optional (getExcelFiles, getExcelFileAll, getDrawTypeID, the list-config getters,
        ''' getGroupItemReport and getGroupID2DrawTypeID) pass Nothing through the same way.
        ''' </summary>
        Public Shared Function getShapeList4DictionaryData(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetShapeList4DictionaryData, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getDictionaryData(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetDictionaryData, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getExcelFiles(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetExcelFiles, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getExcelFileAll(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetExcelFileAll, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getListConfigItemByCustomData(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetListConfigItemByCustomData, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' Reads the rows that the ColNo renumbering works on. Nothing in this method depends on
        ''' Insert.renumberListConfigItemColNo having run first.
        ''' </summary>
        Public Shared Function getListConfigItem4RenumberColNo(p_htParam As Hashtable) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetListConfigItem4RenumberColNo, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getDrawTypeID(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetDrawTypeID, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getListConfigItemData(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetListConfigItem, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getListConfigItemDataALL(Optional p_htParam As Hashtable = Nothing) As DataTable

            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetListConfigItemALL, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function
        Public Shared Function getGroupItemReport(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItemReport, p_htParam)
            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupID2DrawTypeID(Optional p_htParam As Hashtable = Nothing) As DataTable
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupID2DrawTypeID, p_htParam)
            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' Builds the SQL text for getGroupItem4Memo. Every ##ExCustomDataNames## in the text is
        ''' replaced with a comma-separated list of names from clsCustomData.getExCustomDataNames,
        ''' each trimmed, quote-escaped and wrapped in single quotes. For example, the names " A "
        ''' and "B'C" give 'A','B''C'. With no names the placeholder becomes an empty string, and
        ''' text without the placeholder comes back unchanged.
        ''' </summary>
        Private Shared Function replaceKeyWordStr(p_strSql As String) As String
            gLogger.WriteInfo4StartMethod()

            Dim strReturn As String = p_strSql
            Dim strExCustomDataNames As String = ""
            ' Each name is trimmed before it is escaped, so surrounding spaces never end up inside
            ' the quotes.
            For Each strExCustomDataName As String In clsCustomData.getExCustomDataNames()
                ' An empty accumulator marks the first element, which gets no leading comma. A
                ' first name that trims to empty still adds '' and makes the accumulator
                ' non-empty, so the comma logic stays correct.
                If strExCustomDataNames = "" Then
                    strExCustomDataNames = "'" & Util.escape(strExCustomDataName.Trim) & "'"
                Else
                    strExCustomDataNames = strExCustomDataNames & ",'" & Util.escape(strExCustomDataName.Trim) & "'"
                End If
            Next
            ' VB's Replace swaps every occurrence and, by default, compares case-sensitively, so
            ' the placeholder must match this spelling exactly.
            strReturn = Replace(strReturn, "##ExCustomDataNames##", strExCustomDataNames)

            gLogger.WriteInfo4EndMethod()

            Return strReturn

        End Function

        Public Shared Function getItemByCustomDataName(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetItemByCustomDataName, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getGroupItemBySameName(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItemBySameName, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function


        ''' <summary>
        ''' Group and non-group cross-matrix reads come in pairs: GetGroupItemCrossMatrix and
        ''' GetItemCrossMatrix, plus their ByXYItemID forms. Each runs its own resource text and
        ''' shares nothing with its partner.
        ''' </summary>
        Public Shared Function getGroupItemCrossMatrix(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItemCrossMatrix, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getItemCrossMatrix(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetItemCrossMatrix, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function


        Public Shared Function getGroupItemCrossMatrixByXYItemID(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetGroupItemCrossMatrixByXYItemID, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        Public Shared Function getItemCrossMatrixByXYItemID(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetItemCrossMatrixByXYItemID, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function

        ''' <summary>
        ''' Takes no parameters and calls the one-argument Fill, so the resource SQL runs without
        ''' any parameter set.
        ''' </summary>
        Public Shared Function getOutputHazardList() As DataTable
            gLogger.WriteInfo4StartMethod()
            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetOutputHazardList)
            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table

        End Function

        Public Shared Function getExcelFileByPrimaryKey(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Fill(My.Resources.GetExcelFileByPrimaryKey, p_htParam)

            gLogger.WriteInfo4EndMethod()
            Return sqlCommand.Table
        End Function


    End Class

    ''' <summary>
    ''' Write operations that add rows. Each Sub runs one resource statement through Execute with
    ''' the caller's Hashtable and returns nothing, so a caller learns of a failure only through an
    ''' exception.
    ''' </summary>
    Public Class Insert

        ''' <summary>
        ''' Each call uses a fresh command, so several inserts in a row are separate Execute calls.
        ''' Nothing in this class groups them.
        ''' </summary>
        Public Shared Sub insertGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertGroupItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub insertGroupItemList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertGroupItemList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub InsertItemFromGroup(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertItemFromGroup, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub insertItemListFromGroup(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertItemListFromGroup, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertQuestionList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertQuestionList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertGroupQuestionOrder(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertGroupQuestionOrder, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertQuestionOrderFromGroup(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertQuestionOrderFromGroup, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertDictionaryData(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertDictionaryData, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        ''' <summary>
        ''' This method sits in Insert but runs RenumberListConfigItemColNo through Execute exactly
        ''' like the inserts around it.
        ''' </summary>
        Public Shared Sub renumberListConfigItemColNo(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.RenumberListConfigItemColNo, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertListConfigItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertListConfigItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertVariousSetting(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertVariousSetting, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertGroupItemCrossMatrix(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertGroupItemCrossMatrix, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub insertItemCrossMatrixFromGroup(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertItemCrossMatrixFromGroup, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub insertItemCrossMatrix(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertItemCrossMatrix, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub insertExcelFile(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertExcelFile, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub insertItemAllData(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertItemAllData, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub InsertGroupItemAllData(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.InsertGroupItemAllData, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

    End Class
    ''' <summary>
    ''' Statements that change existing rows, using the same Execute pattern as Insert. Which rows
    ''' change is decided by each resource statement and the keys in p_htParam.
    ''' </summary>
    Public Class Update

        Public Shared Sub updateGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateGroupItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub updateItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub updateItemList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateItemList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        ''' <summary>
        ''' The method only forwards p_htParam. Which rows move, and where to, is decided by the
        ''' MoveOtherClassGroupItem statement.
        ''' </summary>
        Public Shared Sub moveOtherClassGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.MoveOtherClassGroupItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub moveOtherClassItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.MoveOtherClassItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub ChangeOrderNoGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            ' The resource property is spelled changeOrderNoGroupItem with a lowercase c.
            ' My.Resources properties are generated at compile time, so renaming the resource
            ' means changing this reference too.
            sqlCommand.Execute(My.Resources.changeOrderNoGroupItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub ChangeOrderNoItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.changeOrderNoItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub updateShapeMemo(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateShapeMemo, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub updateVariousSetting(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateVariousSetting, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub updateQuestionList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateQuestionList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub updateListConfigItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateListConfigItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        ''' <summary>
        ''' The method and the resource both use the spelling Defalut. Keep them in step if either
        ''' is renamed.
        ''' </summary>
        Public Shared Sub updateDefalutPalette(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateDefalutPalette, p_htParam)

            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub updateSystemFlag(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateSystemFlag, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub
        Public Shared Sub updateDataGetKind(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateDataGetKind, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub
        Public Shared Sub updateImportCheck(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateImportCheck, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub
        Public Shared Sub updateOutputKind(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            ' The resource is UpdateOutPutKind with a capital P. VB member lookup ignores case, so
            ' it still matches the name used here.
            sqlCommand.Execute(My.Resources.UpdateOutPutKind, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub
        ''' <summary>
        ''' Takes no Hashtable and calls the one-argument Execute, so the statement acts on whatever
        ''' rows its own SQL selects. UpdateAutoComp below works the same way.
        ''' </summary>
        Public Shared Sub updateDictionaryData()
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateDictionaryData)


            gLogger.WriteInfo4EndMethod()

        End Sub

        Public Shared Sub UpdateAutoComp()
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateAutoComp)


            gLogger.WriteInfo4EndMethod()

        End Sub

        Public Shared Sub updateImportTarget(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateImportTarget, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub

        Public Shared Sub updateExcelFile(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.UpdateExcelFile, p_htParam)


            gLogger.WriteInfo4EndMethod()

        End Sub

    End Class
    ''' <summary>
    ''' Row removals. The methods declared with Optional p_htParam pass Nothing to Execute when
    ''' called without an argument.
    ''' </summary>
    Public Class Delete

        Public Shared Sub deleteGroupItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteGroupItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub deleteGroupItemList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteGroupItemList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub deleteItem(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub
        Public Shared Sub deleteItemList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteItemList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteQuestionList(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteQuestionList, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteGroupQuestionOrder(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteGroupQuestionOrder, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteQuestionOrder(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteQuestionOrder, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteDictionaryData(p_htParam As Hashtable)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteDictionaryData, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        ''' <summary>
        ''' With no argument, Nothing reaches Execute. The outcome then depends on clsDataCommand
        ''' and on the DeleteListConfigItem text, not on anything here. deleteVariousSetting and
        ''' both cross-matrix deletes behave the same way.
        ''' </summary>
        Public Shared Sub deleteListConfigItem(Optional p_htParam As Hashtable = Nothing)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteListConfigItem, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteVariousSetting(Optional p_htParam As Hashtable = Nothing)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteVariousSetting, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteGroupItemCrossMatrix(Optional p_htParam As Hashtable = Nothing)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteGroupItemCrossMatrix, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

        Public Shared Sub deleteItemCrossMatrix(Optional p_htParam As Hashtable = Nothing)
            gLogger.WriteInfo4StartMethod()

            Dim sqlCommand As clsDataCommand = getSqlCommand()
            sqlCommand.Execute(My.Resources.DeleteItemCrossMatrix, p_htParam)


            gLogger.WriteInfo4EndMethod()
        End Sub

    End Class


    ''' <summary>
    ''' Quote handling for values pasted into SQL text, used by replaceKeyWordStr.
    ''' </summary>
    Public Class Util
        ''' <summary>
        ''' Doubles each single quote so the value can sit inside a '...' SQL literal: O'Neil
        ''' becomes O''Neil, and a value with no quotes comes back as is. A Nothing argument throws
        ''' NullReferenceException, because Replace is called on it.
        ''' </summary>
        Public Shared Function escape(p_strOrgValue As String) As String
            Return p_strOrgValue.Replace("'", "''")
        End Function
    End Class

    ''' <summary>
    ''' Schema inspection and upgrade steps. The exists checks run a lookup query and report
    ''' presence by row count. The nested Ver500 class holds statements that change the schema or
    ''' copy data.
    ''' </summary>
    Public Class VersionUp


        Public Shared Function existsTable(p_strTableName As String) As Boolean
            gLogger.WriteInfo4StartMethod()

            Dim htParam As New Hashtable
            Dim sqlCommand As clsDataCommand = getSqlCommand()
            ' Builds its own Hashtable under the key TableName, so callers pass just the name.
            htParam("TableName") = p_strTableName
            sqlCommand.Fill(My.Resources.GetTableExists, htParam)

            gLogger.WriteInfo4EndMethod()

            ' Any returned row counts as existence, and zero rows means absent. For example, a
            ' lookup returning one row gives True.
            Return sqlCommand.Table.Rows.Count > 0
        End Function
        Public Shared Function existsColumn(p_strTableName As String, p_strColumnName As String) As Boolean
            gLogger.WriteInfo4StartMethod()

            Dim htParam As New Hashtable
            Dim sqlCommand As clsDataCommand = getSqlCommand()
            htParam("TableName") = p_strTableName
            ' Both keys are set, so the lookup query can match the column within the named table
            ' rather than across all tables.
            htParam("ColumnName") = p_strColumnName
            sqlCommand.Fill(My.Resources.GetColumnExists, htParam)

            gLogger.WriteInfo4EndMethod()

            ' Same rule as existsTable: one or more rows means the column exists.
            Return sqlCommand.Table.Rows.Count > 0
        End Function


        ''' <summary>
        ''' Upgrade steps grouped under Ver500. Each Sub runs one parameterless resource statement
        ''' through Execute and reports nothing back.
        ''' </summary>
        Public Class Ver500


            ''' <summary>
            ''' Runs its statement with no existence check of its own. existsTable in the enclosing
            ''' VersionUp class is the check available to a caller before this step.
            ''' </summary>
            Public Shared Sub createGroupItemCrossMatrix()
                gLogger.WriteInfo4StartMethod()

                Dim sqlCommand As clsDataCommand = getSqlCommand()
                sqlCommand.Execute(My.Resources.CreateGroupItemCrossMatrix)


                gLogger.WriteInfo4EndMethod()

            End Sub

            Public Shared Sub createItemCrossMatrix()
                gLogger.WriteInfo4StartMethod()

                Dim sqlCommand As clsDataCommand = getSqlCommand()
                sqlCommand.Execute(My.Resources.CreateItemCrossMatrix)


                gLogger.WriteInfo4EndMethod()

            End Sub

            ''' <summary>
            ''' Likewise unchecked here. existsColumn with the DiagramType table and the column name
            ''' is the matching probe.
            ''' </summary>
            Public Shared Sub addColumnDiagramType_DeleteFlag()
                gLogger.WriteInfo4StartMethod()

                Dim sqlCommand As clsDataCommand = getSqlCommand()
                sqlCommand.Execute(My.Resources.AddColumnDiagramType_DeleteFlag)


                gLogger.WriteInfo4EndMethod()

            End Sub

            Public Shared Sub addColumnDiagramType_SystemDefaultPalette()
                gLogger.WriteInfo4StartMethod()

                Dim sqlCommand As clsDataCommand = getSqlCommand()
                sqlCommand.Execute(My.Resources.AddColumnDiagramType_SystemDefaultPalette)


                gLogger.WriteInfo4EndMethod()

            End Sub

            ''' <summary>
            ''' Like the other Ver500 steps, it runs whenever called. The order relative to the
            ''' column additions is left entirely to the caller.
            ''' </summary>
            Public Shared Sub copyDefaultPalette2SystemDefaultPalette()
                gLogger.WriteInfo4StartMethod()

                Dim sqlCommand As clsDataCommand = getSqlCommand()
                sqlCommand.Execute(My.Resources.CopyDefaultPalette2SystemDefaultPalette)


                gLogger.WriteInfo4EndMethod()

            End Sub


        End Class
    End Class
End Class
