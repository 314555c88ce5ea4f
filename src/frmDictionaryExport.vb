''' <summary>
''' Exports dictionary data to an Excel workbook built from a template file. On load, the last
''' output path is restored from the registry and the shape check list is filled with every shape
''' checked. When OK is clicked, the path is corrected, validated and confirmed, and then exportFile
''' writes the config items to the "DicConfigItem" sheet. For each checked shape, exportFile copies
''' the "Template" sheet and fills it with a header row and data rows. Data rows come from
''' getShapeDictionaryData, which calls setDictionaryData, which calls setValue2DictionaryRow to
''' merge the records that share a DictionaryId into one row. The path is written back to the
''' registry after exportFile returns.
''' </summary>
Public Class frmDictionaryExport
    ''' <summary>
    ''' Form Loadイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmDictionaryExport_Load(sender As Object, e As EventArgs) Handles Me.Load
        gLogger.WriteInfo4StartMethod()
        ' init restores the saved path and binds the shape list; the export reads both.
        init()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 参照ボタンをクリックした時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdSelectOutputDicFile_Click(sender As Object, e As EventArgs) Handles cmdSelectOutputDicFile.Click
        gLogger.WriteInfo4StartMethod()

        'ファイル選択の既定値をセット
        clsCommon.FileControl.SetFileDialogDefault(digSavePath, txtOutputDicFile.Text)

        Using digSavePath 'データ出力ファイル選択ダイアログ
            ' [ファイルの種類]に表示する選択肢を指定する
            digSavePath.Filter = CStr(Localize("FileFilterExcelExport"))
            Dim dlgResult As DialogResult = Me.digSavePath.ShowDialog

            ' Both OK and Yes are accepted; any other result leaves the current path as it was.
            If dlgResult = Windows.Forms.DialogResult.OK Or dlgResult = Windows.Forms.DialogResult.Yes Then
                txtOutputDicFile.Text = digSavePath.FileName
            End If
        End Using

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' OKボタンをクリックした時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        gLogger.WriteInfo4StartMethod()
        '入力チェック
        txtOutputDicFile.Text = replaceExtension(txtOutputDicFile.Text.Trim, IO.Path.GetExtension(gSe.DicExcelFileTemplate))

        ' By this point the path is trimmed and its extension forced to the template's, so
        ' validation, the overwrite prompt and the saved name all use the final file name.
        If Not checkInput() Then
            Exit Sub
        End If

        ' The confirmation text depends on whether the target exists; cancelling either prompt
        ' leaves without exporting or recording the path.
        If IO.File.Exists(txtOutputDicFile.Text.Trim) Then
            If Not clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, "同名のファイルを上書きします。", True) Then
                Exit Sub
            End If
        Else
            If Not clsCommon.MsgBoxConfirm(clsCommon.emMode.Normal, "辞書データをファイル出力します。", True) Then
                Exit Sub
            End If
        End If

        'ファイル出力
        exportFile(txtOutputDicFile.Text)

        '選択した出力ファイル名を記録する
        clsRegistry.setValue(Me.Name, txtOutputDicFile.Name, txtOutputDicFile.Text)

        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub init()
        ' The registry lookup is keyed by the form and text box names and defaults to an empty
        ' string, so the first run shows a blank path.
        gLogger.WriteInfo4StartMethod()
        '初期選択値をセットする
        txtOutputDicFile.Text = CStr(clsRegistry.getValue(Me.Name, txtOutputDicFile.Name, "", False))

        '形状名リストをセットする
        setShapeNameList()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 形状名リストをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setShapeNameList()
        gLogger.WriteInfo4StartMethod()
        ' exportFile reads DispName and ShapeId back from each DataRowView item through
        ' DisplayMember and ValueMember. Renaming either column here changes what the export uses
        ' as the sheet name and lookup key.
        With ClstSelectOutputShape
            .DataSource = clsCommon.DataSource.getBindingSource(clsSQLExec.Query.getShapeList4DictionaryData(Nothing))
            .DisplayMember = "DispName"
            .ValueMember = "ShapeId"
            .checkAll(True)
        End With
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkInput() As Boolean
        gLogger.WriteInfo4StartMethod()
        ' The result stays False until every check passes; each failing check exits early, so the
        ' end log is written only on success.
        checkInput = False
        Dim strExportFile = txtOutputDicFile.Text.Trim
        If Not clsFormControlAdmin.EditItem.checkNecessary(strExportFile, lblOutputDicFile.Text) Then
            Exit Function
        End If
        ' Only the file name without its extension is validated; the directory part is not
        ' examined here.
        If clsCommon.IsFileNameCheck(System.IO.Path.GetFileNameWithoutExtension(strExportFile)) = False Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "ファイル名が不正です。", Nothing)
            Exit Function
        End If

        If Not clsFormControlAdmin.EditItem.checkAllNotChecked(ClstSelectOutputShape, lblSelectOutputShape.Text) Then Exit Function
        ' An output file that is already in use is rejected before the template workbook is
        ' opened.
        If clsCommon.FileControl.isFileUsing(strExportFile) Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "ファイルが開かれています。ファイルを閉じてから再度実行してください。", Nothing)
            Exit Function
        End If
        gLogger.WriteInfo4EndMethod()
        checkInput = True
    End Function

    ''' <summary>
    ''' ファイル出力
    ''' </summary>
    ''' <param name="p_strExportFileName"></param>
    ''' <remarks></remarks>
    Private Sub exportFile(ByVal p_strExportFileName As String)
        gLogger.WriteInfo4StartMethod()

        Dim objExcelBook As New clsExcelBook
        Dim aryDataValues() As String = {}
        Dim strShapeName As String
        Dim strShapeId As String
        Dim strShapeTemplateFile As String = gSe.DicExcelFileTemplate
        Dim strDictionaryDataSheetName As String = "Template"

        Dim strPrevSheet As String = ""
        Dim iRow As Integer
        Dim dtConfigItem, dtDictionaryData As DataTable
        Dim strFirstSheet As String = ""
        Try
            objExcelBook.Open(strShapeTemplateFile, False, False, False)
            ' The config table drives the whole export. C1 is matched against the shape id, C4
            ' gives header text, C5 the input type, C6 the custom data name key and C7 an item or
            ' answer number.
            dtConfigItem = clsDictionaryExcelFile.ConfigItem.getConfigItemTable

            'ConfigItemシート－データ出力
            iRow = clsDictionaryExcelFile.ConfigItem.DATA_START_ROWNO
            ' Each config row becomes one sheet row starting at DATA_START_ROWNO, with every
            ' column turned into text, so the cell count equals the column count.
            For Each drItem As DataRow In dtConfigItem.Rows
                aryDataValues = Array.ConvertAll(drItem.ItemArray, Function(obj) obj.ToString())
                objExcelBook.SetRangeArray("DicConfigItem", iRow, 1, aryDataValues.Length, aryDataValues)
                iRow = iRow + 1
            Next

            'チェックのついたShapeに対応するテンプレートシートからデータシートへのコピーを行い、データ出力する
            With ClstSelectOutputShape
                ' Iterates by index because GetItemChecked needs the position; unchecked shapes
                ' produce no sheet.
                For i As Integer = 0 To .Items.Count - 1
                    If .GetItemChecked(i) Then
                        strShapeId = CType(.Items.Item(i), DataRowView).Item(.ValueMember).ToString
                        strShapeName = CType(.Items.Item(i), DataRowView).Item(.DisplayMember).ToString
                        ' The first checked shape is remembered so that its sheet can be selected
                        ' once the loop ends.
                        If strFirstSheet = "" Then strFirstSheet = strShapeName
                        dtDictionaryData = getShapeDictionaryData(strShapeId, dtConfigItem)


                        ''テンプレートシートからデータシートへのコピーを行う
                        objExcelBook.CopySheet(strDictionaryDataSheetName, CStr(IIf(strPrevSheet = "", strDictionaryDataSheetName, strPrevSheet)), strShapeName)
                        ' The copy's position argument is the template for the first shape and the
                        ' previous copy for later ones, so the sheets follow the list order.
                        objExcelBook.SheetShow(strShapeName)
                        strPrevSheet = strShapeName
                        ' The header always goes in row 1; the data rows start at the Template
                        ' constant.
                        iRow = 1

                        'ヘッダー出力
                        aryDataValues = getHeaderRowData(strShapeId, dtConfigItem)
                        'セル書式設定
                        objExcelBook.copyCellFormat(strShapeName, 1, 1, 1, 1, 1, 2, 1, aryDataValues.Length)
                        ' Row 1 takes A1's format across the header width, and row 2's format is
                        ' copied down through the data rows. With 0 rows it covers row 2 only;
                        ' with 5 rows it covers rows 2 to 2+5-1=6.
                        objExcelBook.copyCellFormat(strShapeName, 2, 1, 2, 1, 2, 1, CInt(IIf(dtDictionaryData.Rows.Count = 0, 2, 2 + dtDictionaryData.Rows.Count - 1)), aryDataValues.Length)
                        objExcelBook.SetRangeArray(strShapeName, iRow, 1, aryDataValues.Length, aryDataValues)

                        'データ出力
                        iRow = clsDictionaryExcelFile.Template.DATA_START_ROWNO
                        For Each drDicdat As DataRow In dtDictionaryData.Rows
                            aryDataValues = Array.ConvertAll(drDicdat.ItemArray, Function(obj) obj.ToString())
                            objExcelBook.SetRangeArray(strShapeName, iRow, 1, aryDataValues.Length, aryDataValues)
                            iRow = iRow + 1
                        Next

                        '幅の自動適用
                        If dtDictionaryData.Rows.Count > 1 Then objExcelBook.AutoFit(strShapeName)
                    End If
                Next
                ' If no sheet was created, nothing is selected.
                If strFirstSheet <> "" Then objExcelBook.SelectSheet(strFirstSheet)
            End With

            ' The template sheet is hidden, not removed, so it remains in the saved workbook.
            objExcelBook.SheetHide(strDictionaryDataSheetName)

            objExcelBook.saveAs(p_strExportFileName)

            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, "辞書データのファイル出力が終了しました。", Nothing)

        Catch ex As Exception
            ' Any failure from opening, writing or saving is reported with this one message plus
            ' the exception text. The exception is not rethrown, so cmdOk_Click goes on to record
            ' the path.
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "下記の理由によりExcelを起動できませんでした。" & ex.Message, Nothing)
        Finally
            ' Close runs after both success and failure.
            objExcelBook.Close(True)
            gLogger.WriteInfo4EndMethod()
        End Try
    End Sub

    ''' <summary>
    ''' 形状に対するヘッダー行のデータを取得する
    ''' </summary>
    ''' <param name="p_strShapeID">形状IDをキーに抽出する</param>
    ''' <param name="p_dtConfigItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getHeaderRowData(ByVal p_strShapeID As String, ByVal p_dtConfigItem As DataTable) As String()
        gLogger.WriteInfo4StartMethod()
        Dim iCnt As Integer = 0
        ' The array starts with one empty slot, so a shape with no config rows still yields a
        ' header one cell wide.
        Dim strReturnValue(0) As String

        ' Uses the same filter and table order as getShapeDictionaryData, so each header position
        ' lines up with its data column.
        Dim drShapeConfigItems() As DataRow = p_dtConfigItem.Select("C1='" & p_strShapeID & "'")
        If drShapeConfigItems.Count > 0 Then
            ReDim strReturnValue(drShapeConfigItems.Count - 1)
            iCnt = 0

            For Each drConfig As DataRow In drShapeConfigItems
                ' List input types show C4 and C7 on two lines. Decision trees turn C7 into the
                ' answer title. All other types show C4 only.
                If clsTableItem.isListDataInputType(drConfig("C5").ToString, True) Then
                    strReturnValue(iCnt) = drConfig("C4").ToString & "/" & vbCrLf & drConfig("C7").ToString
                ElseIf clsTableItem.isDecisionTree(drConfig("C5").ToString) Then
                    strReturnValue(iCnt) = drConfig("C4").ToString & "/" & vbCrLf & clsDictionaryExcelFile.Template.cnvDecTreeAnswerNo2AnswerTitle(CInt(drConfig("C7")))
                Else
                    strReturnValue(iCnt) = drConfig("C4").ToString
                End If
                iCnt = iCnt + 1
            Next
        End If
        Return strReturnValue
    End Function

    ''' <summary>
    ''' 辞書データテーブルを取得する
    ''' </summary>
    ''' <param name="p_strShapeID"></param>
    ''' <param name="p_dtConfigItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getShapeDictionaryData(ByVal p_strShapeID As String, ByVal p_dtConfigItem As DataTable) As DataTable
        gLogger.WriteInfo4StartMethod()
        'ConfigItemから当該形状の項目マスタデータを取得する
        getShapeDictionaryData = New DataTable

        'まず辞書項目カラム情報をつくる
        Dim drShapeConfigItems() As DataRow = p_dtConfigItem.Select("C1='" & p_strShapeID & "'")
        '  必要なカラム数がわかるので、カラム数を指定してテーブルを作成する
        If drShapeConfigItems.Count > 0 Then
            ' Adds one string column per config row. With no config rows, the table has no columns
            ' and no rows, and setDictionaryData is skipped.
            For Each drConfig As DataRow In drShapeConfigItems
                getShapeDictionaryData.Columns.Add(CStr(clsDictionaryExcelFile.ConfigItem.getDictionaryDataColumnName(drConfig)), GetType(String))
            Next

            '''''''辞書データディクショナリを取得する
            '辞書データディクショナリテーブルから形状に該当するものを取得する
            setDictionaryData(p_strShapeID, p_dtConfigItem, getShapeDictionaryData)
        End If

    End Function

    ''' <summary>
    ''' 辞書データを取得する
    ''' </summary>
    ''' <param name="p_strShapeId">形状ID</param>
    ''' <param name="p_dtConfigItem"></param>
    ''' <param name="r_dtDictionaryData"></param>
    ''' <remarks></remarks>
    Private Sub setDictionaryData(p_strShapeId As String, p_dtConfigItem As DataTable, r_dtDictionaryData As DataTable)
        gLogger.WriteInfo4StartMethod()
        Dim ht As New Hashtable
        'まず目当ての形状に該当する全てのデータを抽出する
        ht("ShapeId") = p_strShapeId
        ' Fetches every dictionary record for the shape; setDictionaryData then turns them into
        ' rows of the table built from the config items.
        Dim dtDictionaryContainer As DataTable = clsSQLExec.Query.getDictionaryData(ht)

        '次にそれぞれのDictionaryId毎にデータを作成する
        Dim strLastDictionaryId As String = ""
        Dim drDicData As DataRow = Nothing

        ''行データは辞書データディクショナリテーブルのレコードではなく、ひとつの辞書IDにまとまる複数レコード単位とする
        ' そのため、当該辞書データテーブルのカラムは、辞書データーディクショナリーテーブル上の項目名＝カラム名では不足がある
        '            CustomDataNameKeyが項目スペックテーブルの同一形状・同項目名の項目をひとつにしているため。
        ' なので、当該形状の辞書項目スペック（Config Item)のC6（CustomDataNameKey)を基に値をセットするカラムを考える
        '  →　つまり、辞書データディクショナリ上の項目名＝カラム名（主キーとなっていない）の場合、たとえ
        '     複数レコードに分かれている値を出力する場合であっても、代表一項目のみ処理する
        For Each drDicDataItem As DataRow In dtDictionaryContainer.Rows
            '前回のレコードのdictionaryIDと異なる場合、新たな行を生成する
            If strLastDictionaryId <> drDicDataItem("DictionaryId").ToString Then
                ' A new output row starts whenever the DictionaryId differs from the previous
                ' record. Only adjacent records are merged: ids A, A, B give two rows, while A, B,
                ' A give three.
                drDicData = r_dtDictionaryData.NewRow
                r_dtDictionaryData.Rows.Add(drDicData)
            End If
            'カラムに対し該当するデータをセットする
            setValue2DictionaryRow(drDicDataItem, drDicData, p_dtConfigItem)

            ' The id is remembered after the values are set, so the next record can be compared
            ' with it.
            strLastDictionaryId = drDicDataItem("DictionaryId").ToString
        Next
        ' The rows are marked unchanged, so the table holds only committed rows when it is
        ' returned.
        r_dtDictionaryData.AcceptChanges()

        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Sub setValue2DictionaryRow(p_drDicItemData As DataRow, r_drOutputData As DataRow, p_dtConfigItem As DataTable)
        gLogger.WriteInfo4StartMethod()
        '辞書データとして出力する一行を作成する際に一項目分の値をセットする
        Dim strCustomDataNameKey As String = p_drDicItemData("CustomDataName").ToString
        Dim strValue As String = p_drDicItemData("Value").ToString
        Dim strColumnName As String
        Dim strOutputValue As String
        Dim strDecTreeYes As String = ""
        Dim strDecTreeNo As String = ""

        ' The group id is copied into the column of the same name, and the method returns early,
        ' skipping the config lookup and the end log.
        If strCustomDataNameKey = "bp_DictionaryGroupID" Then
            r_drOutputData(strCustomDataNameKey) = strValue
            Exit Sub
        End If

        ' Several config items of the record's shape can share the same C6 key, so one record can
        ' fill several columns.
        Dim drShapeConfigItems() As DataRow = p_dtConfigItem.Select("C1='" & p_drDicItemData("ShapeId").ToString & "' And C6='" & strCustomDataNameKey & "'")

        For Each drConfig As DataRow In drShapeConfigItems
            strColumnName = CStr(clsDictionaryExcelFile.ConfigItem.getDictionaryDataColumnName(drConfig))
            '決定木の場合、項目スペックに示されたデータ格納位置の値を該当回答のタイトルで置き換える
            If clsTableItem.isDecisionTree(drConfig("C5").ToString) Then
                ' The Yes/No display texts are fetched once, on the first decision-tree item, and
                ' reused for the rest of the loop.
                If strDecTreeYes = "" Then clsDictionaryExcelFile.Template.getDecTreeDispYesNo(strDecTreeYes, strDecTreeNo)
                Dim intAnsNo As Integer = CInt(drConfig("C7"))
                ' Answer number n reads the character at index n*2. For the value "1,0,1" with
                ' C7=2, index 4 is "1", so the Yes text is written. An index past the end gives an
                ' empty cell.
                If intAnsNo * 2 < strValue.Length Then
                    strOutputValue = If(CStr(strValue(intAnsNo * 2)) = "1", strDecTreeYes, strDecTreeNo)
                Else
                    strOutputValue = ""
                End If
            Else
                ' A column name containing ":" marks one choice of a multi-select item. With a
                ' comma delimiter, the value "2,5" and C7 "5" produce the PluralSelectValue text;
                ' otherwise the cell is empty.
                If strColumnName.Contains(":") Then
                    Dim strItemNo As String = CStr(drConfig("C7"))
                    '複数選択値の場合
                    strOutputValue = CStr(IIf(Strings.Split(strValue, gSe("MultiDataDelimiter").ToString).Contains(strItemNo), Localize("PluralSelectValue").ToString, ""))
                Else
                    strOutputValue = strValue
                End If
            End If
            ' Each matching config item writes to its own column, and a later match for the same
            ' column overwrites an earlier one.
            r_drOutputData(strColumnName) = strOutputValue
        Next
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 拡張子の誤りを訂正する
    ''' </summary>
    ''' <param name="p_strPath"></param>
    ''' <param name="p_strTemplateExt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function replaceExtension(p_strPath As String, p_strTemplateExt As String) As String
        Try
            ' The comparison ignores case: "a.XLSX" against ".xlsx" is kept, "dir\a.txt" becomes
            ' "dir\a.xlsx", and "dir\a" becomes "dir\a.xlsx".
            If IO.Path.GetExtension(p_strPath).ToUpper <> p_strTemplateExt.ToUpper Then
                p_strPath = IO.Path.Combine(IO.Path.GetDirectoryName(p_strPath), IO.Path.GetFileNameWithoutExtension(p_strPath)) & p_strTemplateExt
            End If
        Catch
            '空白文字でのトラップを許容するための処理
        End Try
        ' If a path function throws, the catch keeps the input unchanged, and checkInput then
        ' judges it.
        Return p_strPath
    End Function

End Class
