' Builds the item-configuration table that lays out the dictionary Excel workbook, one row per
' worksheet column, from shape and item data read through clsSQLExec.Query.
' ConfigItem.getConfigItemTable walks every shape item and restarts a running column number at 1
' whenever ShapeId changes. It expands each item into one row, one row per non-blank list value,
' or one row per decision-tree answer, the answer count coming from Template.getDecTreeMaxAnswers.
' The result is sorted by ShapeId and column number, and getDictionaryDataColumnName turns any of
' its rows into a data column key.
Imports ProDMCommonAddin.clsFormControl

''' <summary>
''' 従来辞書Excelファイルクラス
''' </summary>
Public Class clsDictionaryExcelFile
	''' <summary>リスト形式データ保存時の区切り文字</summary>
	Public Const DELIM_LIST_CUSTOMDATA As String = ":"

	''' <summary>
	''' 辞書Excelのカラム名接頭辞
	''' </summary>
	Public Const COLUMN_NAME_PREFIX As String = "C"

    ''' <summary>決定木のカスタムデータ保存時の区切り文字</summary>
    Public Const DELIM_DECISION_TREE_CUSTOMDATA As String = ":"

    ''' <summary>
    ''' テンプレートシート
    ''' </summary>
    Public Class Template
        ''' <summary>データ部開始行番号</summary>
        Public Const DATA_START_ROWNO As Integer = 2

        ''' <summary>シートネーム</summary>
        Public Const SHEET_NAME As String = "Template"

        ''' <summary>
        ''' Returns True only when the value, after trimming, equals the localized
        ''' "PluralSelectValue" text exactly; any other value, including an empty one, gives False.
        ''' </summary>
        Public Shared Function isCheckON(p_strValue As String)
            Dim blnIsCheckON As Boolean = False
            If p_strValue.Trim = Localize("PluralSelectValue") Then
                blnIsCheckON = True
            End If
            Return blnIsCheckON
        End Function

        ''' <summary>
        ''' Copies Value and Value2 of the first row of the REPORT / 0002 setting into the ByRef
        ''' arguments and returns True; with no rows it returns False and leaves both arguments as
        ''' passed.
        ''' </summary>
        Public Shared Function getDecTreeDispYesNo(ByRef r_strYes As String, ByRef r_strNo As String) As Boolean
            Dim dtVariousSetting As DataTable = clsSQLExec.Query.getVariousSetting(New Hashtable From {{"Code", "REPORT"}, {"SubCode", "0002"}})
            If 0 < dtVariousSetting.Rows.Count Then
                r_strYes = dtVariousSetting.Rows(0).Item("Value").ToString
                r_strNo = dtVariousSetting.Rows(0).Item("Value2").ToString
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Appends the number to the localized answer-title text, so answer 3 yields that text
        ''' followed by "3".
        ''' </summary>
        Public Shared Function cnvDecTreeAnswerNo2AnswerTitle(p_intAnswerNo As Integer) As String
            Return Localize("DecisionTreeAnswerTitle") & p_intAnswerNo
        End Function

        ''' <summary>
        ''' Each QuestionOrderID counts as its hyphen count plus one after trimming, so "1-2-1"
        ''' counts 3; the largest count is returned, or 0 when there are no rows, in which case the
        ''' answer loop in getConfigItemTable adds nothing.
        ''' </summary>
        Public Shared Function getDecTreeMaxAnswers(p_strShapeID As String, p_strItemID As String) As Integer
            Dim dtQuestionOrder As DataTable = clsSQLExec.Query.getQuestionOrder(New Hashtable From {{"ShapeId", p_strShapeID}, {"ItemID", p_strItemID}})
            Dim intMax As Integer = 0
            Dim intCount As Integer
            For Each drQuestionOrder As DataRow In dtQuestionOrder.Rows
                intCount = countChar(drQuestionOrder("QuestionOrderID").ToString.Trim, "-") + 1
                If intCount > intMax Then
                    intMax = intCount
                End If
            Next
            Return intMax
        End Function

        ''' <summary>
        ''' Counts by how much the string shrinks when every p_strCount is removed: "1-2-1" has
        ''' length 5 and "121" length 3, giving 2.
        ''' </summary>
        Private Shared Function countChar(p_strTarget As String, p_strCount As String) As Integer
            Return p_strTarget.Length - p_strTarget.Replace(p_strCount, "").Length
        End Function


    End Class

    ''' <summary>
    ''' コンフィグ項目情報シート
    ''' </summary>
    Public Class ConfigItem
        ''' <summary>データ開始行番号</summary>
        Public Const DATA_START_ROWNO As Integer = 1

        ''' <summary>
        ''' Matches the seven columns C1 to C7 that createConfigItemTable creates.
        ''' </summary>
        Public Const DATA_LAST_COLNO As Integer = 7

        ''' <summary>シートネーム</summary>
        Public Const SHEET_NAME As String = "DicConfigItem"

        ''' <summary>
        ''' コンフィグ項目テーブルを作成する
        ''' </summary>
        Public Shared Function createConfigItemTable() As DataTable
            ' C3 (running column number) and C5 (input type) are Integer, so the final sort orders
            ' C3 numerically; C7 is left empty except for list values and answer numbers.
            Dim dtConfigItem As New DataTable
            dtConfigItem.Columns.Add("C1", GetType(String))
            dtConfigItem.Columns.Add("C2", GetType(String))
            dtConfigItem.Columns.Add("C3", GetType(Integer))
            dtConfigItem.Columns.Add("C4", GetType(String))
            dtConfigItem.Columns.Add("C5", GetType(Integer))
            dtConfigItem.Columns.Add("C6", GetType(String))
            dtConfigItem.Columns.Add("C7", GetType(String))
            Return dtConfigItem
        End Function

        ''' <summary>
        ''' コンフィグ項目テーブルを取得する
        ''' </summary>
        Public Shared Function getConfigItemTable() As DataTable
            ' intRowNo is the running column number within one shape; strPrevShapeId holds the
            ' previous row's ShapeId so a shape change can be detected.
            Dim intRowNo As Integer
            Dim dtConfigItem As DataTable = createConfigItemTable()
            Dim htParam As New Hashtable
            Dim dtShapeItem As DataTable
            Dim dtListData As DataTable
            Dim drConfigItem As DataRow
            Dim strPrevShapeId As String = ""
            htParam("ShapeId") = DBNull.Value
            htParam("Id") = DBNull.Value
            dtShapeItem = clsSQLExec.Query.getShapeItem4DictionaryData(htParam)
            ' removeItemByItemAttribute receives dtShapeItem before the loop, so whatever it
            ' changes there is what gets numbered.
            removeItemByItemAttribute(dtShapeItem, CType(clsSQLExec.Query.getItem(htParam), DataTable))
            For Each drShapeItem As DataRow In dtShapeItem.Rows
                ' A new shape starts when ShapeId differs from the previous row's, so one shape's
                ' rows must arrive together; a ShapeId that reappears later restarts at 1 and
                ' repeats C3 values.
                If strPrevShapeId <> drShapeItem("ShapeId").ToString Then
                    intRowNo = 1
                    Dim strFilter As String = "CustomDataName = 'bp_DictionaryGroupID' AND "
                    strFilter = strFilter & "ShapeId = '" & drShapeItem("ShapeId").ToString & "'"
                    ' The group-ID item is placed first, at column 1, only when the shape has
                    ' exactly one bp_DictionaryGroupID row; with none or several, nothing is added
                    ' here.
                    If dtShapeItem.Select(strFilter).Length = 1 Then
                        drConfigItem = dtConfigItem.NewRow
                        drConfigItem("C1") = dtShapeItem.Select(strFilter)(0)("ShapeId").ToString
                        drConfigItem("C2") = dtShapeItem.Select(strFilter)(0)("ShapeName").ToString
                        drConfigItem("C3") = intRowNo
                        drConfigItem("C4") = dtShapeItem.Select(strFilter)(0)("DispName").ToString
                        drConfigItem("C5") = dtShapeItem.Select(strFilter)(0)("Type")
                        drConfigItem("C6") = dtShapeItem.Select(strFilter)(0)("CustomDataName").ToString
                        drConfigItem("C7") = ""
                        dtConfigItem.Rows.Add(drConfigItem)
                        intRowNo += 1
                    End If
                End If
                ' List items get one row per non-blank list value, with the value in C7; blank
                ' values are skipped without using up a number.
                If clsTableItem.isListDataInputType(drShapeItem("Type").ToString, True) Then
                    dtListData = clsSQLExec.Query.getItemListData(drShapeItem("ShapeId").ToString, drShapeItem("Id").ToString, False)
                    For Each drListData As DataRow In dtListData.Rows
                        If drListData("Value").ToString.Trim <> "" Then
                            drConfigItem = dtConfigItem.NewRow
                            drConfigItem("C1") = drShapeItem("ShapeId").ToString
                            drConfigItem("C2") = drShapeItem("ShapeName").ToString
                            drConfigItem("C3") = intRowNo
                            drConfigItem("C4") = drShapeItem("DispName").ToString
                            drConfigItem("C5") = drShapeItem("Type")
                            drConfigItem("C6") = drShapeItem("CustomDataName").ToString
                            drConfigItem("C7") = drListData("Value").ToString
                            dtConfigItem.Rows.Add(drConfigItem)
                            intRowNo += 1
                        End If
                    Next
                ElseIf clsTableItem.isDecisionTree(drShapeItem("Type").ToString) Then
                    ' One row per answer from 1 to the deepest question order; C7 receives the
                    ' answer number as text, so a maximum of 3 adds "1", "2" and "3".
                    For intAnswerNo As Integer = 1 To Template.getDecTreeMaxAnswers(drShapeItem("ShapeId").ToString, drShapeItem("Id").ToString)
                        drConfigItem = dtConfigItem.NewRow
                        drConfigItem("C1") = drShapeItem("ShapeId").ToString
                        drConfigItem("C2") = drShapeItem("ShapeName").ToString
                        drConfigItem("C3") = intRowNo
                        drConfigItem("C4") = drShapeItem("DispName").ToString
                        drConfigItem("C5") = drShapeItem("Type")
                        drConfigItem("C6") = drShapeItem("CustomDataName").ToString
                        drConfigItem("C7") = intAnswerNo
                        dtConfigItem.Rows.Add(drConfigItem)
                        intRowNo += 1
                    Next
                ElseIf "bp_DictionaryGroupID" <> drShapeItem("CustomDataName").ToString Then
                    ' The group-ID item is excluded here because the shape-change step above
                    ' handles it.
                    drConfigItem = dtConfigItem.NewRow
                    drConfigItem("C1") = drShapeItem("ShapeId").ToString
                    drConfigItem("C2") = drShapeItem("ShapeName").ToString
                    drConfigItem("C3") = intRowNo
                    drConfigItem("C4") = drShapeItem("DispName").ToString
                    drConfigItem("C5") = drShapeItem("Type")
                    drConfigItem("C6") = drShapeItem("CustomDataName").ToString
                    drConfigItem("C7") = ""
                    dtConfigItem.Rows.Add(drConfigItem)
                    intRowNo += 1
                End If
                strPrevShapeId = drShapeItem("ShapeId").ToString
            Next
            ' Sorting on C1 then C3 orders shapes by ShapeId text and, within a shape, by running
            ' number; ToTable returns a new table in that order.
            Dim dvConfigItem As New DataView(dtConfigItem)
            dvConfigItem.Sort = "C1,C3"
            dtConfigItem = dvConfigItem.ToTable
            Return dtConfigItem
        End Function

        ''' <summary>
        ''' 辞書データのカラム名を取得する
        ''' </summary>
        Public Shared Function getDictionaryDataColumnName(p_drConfigItem As DataRow)
            ' The key is CustomDataName alone, or for list and decision-tree items CustomDataName,
            ' ":" and C3, e.g. "bp_Size" with C3 = 4 gives "bp_Size:4"; C5 is stored as Integer
            ' and passed through CStr for the type checks.
            Dim strColumnName As String
            If clsTableItem.isListDataInputType(CStr(p_drConfigItem("C5")), True) Then
                strColumnName = p_drConfigItem("C6").ToString & DELIM_LIST_CUSTOMDATA & p_drConfigItem("C3").ToString
            ElseIf clsTableItem.isDecisionTree(CStr(p_drConfigItem("C5"))) Then
                strColumnName = p_drConfigItem("C6").ToString & DELIM_DECISION_TREE_CUSTOMDATA & p_drConfigItem("C3").ToString
            Else
                strColumnName = p_drConfigItem("C6").ToString
            End If
            Return strColumnName
        End Function

        ''' <summary>
        ''' 項目情報テーブル項目
        ''' </summary>
        Public Class Column

			''' <summary>カラム:行番号</summary>
			Public Const RowNo As String = "C0"

			''' <summary>項目情報テーブルのカラム:表名ID</summary>
			Public Const ShapeId As String = "C1"

			''' <summary>項目情報テーブルのカラム:該当シート名</summary>
			Public Const SheetName As String = "C2"

			''' <summary>カラム:列番号</summary>
			Public Const ColNo As String = "C3"

			''' <summary>項目情報テーブルのカラム:項目名_表示</summary>
			Public Const ItemName As String = "C4"

			''' <summary>項目情報テーブルのカラム:入力形式</summary>
			Public Const ItemType As String = "C5"

			''' <summary>項目情報テーブルのカラム:カスタムデータ名</summary>
			Public Const CustomDataName As String = "C6"

			''' <summary>項目情報テーブルのカラム:値</summary>
			Public Const Value As String = "C7"
        End Class
	End Class
End Class
