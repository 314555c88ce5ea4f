Imports System.Reflection
Imports ClosedXML.Excel

''' <summary>Issue "Dictionary": export to a workbook, import from it, and frmDictionary.</summary>
Public Class DictionaryTests
    Implements IDisposable

    Private Const SQL_DICTIONARY As String = "SELECT ShapeId, DictionaryId, CustomDataName, Value FROM DictionaryData WHERE Value <> '' ORDER BY ShapeId, DictionaryId, CustomDataName"
    Private ReadOnly pFile As String = Path.Combine(Path.GetTempPath(), "dic-" & Guid.NewGuid.ToString("N") & ".xlsx")

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Stop_()
        File.Delete(pFile)
    End Sub

    Private Shared Function rowsOf(p_dt As DataTable) As List(Of String)
        Return p_dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList
    End Function

    ''' <summary>Exports every dictionary shape to pFile through the export screen.</summary>
    Private Sub export()
        Dim frm As New frmDictionaryExport
        frm.Show()
        frm.txtOutputDicFile.Text = pFile
        frm.cmdOk.PerformClick()
    End Sub

    ''' <summary>The import screen with pFile chosen as the browse button does once its dialog returns the file.</summary>
    Private Function importForm(p_strFile As String) As frmDictionaryImport
        Dim frm As New frmDictionaryImport
        frm.Show()
        If CBool(GetType(frmDictionaryImport).GetMethod("checkAndReadImportFile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {p_strFile})) Then
            frm.txtImportDicFile.Text = p_strFile
        End If
        Return frm
    End Function

    Private Sub editSheet(p_action As Action(Of IXLWorksheet))
        Using wb As New XLWorkbook(pFile)
            p_action(wb.Worksheet("作業"))
            wb.Save()
        End Using
    End Sub

    <Fact>
    Public Sub ExportThenImportRoundTripsTheDictionary()
        AppHarness.StartFresh("BPR")
        Dim lstBefore As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))

        export()
        Assert.Contains("辞書データのファイル出力が終了しました。", AppHarness.Messages)
        Using wb As New XLWorkbook(pFile)
            Assert.Equal({"DicConfigItem", "Template", "作業"}, wb.Worksheets.Select(Function(s) s.Name).ToArray)
            Assert.Equal(XLWorksheetVisibility.Hidden, wb.Worksheet("Template").Visibility)
            Assert.Equal("山田", wb.Worksheet("作業").Cell(2, 9).GetText)
        End Using
        editSheet(Sub(ws) ws.Cell(3, 9).Value = "田中")

        Dim frm As frmDictionaryImport = importForm(pFile)
        Assert.Equal(1, frm.ClstSelectImportShape.Items.Count)
        frm.cmdOk.PerformClick()
        Assert.Contains("辞書データファイルの取込が終了しました。", AppHarness.Messages)
        Dim lstAfter As List(Of String) = rowsOf(AppHarness.Query(SQL_DICTIONARY))
        Assert.Equal(lstBefore.Select(Function(s) s.Replace("佐藤", "田中")).ToList, lstAfter)
    End Sub

End Class
