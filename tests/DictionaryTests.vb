Imports ClosedXML.Excel

''' <summary>Issue "Dictionary": export to a workbook, import from it, and frmDictionary.</summary>
Public Class DictionaryTests
    Implements IDisposable

    ''' <summary>
    ''' Only rows with a non-empty Value are taken, ordered by ShapeId, DictionaryId and
    ''' CustomDataName. The before and after lists then compare row by row whatever order the rows
    ''' were written in, and blank values are ignored.
    ''' </summary>
    Private Const SQL_DICTIONARY As String = "SELECT ShapeId, DictionaryId, CustomDataName, Value FROM DictionaryData WHERE Value <> '' ORDER BY ShapeId, DictionaryId, CustomDataName"
    ''' <summary>
    ''' A fresh file name per test instance, so no test reads a workbook left by another. Dispose
    ''' removes it.
    ''' </summary>
    Private ReadOnly pFile As String = Path.Combine(Path.GetTempPath(), "dic-" & Guid.NewGuid.ToString("N") & ".xlsx")

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
        ' File.Delete does nothing when the file is absent, so tests that never export still
        ' dispose cleanly.
        File.Delete(pFile)
    End Sub

    Private Shared Function rowsOf(p_dt As DataTable) As List(Of String)
        ' Each row becomes its values joined by "|", e.g. "1001|0|bp_DictionaryNumber|0001". This
        ' is the form the expected lists in the tests are written in.
        Return p_dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList
    End Function

    ''' <summary>Exports every dictionary shape to pFile through the export screen.</summary>
    Private Sub export()
        Dim frm As New frmDictionaryExport
        frm.Show()
        frm.txtOutputDicFile.Text = pFile
        frm.cmdOk.PerformClick()
    End Sub

    ''' <summary>The import screen with p_strFile chosen through its browse button's file dialog.</summary>
    Private Function importForm(p_strFile As String) As frmDictionaryImport
        Dim frm As New frmDictionaryImport
        frm.Show()
        ' PickFile comes before the browse click, so the queued path is there when the button
        ' opens its file dialog.
        AppHarness.PickFile(p_strFile)
        frm.cmdSelectImportDicFile.PerformClick()
        Return frm
    End Function

    Private Sub editSheet(p_action As Action(Of IXLWorksheet))
        ' The Using block disposes the workbook after saving, so the file is no longer held open
        ' when the import screen reads it.
        Using wb As New XLWorkbook(pFile)
            p_action(wb.Worksheet("作業"))
            wb.Save()
        End Using
    End Sub

    <Fact>
    Public Sub ExportThenImportRoundTripsTheDictionary()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        Dim lstBefore As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))

        export()
        Assert.Contains("辞書データのファイル出力が終了しました。", AppHarness.Messages)
        Using wb As New XLWorkbook(pFile)
            ' The export writes exactly these three sheets in this order and hides Template. Cell
            ' (2, 9) of the shape sheet holds the fixture value 山田.
            Assert.Equal({"DicConfigItem", "Template", "作業"}, wb.Worksheets.Select(Function(s) s.Name).ToArray)
            Assert.Equal(XLWorksheetVisibility.Hidden, wb.Worksheet("Template").Visibility)
            Assert.Equal("山田", wb.Worksheet("作業").Cell(2, 9).GetText)
        End Using
        editSheet(Sub(ws) ws.Cell(3, 9).Value = "田中")

        Dim frm As frmDictionaryImport = importForm(pFile)
        ' The exported workbook has one shape sheet, so the import screen offers one shape.
        Assert.Equal(1, frm.ClstSelectImportShape.Items.Count)
        frm.cmdOk.PerformClick()
        Assert.Contains("辞書データファイルの取込が終了しました。", AppHarness.Messages)
        Dim lstAfter As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))
        Assert.Equal(lstBefore.Select(Function(s) s.Replace("佐藤", "田中")).ToList, lstAfter)
    End Sub

    <Fact>
    Public Sub ImportReadsAShapeSheetOfOneCell()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        export()
        ' the shape keeps its first item (the dictionary group ID) and its first row
        Using wb As New XLWorkbook(pFile)
            ' Finds the DicConfigItem rows whose column 2 names the 作業 sheet and keeps the first.
            ' ToList fixes the set before any deletion. Reverse deletes from the bottom up, so
            ' removing a row does not shift the rows still waiting to be deleted.
            For Each objRow As IXLRow In wb.Worksheet("DicConfigItem").RowsUsed().Where(Function(r) r.Cell(2).GetString = "作業").Skip(1).Reverse.ToList
                objRow.Delete()
            Next
            ' Deletes every data row from 3 to the last used row, leaving the header and one data
            ' row.
            wb.Worksheet("作業").Rows(3, wb.Worksheet("作業").LastRowUsed.RowNumber).Delete()
            wb.Save()
        End Using

        importForm(pFile).cmdOk.PerformClick()
        Assert.Contains("辞書データファイルの取込が終了しました。", AppHarness.Messages)
        ' With one configured item and one row, shape 1001 keeps a single non-empty value: its
        ' group ID G01 at DictionaryId 0.
        Assert.Equal("1001|0|bp_DictionaryGroupID|G01", String.Join(";", rowsOf(AppHarness.Query(SQL_DICTIONARY)).Where(Function(s) s.StartsWith("1001|"))))
    End Sub

    <Fact>
    Public Sub ExportRefusesMissingInputAndOverwritesOnlyAfterConfirmation()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmDictionaryExport
        frm.Show()
        ' Three refusals in order, one for each click: an empty path, a name with "*", and a path
        ' whose shapes are all unchecked. No file may be written by any of them.
        frm.cmdOk.PerformClick()
        frm.txtOutputDicFile.Text = Path.Combine(Path.GetTempPath(), "a*b.xlsx")
        frm.cmdOk.PerformClick()
        frm.txtOutputDicFile.Text = pFile
        frm.ClstSelectOutputShape.checkAll(False)
        frm.cmdOk.PerformClick()
        Assert.Equal({"出力ファイルが未入力です", "ファイル名が不正です。", "出力する図形が選択されていません。"}, AppHarness.Messages)
        Assert.False(File.Exists(pFile))

        ' an existing file is kept when the overwrite is declined
        File.WriteAllText(pFile, "old")
        frm.ClstSelectOutputShape.checkAll(True)
        ' The queued False is the answer to the overwrite question.
        AppHarness.Answers.Enqueue(False)
        frm.cmdOk.PerformClick()
        Assert.Equal("同名のファイルを上書きします。" & vbCrLf & "よろしいでしょうか？", AppHarness.Messages.Last)
        Assert.Equal("old", File.ReadAllText(pFile))
    End Sub

    <Fact>
    Public Sub ImportRefusesAWorkbookWithoutConfiguration()
        AppHarness.StartFresh("BPR")
        ' A workbook with only a shape sheet lacks DicConfigItem. It is refused as soon as it is
        ' picked, so the path field stays empty and no shapes are listed.
        Using wb As New XLWorkbook()
            wb.AddWorksheet("作業")
            wb.SaveAs(pFile)
        End Using
        Dim frm As frmDictionaryImport = importForm(pFile)
        Assert.Equal({"取込処理に必要なシートが存在しません。"}, AppHarness.Messages)
        Assert.Equal("", frm.txtImportDicFile.Text)
        Assert.Equal(0, frm.ClstSelectImportShape.Items.Count)
    End Sub

    <Fact>
    Public Sub ImportRefusesAWorkbookWithBadValuesAndChangesNothing()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        Dim lstBefore As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))
        ' Three separate faults, each tried alone: a changed number in cell (3, 3) of the shape
        ' sheet, a 21-character value in cell (2, 9), and the value 騒音 in DicConfigItem cell (15,
        ' 7). Each must be refused with the input-error message and leave the database as
        ' lstBefore.
        For Each actEdit As Action(Of IXLWorksheet) In New Action(Of IXLWorksheet)() {
                Sub(ws) ws.Cell(3, 3).Value = "0001",
                Sub(ws) ws.Cell(2, 9).Value = New String("長"c, 21),
                Sub(ws) ws.Workbook.Worksheet("DicConfigItem").Cell(15, 7).Value = "騒音"}
            ' Exporting again in every pass overwrites pFile. Each edit then starts from a clean
            ' workbook instead of piling on the earlier faults.
            export()
            editSheet(actEdit)
            Dim frm As frmDictionaryImport = importForm(pFile)
            frm.cmdOk.PerformClick()
            Assert.StartsWith("取込ファイルの入力データにエラーが存在します。", AppHarness.Messages.Last)
            Assert.Equal(lstBefore, rowsOf(AppHarness.Query(SQL_DICTIONARY)))
        Next
    End Sub

    <Fact>
    Public Sub DictionaryScreenFiltersEditsAndSavesAShape()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        Dim frm As New frmDictionary
        frm.Show()
        Dim dgv As ProDMCommonAddin.cmpDataGridView4List = frm.dgvDictionary
        ' The screen opens on the shape 作業 with every group. The filter list is "(全て)", "(空白)" and
        ' then the group IDs in use, here only G01, and both fixture rows are shown.
        Assert.Equal("作業", frm.uctDictionaryShape.ddlValue.Text)
        Assert.Equal("担当", dgv.Columns("bp_UserDefine200101000001").HeaderText)
        Assert.Equal({"(全て)", "(空白)", "G01"}, frm.uctDictionaryGroupID.ddlValue.Items.Cast(Of DataRowView).Select(Function(r) r("Value").ToString).ToArray)
        Assert.Equal(2, dgv.Rows.Count)

        ' a row added under the blank filter, an edited row and a deleted row
        frm.uctDictionaryGroupID.ddlValue.SelectedIndex = 1
        Assert.Equal(0, dgv.Rows.Count)
        ' A row added while filtered gets the number 0003. Switching back to index 0 shows every
        ' row, and row 0 is then the first fixture row, whose 担当 is set to 鈴木.
        frm.cmdDictionaryRowAdd.PerformClick()
        dgv.Rows(0).Cells("bp_DictionaryNumber").Value = "0003"
        frm.uctDictionaryGroupID.ddlValue.SelectedIndex = 0
        dgv.Rows(0).Cells("bp_UserDefine200101000001").Value = "鈴木"
        dgv.CurrentCell = dgv.Rows(1).Cells("bp_DictionaryNumber")
        ' Deleting the current row needs CurrentCell on row 1, the second fixture row.
        frm.cmdDictionaryRowDelete.PerformClick()
        frm.cmdOk.PerformClick()
        Assert.Equal("更新しました", AppHarness.Messages.Last)
        ' After saving, the edited row carries 鈴木, the deleted row's values are gone, and the new
        ' row holds only its number 0003 under DictionaryId 1.
        Assert.Equal({"1001|0|bp_DecTree200101000008|1-1-2", "1001|0|bp_DictionaryGroupID|G01", "1001|0|bp_DictionaryNumber|0001",
                      "1001|0|bp_UserDefine200101000001|鈴木", "1001|0|bp_UserDefine200101000002|毎日", "1001|0|bp_UserDefine200101000004|温度,異物",
                      "1001|1|bp_DictionaryNumber|0003"}, rowsOf(AppHarness.Query(SQL_DICTIONARY)))
    End Sub

    <Fact>
    Public Sub DictionaryScreenChangesShapeWhileScrolledRight()
        AppHarness.StartFresh("BPR")
        ' Flagging shape 1000 adds a second dictionary shape. The dropdown then lists 図 at index 0
        ' and 作業 at index 1.
        AppHarness.Query("UPDATE GroupShapeList SET DictionaryFlag = 1 WHERE ShapeId = 1000")
        Dim frm As New frmDictionary
        frm.Show()
        Dim dgv As ProDMCommonAddin.cmpDataGridView4List = frm.dgvDictionary
        frm.uctDictionaryShape.ddlValue.SelectedIndex = 1
        Assert.Equal("作業", frm.uctDictionaryShape.ddlValue.Text)
        frm.cmdDictionaryRowAdd.PerformClick()
        ' Making the last column current scrolls the grid right. Refresh lays it out so that
        ' HorizontalScrollingOffset reflects the scroll before the check.
        dgv.CurrentCell = dgv.Rows(0).Cells(dgv.Columns.Count - 1)
        dgv.Refresh()
        Assert.NotEqual(0, dgv.HorizontalScrollingOffset)

        ' Changing shape must reset the horizontal scroll to 0 and show the new shape's rows.
        ' Shape 1000 has none.
        frm.uctDictionaryShape.ddlValue.SelectedIndex = 0
        dgv.Refresh()
        Assert.Equal("図", frm.uctDictionaryShape.ddlValue.Text)
        Assert.Equal(0, dgv.HorizontalScrollingOffset)
        Assert.Equal(0, dgv.Rows.Count)
    End Sub

    <Fact>
    Public Sub DictionaryScreenRefusesBadRows()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        Dim lstBefore As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))
        Dim frm As New frmDictionary
        frm.Show()
        Dim dgv As ProDMCommonAddin.cmpDataGridView4List = frm.dgvDictionary
        ' Each case gives a column, a bad value and the expected message. Row 1 is changed, OK
        ' must be refused with that message and the focus must move to the offending column. The
        ' old value is then put back so the next case has exactly one fault.
        For Each strCase As String() In {
                ({"bp_DictionaryNumber", "0001", "同一の辞書グループIDと辞書番号の組み合わせは登録できません"}),
                ({"bp_DictionaryNumber", "", "辞書番号が未入力です"}),
                ({"bp_DictionaryGroupID", New String("G"c, 21), "辞書グループIDの桁数が不正です"}),
                ({"bp_UserDefine200101000009", "1.5", "数量の入力条件(数字、半角文字など)に合致していません"}),
                ({"bp_UserDefine200101000004", "温度,騒音", "確認事項のリストに存在しないデータです。"}),
                ({"bp_UserDefine200101000002", "毎週,毎月", "頻度は単一選択の項目です。"})}
            ' Reading .Value.ToString assumes that every column under test holds a non-null value
            ' in row 1.
            Dim strOld As String = dgv.Rows(1).Cells(strCase(0)).Value.ToString
            dgv.Rows(1).Cells(strCase(0)).Value = strCase(1)
            frm.cmdOk.PerformClick()
            Assert.Equal(strCase(2), AppHarness.Messages.Last)
            Assert.Equal(strCase(0), dgv.CurrentCell.OwningColumn.Name)
            dgv.Rows(1).Cells(strCase(0)).Value = strOld
        Next
        ' None of the six refused saves reached the database.
        Assert.Equal(lstBefore, rowsOf(AppHarness.Query(SQL_DICTIONARY)))
    End Sub

End Class
