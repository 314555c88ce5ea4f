''' <summary>
''' Imports per-shape dictionary data from an Excel workbook into the database. Choosing a file
''' reads the DicConfigItem sheet into ConfigItemData and lists each shape (C1) whose sheet, named
''' in C2, exists; all listed shapes start checked. OK reads that sheet again, loads each checked
''' shape's sheet and checks every cell against the item definition that the ItemProperty cache
''' fetches. If any cell fails, the bad cells are painted red with a comment and the workbook is
''' shown instead of importing. When every sheet passes, execImport replaces each shape's stored
''' rows inside one transaction. ConfigItemData is the state all steps share, and validation renames
''' its DictionaryGroupId rows before the save reads them.
''' </summary>
Public Class frmDictionaryImport
    ''' <summary>
    ''' Rows of the DicConfigItem sheet, with columns named by the prefix C. The code reads C0 as
    ''' the row key, C1 as shape id, C2 as sheet name, C3 as the column on the shape sheet, C5 as
    ''' item type, C6 as custom data name, and C7 as the checked-list value or decision-tree
    ''' question number. It is replaced each time the workbook is read.
    ''' </summary>
    Property ConfigItemData As DataTable
    ''' <summary>
    ''' Cache from config row key (C0) to the item definition row. Entries are only ever added, so
    ''' they persist when ConfigItemData is read again.
    ''' </summary>
    Private _htItemProperty As New Hashtable

    ''' <summary>
    ''' Returns the item definition for a config row, or Nothing when the config row or its
    ''' definition is missing. Only hits are cached, so a missing definition is queried again on
    ''' every call.
    ''' </summary>
    Private ReadOnly Property ItemProperty(p_intRowID As Integer) As DataRow
        Get
            Dim row As DataRow = Nothing

            If Not _htItemProperty.ContainsKey(p_intRowID) Then
                Dim shprop As New Hashtable

                Dim dt As DataTable
                Dim rows As DataRow() = ConfigItemData.Select("C0=" + p_intRowID.ToString)
                If rows.Length > 0 Then
                    shprop("ShapeId") = rows(0)("C1").ToString
                    shprop("CustomDataName") = rows(0)("C6").ToString
                    ' The definition is looked up by the config row's shape id and custom data
                    ' name; only the first matching config row and the first definition row are
                    ' used.
                    dt = CType(clsSQLExec.Query.getItemByCustomDataName(shprop), DataTable)
                    If dt.Rows.Count > 0 Then
                        row = dt.Rows(0)
                        _htItemProperty(p_intRowID) = dt.Rows(0)
                    End If
                End If
            Else
                row = TryCast(_htItemProperty(p_intRowID), DataRow)
            End If

            Return row
        End Get
    End Property


    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub frmDictionaryImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        gLogger.WriteInfo4StartMethod()
        init()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' The form stays disabled while the dialog is open. The path goes into the text box only when
    ''' checkAndReadImportFile accepts the workbook, so a rejected file leaves the earlier path and
    ''' shape list as they were.
    ''' </summary>
    Private Sub cmdSelectImportDicFile_Click(sender As Object, e As EventArgs) Handles cmdSelectImportDicFile.Click
        gLogger.WriteInfo4StartMethod()
        Dim objdlg As New OpenFileDialog
        Try
            Me.Enabled = False

            objdlg.Filter = CStr(Localize("FileFilterExcel"))
            objdlg.CheckFileExists = True
            objdlg.CheckPathExists = True

            If objdlg.ShowDialog() = DialogResult.OK AndAlso checkAndReadImportFile(objdlg.FileName) Then
                txtImportDicFile.Text = objdlg.FileName
            End If
        Finally
            ' This runs in Finally, so the form is re-enabled even when reading the workbook
            ' throws.
            Me.Enabled = True
        End Try
        gLogger.WriteInfo4StartMethod()
    End Sub

    ''' <summary>
    ''' Input checks and the user's confirmation must both pass. importFile then reads the workbook
    ''' again from the path in the text box rather than reusing the earlier read.
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()
        If checkInput() AndAlso clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, "辞書データファイルの取込を行います。", True) Then
            importFile(txtImportDicFile.Text)
            gLogger.WriteInfo4StartMethod()
        End If
    End Sub

    ''' <summary>
    ''' Only logs entry and exit.
    ''' </summary>
    Private Sub init()
        gLogger.WriteInfo4StartMethod()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Checks that the file exists, is not in use and has a DicConfigItem sheet, then loads that
    ''' sheet into ConfigItemData and fills the shape list. On any failed check it shows a warning
    ''' and returns False. Exceptions from the workbook calls are not caught here and reach the
    ''' caller.
    ''' </summary>
    Private Function checkAndReadImportFile(p_strExcelFile As String) As Boolean
        gLogger.WriteInfo4StartMethod()
        Dim blRet As Boolean
        Dim clsbook As New clsExcelBook
        Try
            If Not clsCommon.FileControl.isFileExists(p_strExcelFile) Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定されたファイルは存在しません。", Nothing)
                Return False
            End If

            If clsCommon.FileControl.isFileUsing(p_strExcelFile) Then
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "ファイルが開かれています。ファイルを閉じてから再度実行してください。", Nothing)
                Return False
            End If

            If clsbook.Open(p_strExcelFile, False, False, False) Then
                If Not clsbook.ExistSheet("DicConfigItem") Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "取込処理に必要なシートが存在しません。", Nothing)
                    Return False
                End If
            Else
                ' Open has already said why Excel could not start.
                Return False
            End If
            ' Rows from DATA_START_ROWNO to the last used row, and columns 1 to DATA_LAST_COLNO,
            ' become DataTable columns named with the prefix C.
            Dim MaxRow As Integer = clsbook.GetLastCellRow("DicConfigItem")
            ConfigItemData = clsbook.GetRangeDataTable("DicConfigItem", _
                                                       clsDictionaryExcelFile.ConfigItem.DATA_START_ROWNO, _
                                                       1, _
                                                       MaxRow, _
                                                       clsDictionaryExcelFile.ConfigItem.DATA_LAST_COLNO, _
                                                       False, "C")
            setSelectImportShapeList(ConfigItemData, clsbook)
            blRet = True
        Finally
            ' Early Returns inside Try still pass through here, so the workbook is closed on every
            ' path.
            If clsbook IsNot Nothing Then
                clsbook.Close(True)
            End If
        End Try
        Return blRet
    End Function

    ''' <summary>
    ''' Builds the checked list of shapes from distinct shape id and sheet name pairs. A shape whose
    ''' sheet is absent from the workbook is dropped, so it can never be selected.
    ''' </summary>
    Private Sub setSelectImportShapeList(p_dtConfigItem As DataTable, p_clsExcelBook As clsExcelBook)
        gLogger.WriteInfo4StartMethod()

        ' ToTable with True keeps one row per distinct (C1, C2) pair, so a shape id listed under
        ' two sheet names yields two list entries.
        Dim dtShapeDefine As DataTable = p_dtConfigItem.DefaultView.ToTable(True, New String() {"C1", "C2"})
        '存在しないシートを除く
        For i As Integer = dtShapeDefine.Rows.Count - 1 To 0 Step -1
            ' Walking from the end keeps indexes valid after RemoveAt: removing row 2 of rows 0 to
            ' 3 leaves rows 0 and 1, still to be visited, at their old positions.
            If Not p_clsExcelBook.ExistSheet(dtShapeDefine(i)("C2").ToString) Then
                dtShapeDefine.Rows.RemoveAt(i)
            End If
        Next

        With ClstSelectImportShape
            .DataSource = dtShapeDefine
            .DisplayMember = "C2"
            .ValueMember = "C1"
            ' Every listed shape starts checked.
            .checkAll(True)
        End With
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Each check shows its own warning and stops at the first failure. The order is: required
    ''' text, file name characters, existence, not in use, and at least one shape checked.
    ''' </summary>
    Private Function checkInput() As Boolean
        gLogger.WriteInfo4StartMethod()
        Dim blRet As Boolean = True
        Dim wrkStr As String

        wrkStr = txtImportDicFile.Text.Trim
        If Not clsFormControlAdmin.EditItem.checkNecessary(wrkStr, lblImportDicFile.Text) Then
            Return False
        End If

        ' Only the name, without folder and extension, is tested for invalid characters.
        If clsCommon.IsFileNameCheck(IO.Path.GetFileNameWithoutExtension(wrkStr)) = False Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "ファイル名が不正です。", Nothing)
            Return False
        End If

        If Not clsCommon.FileControl.isFileExists(wrkStr) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "指定されたファイルは存在しません。", Nothing)
            Return False
        End If

        If clsCommon.FileControl.isFileUsing(wrkStr) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "ファイルが開かれています。ファイルを閉じてから再度実行してください。", Nothing)
            Return False
        End If

        If Not clsFormControlAdmin.EditItem.checkAllNotChecked(ClstSelectImportShape, lblSelectImportShape.Text) Then
            Return False
        End If

        gLogger.WriteInfo4EndMethod()
        Return blRet
    End Function

    ''' <summary>
    ''' Reads the configuration again, then for each checked shape loads its sheet, validates it and
    ''' keeps it under its shape id. The import runs only when every sheet passes. Validation goes
    ''' on after a failed sheet, so all errors are marked in one pass.
    ''' </summary>
    Private Sub importFile(p_strImportFileName As String)
        gLogger.WriteInfo4StartMethod()
        Dim blRetSuccess As Boolean = True

        Dim objExcelBook As New clsExcelBook
        Dim dt As DataTable
        Dim strError() As String = {}
        Dim strShapeId As String
        Dim strDispName As String
        Dim MaxRow As Integer
        Dim rows As DataRow()
        Dim htExcelData As New Hashtable
        Try
            objExcelBook.Open(p_strImportFileName, False, False, True)
            MaxRow = objExcelBook.GetLastCellRow("DicConfigItem")
            ConfigItemData = objExcelBook.GetRangeDataTable("DicConfigItem", _
                                                   clsDictionaryExcelFile.ConfigItem.DATA_START_ROWNO, _
                                                   1, _
                                                   MaxRow, _
                                                   clsDictionaryExcelFile.ConfigItem.DATA_LAST_COLNO, _
                                                   False, "C")

            With ClstSelectImportShape
                For i As Integer = 0 To .Items.Count - 1
                    If Not .GetItemChecked(i) Then
                        Continue For
                    End If
                    ' Items are the DataRowViews bound in setSelectImportShapeList, so ValueMember
                    ' gives the shape id C1 and DisplayMember gives the sheet name C2.
                    strShapeId = TryCast(.Items(i), DataRowView)(.ValueMember).ToString
                    strDispName = TryCast(.Items(i), DataRowView)(.DisplayMember).ToString
                    ' A checked shape with no config rows in the freshly read sheet is skipped.
                    rows = ConfigItemData.Select("C1='" + strShapeId + "'")
                    If rows.Length <= 0 Then
                        Continue For
                    End If
                    MaxRow = objExcelBook.GetLastCellRow(strDispName)
                    ' The shape sheet is read from Template.DATA_START_ROWNO with as many columns
                    ' as the shape has config rows.
                    dt = objExcelBook.GetRangeDataTable(strDispName, _
                                               clsDictionaryExcelFile.Template.DATA_START_ROWNO, _
                                               1, _
                                               MaxRow, _
                                               rows.Length, False, "C")
                    If checkInputDictionaryData(dt, rows, objExcelBook, strDispName) Then
                        ' Hashtable.Add throws if two checked entries share a shape id; the Catch
                        ' below then reports it.
                        htExcelData.Add(strShapeId, dt)
                    Else
                        blRetSuccess = False
                    End If

                Next
            End With

            If blRetSuccess Then
                execImport(htExcelData)
            Else
                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "取込ファイルの入力データにエラーが存在します。" + vbCrLf + _
                                                "次に表示されるファイルの入力エラー情報を参考に取込ファイルを修正してください。", Nothing)

                ' Making Excel visible lets the user see the red cells and comments written during
                ' validation.
                objExcelBook.showApplication(True)
            End If
        Catch ex As Exception
            ' Exceptions that execImport rethrows after its rollback also land here.
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "下記の理由によりExcelを起動できませんでした。" & ex.Message, Nothing)
            Exit Sub
        Finally
            ' Exit Sub in the Catch still reaches this Close. The success path closes with True,
            ' and the failed-validation path closes with False.
            objExcelBook.Close(blRetSuccess)
        End Try


        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Replaces the stored dictionary data of each validated shape inside one transaction. All rows
    ''' of the shape are deleted first, then one record is inserted per sheet row and custom data
    ''' name. Any failure rolls back every shape and rethrows.
    ''' </summary>
    Private Sub execImport(p_htDictionaryData As Hashtable)
        gLogger.WriteInfo4StartMethod()
        Dim htSaveDictionary As New Hashtable
        Dim drDictionary As DataRow
        Dim drDictionaryItems As DataRow()
        Try
            gLogger.WriteInfo4StartMethod()
            gDa.BeginTransaction()

            For Each ShapeId As String In p_htDictionaryData.Keys
                Dim dt As DataTable = TryCast(p_htDictionaryData(ShapeId), DataTable)
                ' These are the same row objects validation ran over, including the
                ' DictionaryGroupId rows it renamed to bp_DictionaryGroupID.
                drDictionaryItems = ConfigItemData.Select("C1='" + ShapeId + "'")

                htSaveDictionary("ShapeId") = ShapeId
                ' htSaveDictionary is reused for every call, so ShapeId stays set for the inserts
                ' that follow.
                clsSQLExec.Delete.deleteDictionaryData(htSaveDictionary)

                For i As Integer = 0 To dt.Rows.Count - 1
                    drDictionary = dt.Rows(i)
                    Dim htDictionaryRecord As New Hashtable
                    htDictionaryRecord = getDictionaryRecordMap(drDictionary, drDictionaryItems)
                    For Each strCustomDataName As String In htDictionaryRecord.Keys
                        ' DictionaryId is the zero-based position of the row in the sheet data.
                        ' The third data row is stored with id 2, and all its custom data names
                        ' share that id.
                        htSaveDictionary("DictionaryId") = i
                        htSaveDictionary("CustomDataName") = strCustomDataName
                        htSaveDictionary("Value") = htDictionaryRecord(strCustomDataName).ToString
                        clsSQLExec.Insert.insertDictionaryData(htSaveDictionary)
                    Next

                Next
            Next

            gDa.Commit(False)

            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, "辞書データファイルの取込が終了しました。", Nothing)
        Catch ex As Exception
            gDa.Rollback()
            Throw
        Finally
            gLogger.WriteInfo4EndMethod()
        End Try


        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Turns one sheet row into a map from custom data name to stored value. Several config rows
    ''' may share one custom data name: plain items are joined with MultiDataDelimiter, while a
    ''' decision tree collapses into a single answer chain.
    ''' </summary>
    Private Function getDictionaryRecordMap(p_drDictionary As DataRow, p_drShapeConfigItems As DataRow()) As Hashtable
        gLogger.WriteInfo4StartMethod()
        Dim htRet As New Hashtable
        Dim intConfigRowID As Integer
        Dim strColName As String
        Dim strCustomDataName As String
        Dim strValue As String
        For Each drConfigItem As DataRow In p_drShapeConfigItems
            ' C3 gives this item's column in the sheet data.
            intConfigRowID = CType(drConfigItem("C3"), Integer)
            strColName = "C" + intConfigRowID.ToString()
            strCustomDataName = drConfigItem("C6").ToString
            strValue = cnvSheetValue2DBValue(p_drDictionary(strColName).ToString, drConfigItem)
            If clsTableItem.isDecisionTree(drConfigItem("C5").ToString) Then
                ' Only the config row for question 1 writes the tree value, so the tree is stored
                ' once however many question columns it has. The build result is not tested here,
                ' because execImport runs only after every cell has passed validation.
                If drConfigItem("C7") = 1 Then
                    '意思決定木の場合、最終回答番号を回答値に設定
                    Dim strErrorMsg As String = ""
                    Dim strAnswerValue As String = ""
                    Dim blIsAnswered As Boolean
                    buildDecTreeAnswerValue(p_drDictionary, p_drShapeConfigItems, drConfigItem, CStr(drConfigItem("C6")), strValue, strErrorMsg, strAnswerValue, blIsAnswered)

                    If blIsAnswered Then
                        ' Trailing unanswered steps are stripped, so chain 1-1-2- is stored as
                        ' 1-1-2. A tree with no answer at all stores an empty string.
                        htRet(strCustomDataName) = createDecTreeLastAnswerValue(strAnswerValue)
                    Else
                        htRet(strCustomDataName) = ""
                    End If
                End If
            Else
                ' Empty values never add a delimiter, and an empty earlier value is replaced by
                ' the next one. For values A, empty and B under one name, the map holds A, then A,
                ' then A plus the delimiter plus B.
                If htRet.ContainsKey(strCustomDataName) Then
                    If String.IsNullOrEmpty(CStr(htRet(strCustomDataName))) Then
                        htRet(strCustomDataName) = strValue
                    Else
                        htRet(strCustomDataName) = htRet(strCustomDataName) & IIf(String.IsNullOrEmpty(strValue), "", gSe("MultiDataDelimiter").ToString & strValue)
                    End If

                Else
                    htRet(strCustomDataName) = strValue
                End If
            End If

        Next

        Return htRet
    End Function

    ''' <summary>
    ''' Converts a cell's text to its stored form. Line feeds become CR LF. For list input types, a
    ''' checked mark becomes the list value in C7 and anything else becomes empty. The check-mark
    ''' test runs on the untrimmed text.
    ''' </summary>
    Private Function cnvSheetValue2DBValue(p_strOrgValue As String, p_drConfigItem As DataRow) As String
        gLogger.WriteInfo4StartMethod()
        Dim strRet As String = p_strOrgValue.Replace(vbLf, vbCrLf)

        If clsTableItem.isListDataInputType(p_drConfigItem("C5").ToString, True) Then
            If CBool(clsDictionaryExcelFile.Template.isCheckON(p_strOrgValue)) Then
                strRet = p_drConfigItem("C7").ToString
            Else
                strRet = ""
            End If
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Validates every row of one shape sheet and returns False if any cell failed. Each failing
    ''' cell is marked red, with the error text as a cell comment. Besides per-item checks, it
    ''' rejects a blank dictionary number and any group ID and number pair that occurs on more than
    ''' one row.
    ''' </summary>
    Private Function checkInputDictionaryData(p_dtShapeSheetData As DataTable, p_drShapeConfigItems As DataRow(), p_clsExcelBook As clsExcelBook, p_strSheetName As String) As Boolean
        gLogger.WriteInfo4StartMethod()
        Dim drItem As DataRow
        Dim strColName As String
        ' rowExcel follows the DataTable rows one to one from the sheet's first data row and gives
        ' the sheet row for error marks.
        Dim rowExcel As Integer = clsDictionaryExcelFile.Template.DATA_START_ROWNO
        Dim strErrorMsg As String = ""
        Dim strValue As String
        Dim intCustomRow As Integer
        ' Holds group and number pairs already found duplicated. It lives across rows, so every
        ' row with such a pair gets the error.
        Dim MultiCustomDataList As New Hashtable
        Dim strDictionaryNumber As String
        Dim strDictionaryGroupId As String
        Dim strDictionaryNumberRecordName As String
        Dim strDictionaryGroupIdRecordName As String
        Dim intNumberRecord As Integer
        Dim intGroupIDRecord As Integer

        Dim blIsAllPass As Boolean = True
        For Each drExcel As DataRow In p_dtShapeSheetData.Rows
            Dim htDictionaryNumberInfo As New Hashtable
            For Each drConfigItem As DataRow In p_drShapeConfigItems
                ' This changes the shared ConfigItemData row itself: it renames DictionaryGroupId
                ' to bp_DictionaryGroupID and points the row at column 1. The later save therefore
                ' reads the group ID from column 1 under the new name.
                If drConfigItem("C6") = "DictionaryGroupId" Then
                    drConfigItem("C6") = "bp_DictionaryGroupID"
                    drConfigItem("C3") = 1
                End If
                intCustomRow = CType(drConfigItem("C3"), Integer)

                strColName = "C" + intCustomRow.ToString
                ' Without an item definition, the cell is neither checked nor marked, since the
                ' error message stays empty.
                drItem = ItemProperty(CType(drConfigItem("C0"), Integer))
                strErrorMsg = ""
                strValue = drExcel(strColName).ToString
                If drItem IsNot Nothing Then
                    If drConfigItem("C6") = "bp_DictionaryNumber" Then
                        strDictionaryNumber = strValue
                        strDictionaryNumberRecordName = drItem("DispName").ToString
                        intNumberRecord = intCustomRow
                        ' Keyed by column. Both the number item and the group ID item need
                        ' definitions for the pair check below to run.
                        htDictionaryNumberInfo.Add(intCustomRow.ToString, drConfigItem)

                    ElseIf drConfigItem("C6") = "bp_DictionaryGroupID" Then
                        strDictionaryGroupId = strValue
                        strDictionaryGroupIdRecordName = drItem("DispName").ToString
                        intGroupIDRecord = intCustomRow
                        htDictionaryNumberInfo.Add(intCustomRow.ToString, drConfigItem)
                    End If
                    If Not checkInputDictionaryDataByItemProperty(drExcel, p_drShapeConfigItems, drConfigItem, drItem, strValue, strErrorMsg) Then
                        blIsAllPass = False
                    End If
                End If

                If strErrorMsg <> "" Then
                    ' intCustomRow doubles as the sheet column number for the mark.
                    p_clsExcelBook.SetCellInteriorColor(p_strSheetName, rowExcel, intCustomRow, Color.Red)
                    p_clsExcelBook.setComment(p_strSheetName, rowExcel, intCustomRow, strErrorMsg, False)
                End If


            Next

            '辞書グループID-辞書番号の組み合わせチェック
            If htDictionaryNumberInfo.Count = 2 Then

                ' Each of the two cells is examined on its own. A blank number marks the number
                ' cell, while a duplicate pair marks both cells.
                For Each strKey As String In htDictionaryNumberInfo.Keys
                    Dim drConfig As DataRow = CType(htDictionaryNumberInfo(strKey), DataRow)
                    strErrorMsg = ""
                    intCustomRow = CType(drConfig("C3"), Integer)

                    If drConfig("C6") = "bp_DictionaryNumber" AndAlso _
                        strDictionaryNumber.Trim = "" Then

                        strErrorMsg = strDictionaryNumberRecordName + "が未入力です"
                        blIsAllPass = False
                    Else

                        strValue = strDictionaryGroupId + "," + strDictionaryNumber
                        If Not MultiCustomDataList.ContainsKey(strValue) Then
                            Dim intCount As Integer

                            '同じ辞書グループID-辞書番号の組み合わせのExcel行数を数え、２つ以上ある場合重複エラーと判定しMultiCustomDataListに格納
                            If strDictionaryGroupId = "" Then

                                ' An empty group ID is matched with IS NULL, so only rows whose
                                ' group cell was read as DBNull count. Single quotes are doubled
                                ' to keep the filter literal valid.
                                intCount = p_dtShapeSheetData.Select("C" & intNumberRecord & " = '" & strDictionaryNumber.Replace("'", "''") & "'" & _
                                                                     " AND C" & intGroupIDRecord & " IS NULL").Count
                            Else

                                intCount = p_dtShapeSheetData.Select("C" & intNumberRecord & " = '" & strDictionaryNumber.Replace("'", "''") & "'" & _
                                                         " AND C" & intGroupIDRecord & " = '" & strDictionaryGroupId.Replace("'", "''") & "'").Count
                            End If

                            ' For example, rows 2 and 5 both holding group G1 and number 5 give a
                            ' count of 2. The pair G1,5 is then recorded, and both rows are
                            ' marked.
                            If intCount > 1 Then
                                MultiCustomDataList.Add(strValue, strValue)
                            End If
                        End If
                        If MultiCustomDataList.ContainsKey(strValue) Then
                            ' Occurrences of the localized texts for group ID and number in the
                            ' template are replaced with the items' own display names.
                            strErrorMsg = Replace( _
                                Replace("同一の%DictionaryGroupID%と%DictionaryNumber%の組み合わせは登録できません" _
                                , CStr(Localize("DictionaryGroupIDText")), strDictionaryGroupIdRecordName) _
                                 , CStr(Localize("DictionaryNumberText")), strDictionaryNumberRecordName)

                            blIsAllPass = False
                        End If

                    End If

                    If strErrorMsg <> "" Then
                        p_clsExcelBook.SetCellInteriorColor(p_strSheetName, rowExcel, intCustomRow, Color.Red)
                        p_clsExcelBook.setComment(p_strSheetName, rowExcel, intCustomRow, strErrorMsg, False)
                    End If

                Next

            End If

            rowExcel += 1
        Next

        Return blIsAllPass
    End Function


    ''' <summary>
    ''' Checks one cell against its item definition and appends every failure to r_strErrorMsg. The
    ''' item Type picks one of three rule sets: checked-list items, decision-tree questions, or free
    ''' text with length and input-condition rules.
    ''' </summary>
    Private Function checkInputDictionaryDataByItemProperty(p_drDictionary As DataRow, _
                                                            p_drShapeConfigItems As DataRow(),
                                                            p_drConfigItem As DataRow, _
                                                            p_drItem As DataRow, _
                                                            p_strValue As String, _
                                                            ByRef r_strErrorMsg As String) As Boolean
        gLogger.WriteInfo4StartMethod()
        Dim blRet As Boolean = True
        Dim strTrimValue As String = p_strValue.Trim()
        If clsTableItem.isListDataInputType(p_drItem("Type").ToString, True) Then
            ' A checked cell stands for the list value in C7, which must be one of the item's list
            ' values.
            If CBool(clsDictionaryExcelFile.Template.isCheckON(strTrimValue)) Then

                Dim strValue As String = CType(IIf(CBool(clsDictionaryExcelFile.Template.isCheckON(strTrimValue)), p_drConfigItem("C7").ToString, ""), String)

                Dim blIsExist As Boolean = False
                For Each drList As DataRow In clsSQLExec.Query.getItemListData(p_drItem("ShapeId").ToString, _
                                          p_drItem("Id").ToString, False).Rows
                    If drList("Value").ToString.Equals(strValue) Then
                        blIsExist = True
                        Exit For
                    End If
                Next
                If Not blIsExist Then
                    addErrorMsg(r_strErrorMsg, "リストに存在しないデータです。")
                    blRet = False
                End If

                ' For a single-select list, any other column with the same custom data name that
                ' is also checked fails this cell. Each such column is validated in turn, so each
                ' gets the error.
                If clsTableItem.isSingleSelectListInputType(p_drItem("Type").ToString()) Then

                    '選択肢タイプ
                    Dim intCustomRowId As Integer
                    Dim strColName As String
                    For Each drConfigItem As DataRow In p_drShapeConfigItems
                        intCustomRowId = CType(drConfigItem("C3"), Integer)
                        strColName = "C" + intCustomRowId.ToString

                        If CBool(drConfigItem("C6").ToString = p_drItem("CustomDataName").ToString AndAlso _
                                        drConfigItem("C3") <> p_drConfigItem("C3") AndAlso _
                                        CBool(clsDictionaryExcelFile.Template.isCheckON(p_strValue)) AndAlso _
                                        CBool(clsDictionaryExcelFile.Template.isCheckON(p_drDictionary(strColName).ToString()))) Then
                            addErrorMsg(r_strErrorMsg, "単一選択の項目です。")
                            blRet = False
                            Exit For
                        End If
                    Next
                End If
            ElseIf Not String.IsNullOrEmpty(strTrimValue) Then
                ' An unchecked mark passes only when the cell is blank.
                addErrorMsg(r_strErrorMsg, "不正な文字が入力されています。(" & Localize("PluralSelectValue") & "を入力してください。)")
                blRet = False
            End If
        ElseIf clsTableItem.isDecisionTree(p_drItem("Type").ToString()) Then

            ' The chain is built only up to this question's number (C7). Later questions are
            ' judged separately through isDecTreeTooManyAnswers.
            Dim intBuildAnswerNo As Integer = CType(p_drConfigItem("C7"), Integer)
            Dim strAnswerValue As String = ""
            Dim blIsAnswered As Boolean
            ' A failed build has already written its error message.
            If buildDecTreeAnswerValue(p_drDictionary, p_drShapeConfigItems, p_drConfigItem, p_drItem("CustomDataName").ToString, strTrimValue, r_strErrorMsg, strAnswerValue, blIsAnswered, intBuildAnswerNo) Then
                ' A tree with no answer in any of its columns passes without order checks.
                If blIsAnswered Then
                    Dim htQuestionOrder As New Hashtable
                    htQuestionOrder("ShapeId") = p_drItem("ShapeId").ToString
                    htQuestionOrder("ItemID") = p_drItem("Id").ToString
                    Dim dtQuestionOrder As DataTable = clsSQLExec.Query.getQuestionOrder(htQuestionOrder)
                    Dim strOrderID As String = ""
                    ' The chain without its last step: 1-1-2- gives 1-1-2.
                    strOrderID = createDecTreeFindQuestionOrderID(strAnswerValue)
                    ' Once the path has reached its end, answers placed after an unanswered step
                    ' are rejected. For example, the chain 1-1-2- for question 3 with a value in
                    ' question 4 differs from its trimmed form, so the cell fails.
                    If isDecTreeAnswered(strAnswerValue, dtQuestionOrder) Then
                        If isDecTreeTooManyAnswers(CInt(p_drConfigItem("C7") + 1), p_drDictionary, p_drShapeConfigItems, p_drItem("CustomDataName").ToString) AndAlso _
                            strAnswerValue <> createDecTreeLastAnswerValue(strAnswerValue) Then
                            addErrorMsg(r_strErrorMsg, CStr(Localize("DecisionTreeImportInvalidOrderErrorMsg")))
                            blRet = False
                        End If
                    ElseIf dtQuestionOrder.Select("QuestionOrderID = '" + strOrderID + "'").Count = 0 Then
                        ' Reached when the path is not complete. The chain minus its last step
                        ' must be a question order ID, and a blank step on a path that is still
                        ' open also fails.
                        addErrorMsg(r_strErrorMsg, CStr(Localize("DecisionTreeImportInvalidOrderErrorMsg")))
                        blRet = False
                    ElseIf Strings.Right(strAnswerValue, 1) = "-" Then
                        addErrorMsg(r_strErrorMsg, CStr(Localize("DecisionTreeImportInvalidOrderErrorMsg")))
                        blRet = False
                    End If
                End If
            Else
                blRet = False
            End If


        Else
            Dim blIsProper As Boolean = True

            Dim strInputCondition As String = p_drItem("InputCondition").ToString
            Dim strLength As String = p_drItem("Length").ToString

            ' CInt throws if the stored length is not numeric. A length that is empty or 0 turns
            ' the check off.
            If Not String.IsNullOrEmpty(strLength) AndAlso CInt(strLength) > 0 AndAlso _
                strTrimValue.Length > CInt(strLength) Then
                '桁数チェック

                addErrorMsg(r_strErrorMsg, p_drItem("DispName").ToString + "の桁数が不正です")

                blRet = False
            End If

            If Not String.IsNullOrEmpty(strInputCondition) AndAlso Not String.IsNullOrEmpty(strTrimValue) Then
                ' Conditions are codes separated by spaces, and unknown codes are ignored. Each
                ' recognised code overwrites blIsProper, so the last recognised code decides the
                ' result.
                Dim arrInputCondition() As String = Split(strInputCondition, " ")

                For Each strCondition As String In arrInputCondition
                    If strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_AlphaNumericCode) Then
                        '半角英数チェック
                        blIsProper = clsCommon.checkAlphaNumeric(strTrimValue)
                    ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_AlphaNumericMarkCode) Then
                        '半角英数記号チェック
                        blIsProper = clsCommon.checkAlphaNumericMark(strTrimValue)
                    ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_DecimalCode) Then
                        '小数許可チェック
                        blIsProper = clsCommon.checkDecimal(strTrimValue)
                    ElseIf strCondition = CStr(clsConst.ConstItemComboList.ConSt_ItemCombo_IntegerCode) Then
                        blIsProper = clsCommon.checkNumeric(strTrimValue)
                    End If
                Next
                If Not blIsProper Then

                    addErrorMsg(r_strErrorMsg, "入力条件(数字、半角文字など)に合致していません")

                    blRet = False
                End If
            End If
        End If

        Return blRet
    End Function

    ''' <summary>
    ''' Separates messages with CR LF and puts none before the first: adding A and then B to an
    ''' empty string gives A, CR LF, B.
    ''' </summary>
    Private Sub addErrorMsg(ByRef r_strErrorMsg As String, p_strAdd As String)
        r_strErrorMsg = IIf(r_strErrorMsg = "", r_strErrorMsg, r_strErrorMsg + vbCrLf) & p_strAdd
    End Sub

    ''' <summary>
    ''' Collects the yes/no answers of every question column that shares the custom data name, keyed
    ''' by question number (C7). It then builds the chain 1-a1-a2-... in question order, where each
    ''' step is 1 for yes, 2 for no and empty when blank. Returns False on a cell that is none of
    ''' these. Only this item's own bad cell adds a message; a sibling's bad cell is left to that
    ''' sibling's own validation.
    ''' </summary>
    Private Function buildDecTreeAnswerValue(p_drDictionary As DataRow, _
                                               p_drShapeConfigItems As DataRow(),
                                               p_drConfigItem As DataRow, _
                                               p_strCustomDataName As String, _
                                               p_strValue As String, _
                                               ByRef r_strErrorMsg As String, _
                                               ByRef r_strAnswerValue As String, _
                                               ByRef r_blIsAnswered As Boolean, _
                                               Optional p_intBuildAnswerNo As Integer = -1) As Boolean

        Dim strYes As String = ""
        Dim strNo As String = ""
        ' Dictionary.Add throws if two columns of the tree share a question number.
        Dim dicAnswers As New Dictionary(Of Integer, String)

        clsDictionaryExcelFile.Template.getDecTreeDispYesNo(strYes, strNo)

        If Not addDecTreeAnswerDictionary(CInt(p_drConfigItem("C7")), p_strValue, strYes, strNo, _
                                           dicAnswers) Then
            addErrorMsg(r_strErrorMsg, String.Format(Localize("DecisionTreeImportInvalidAnswerErrorMsg"), strYes, strNo))
            Return False
        End If

        Dim intCustomRowId As Integer
        Dim strColName As String
        For Each drConfigItem As DataRow In p_drShapeConfigItems
            intCustomRowId = CType(drConfigItem("C3"), Integer)
            strColName = "C" + intCustomRowId.ToString


            ' The column being validated was already added above, so comparing C3 skips it here.
            If drConfigItem("C6").ToString = p_strCustomDataName AndAlso _
                                        drConfigItem("C3") <> p_drConfigItem("C3") Then

                If Not addDecTreeAnswerDictionary(CInt(drConfigItem("C7")), p_drDictionary(strColName).ToString, _
                                             strYes, strNo, dicAnswers) Then
                    Return False
                End If
            End If

        Next

        Dim blIsLimitReached As Boolean = False
        Dim arrQsNo As Integer() = dicAnswers.Keys.ToArray()
        Array.Sort(arrQsNo)

        ' r_blIsAnswered becomes True on any non-empty answer, including answers after
        ' p_intBuildAnswerNo.
        r_strAnswerValue = ""
        r_blIsAnswered = False
        For Each intQsNo As Integer In arrQsNo
            Dim strAnswer As String = dicAnswers(intQsNo)
            If strAnswer <> "" Then
                r_blIsAnswered = True
            End If
            ' Question 1 restarts the chain at 1; without a question 1, the chain begins with a
            ' dash.
            If intQsNo = 1 Then
                r_strAnswerValue = "1"
            End If

            If Not blIsLimitReached Then
                r_strAnswerValue = r_strAnswerValue + "-" + strAnswer
            End If

            ' Steps after p_intBuildAnswerNo are left off, and the default of -1 builds through
            ' every question. For example, yes, no and blank for questions 1 to 3 with limit 2
            ' give 1-1-2.
            If intQsNo = p_intBuildAnswerNo Then
                blIsLimitReached = True
            End If
        Next


        Return True
    End Function

    ''' <summary>
    ''' Maps the displayed yes and no texts to 1 and 2, and a blank cell to empty. Any other text
    ''' returns False, including yes or no with surrounding spaces when the caller has not trimmed
    ''' the cell.
    ''' </summary>
    Private Function addDecTreeAnswerDictionary(p_intAnswerNo As Integer, p_strAnswer As String, p_strYes As String, p_strNo As String, p_dicAnswers As Dictionary(Of Integer, String)) As Boolean

        Select Case p_strAnswer
            Case p_strYes
                p_dicAnswers.Add(p_intAnswerNo, "1")
            Case p_strNo
                p_dicAnswers.Add(p_intAnswerNo, "2")
            Case ""
                p_dicAnswers.Add(p_intAnswerNo, "")
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Decides whether the trimmed chain has reached the end of the tree: its parent step must be a
    ''' question order ID, while the chain itself must not be one. With IDs 1 and 1-1, chain 1-1-2
    ''' is complete, but 1-1 is not, since question 1-1 still awaits an answer. A chain with no
    ''' answers (1) is never complete.
    ''' </summary>
    Private Function isDecTreeAnswered(p_strAnswerValue As String, p_dtQuestionOrder As DataTable) As Boolean
        Dim strLastAnswerValue As String = createDecTreeLastAnswerValue(p_strAnswerValue)

        If strLastAnswerValue = "1" Then
            Return False
        End If

        Dim strOrderID As String = createDecTreeFindQuestionOrderID(strLastAnswerValue)


        If p_dtQuestionOrder.Select("QuestionOrderID = '" + strOrderID + "'").Count = 0 Then
            Return False
        End If

        If p_dtQuestionOrder.Select("QuestionOrderID = '" + strLastAnswerValue + "'").Count = 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' True when any question of this tree numbered p_intCheckStartAnswerNo or higher has a
    ''' non-empty cell.
    ''' </summary>
    Private Function isDecTreeTooManyAnswers(p_intCheckStartAnswerNo As Integer, p_drDictionary As DataRow, p_drShapeConfigItems As DataRow(), p_strCustomDataName As String) As Boolean
        Dim intCustomRowId As Integer
        Dim strColName As String

        For Each drConfigItem As DataRow In p_drShapeConfigItems
            intCustomRowId = CType(drConfigItem("C3"), Integer)
            strColName = "C" + intCustomRowId.ToString

            If drConfigItem("C6").ToString = p_strCustomDataName AndAlso _
                     drConfigItem("C7") >= p_intCheckStartAnswerNo AndAlso _
                     p_drDictionary(strColName).ToString <> "" Then
                Return True
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Strips trailing dashes: 1-2-- gives 1-2, and a string of only dashes gives an empty string.
    ''' </summary>
    Private Function createDecTreeLastAnswerValue(p_strAnswerValue As String) As String

        Dim intIndex As Integer = p_strAnswerValue.Length - 1

        While intIndex >= 0
            If p_strAnswerValue(intIndex) <> "-" Then
                Exit While
            End If
            intIndex -= 1
        End While

        Return Strings.Left(p_strAnswerValue, intIndex + 1)
    End Function

    ''' <summary>
    ''' Cuts at the last dash, so 1-1-2 gives 1-1. The argument needs a dash, because Strings.Left
    ''' rejects the negative length that LastIndexOf returns otherwise.
    ''' </summary>
    Private Function createDecTreeFindQuestionOrderID(p_strAnswerValue As String) As String
        Return Strings.Left(p_strAnswerValue, p_strAnswerValue.LastIndexOf("-"))
    End Function

End Class
