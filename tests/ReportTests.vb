Imports System.IO.Compression

''' <summary>Issue "Reports": layout, output setting, template restore/reset, other settings.</summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>The package MakeIgb made, removed with the test.</summary>
    Private pIgb As String

    ''' <summary>
    ''' Runs after every test, also after a failed assertion, so the harness is finished and the
    ''' temporary package removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
        If pIgb IsNot Nothing Then File.Delete(pIgb)
    End Sub

    Private Shared Function ConfigFile(p_strName As String) As String
        ' Every template and setting file these tests read or overwrite lives in this folder.
        Return Path.Combine(gSe.AdminKitConfigFolder, p_strName)
    End Function

    ''' <summary>A copy of the default distribution file with Report01.xlsx and the version replaced.</summary>
    Private Function MakeIgb(p_bytTemplate As Byte(), p_strVersion As String) As String
        ' The "N" format gives a GUID without hyphens, so each call gets its own package name in
        ' the temp folder.
        Dim strPath As String = Path.Combine(Path.GetTempPath(), "prodm-" & Guid.NewGuid.ToString("N") & ".igb")
        ' Stored before the copy, so Dispose removes the file even if a later step throws; only
        ' the last package made is tracked.
        pIgb = strPath
        File.Copy(gSe.DefaultDistFile, strPath)
        Using zip As ZipArchive = ZipFile.Open(strPath, ZipArchiveMode.Update)
            ' ZipArchive cannot overwrite an entry in place; the old one is deleted first so the
            ' archive does not end up holding two entries with the same name.
            zip.GetEntry("ConfigData/Report01.xlsx").Delete()
            Using s As Stream = zip.CreateEntry("ConfigData/Report01.xlsx").Open()
                s.Write(p_bytTemplate, 0, p_bytTemplate.Length)
            End Using
            ' The version is replaced the same way: the XML is read out, the entry deleted and
            ' recreated with the edited text.
            Dim objEntry As ZipArchiveEntry = zip.GetEntry("ConfigData/distributionInfo.xml")
            Dim strXml As String
            Using r As New StreamReader(objEntry.Open())
                strXml = r.ReadToEnd()
            End Using
            objEntry.Delete()
            Using w As New StreamWriter(zip.CreateEntry("ConfigData/distributionInfo.xml").Open())
                ' Every <version> element gets the given version; the rest of the XML is kept as
                ' read.
                w.Write(Text.RegularExpressions.Regex.Replace(strXml, "<version>[^<]*</version>", "<version>" & p_strVersion & "</version>"))
            End Using
        End Using
        Return strPath
    End Function

    Private Shared Function ListOrder(p_strDrawTypeID As String) As String
        ' The CustomDataName values of a template's live rows in column order; rows flagged as
        ' deleted are left out.
        Return String.Join(",", AppHarness.Query("SELECT CustomDataName FROM ListConfigItem WHERE DrawTypeID = " & p_strDrawTypeID & " AND DeleteFlag = 0 ORDER BY ColNo").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Function

    <Fact>
    Public Sub LayoutFindsTheTemplateAndHandsItToTheShell()
        AppHarness.StartFresh("BPR")
        Dim strItems As String = Nothing
        Dim strPath As String = Nothing
        AppHarness.OnDialog(Of frmSelectReportFile)(
            Sub(f)
                strItems = String.Join(",", f.uctExcelFiles.ddlValue.Items.Cast(Of DataRowView).Select(Function(r) r("Name").ToString))
                ' nothing picked: nothing happens
                f.uctExcelFiles.ddlValue.SelectedIndex = -1
                ' With no file picked, OK must neither close the dialog nor show a message.
                f.cmdOk.PerformClick()
                Assert.True(f.Visible)
                Assert.Empty(AppHarness.Messages)
                f.uctExcelFiles.ddlValue.SelectedValue = "Report02.xlsx"
                ' The expected path is built the way the shell call gets it, from the config
                ' folder and the chosen name.
                strPath = gSe.AdminKitConfigFolder & "\" & f.uctExcelFiles.ddlValue.SelectedValue.ToString
                f.cmdOk.PerformClick()
            End Sub)
        Dim frm As New frmMainMenu
        frm.Show()
        ' The dialog opens from the main menu's layout button, so the handler above runs during
        ' this click.
        frm.cmdReportRayOut.PerformClick()

        Assert.Equal("Report01.xlsx,Report02.xlsx", strItems)
        ' the path handed to the shell names the extracted template (MONO_IOMAP maps the "\")
        Assert.True(File.Exists(strPath))
        Assert.Equal(File.ReadAllBytes(ConfigFile("Report02.xlsx")), File.ReadAllBytes(strPath))
        ' Mono cannot start the associated program: the code's own warning
        Assert.Equal({CStr(Localize("ExcelStartError"))}, AppHarness.Messages)
    End Sub

    <Fact>
    Public Sub OutputSettingReordersColumnsSetsReplaceValuesAndSaves()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        ' In OutputSetting mode the dialog lists only the templates whose column order may be set.
        Dim frmSelect As New frmSelectReportFile(frmSelectReportFile.Mode.OutputSetting)
        frmSelect.Show()
        ' only templates whose order may be changed are offered
        Assert.Equal(1, frmSelect.uctExcelFiles.ddlValue.Items.Count)
        Assert.Equal("Report01.xlsx", frmSelect.uctExcelFiles.ddlValue.SelectedValue)

        ' a template open elsewhere is refused
        Using fs As New FileStream(ConfigFile("Report01.xlsx"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            frmSelect.cmdOk.PerformClick()
        End Using
        ' The refusal is the only message and the dialog stays open.
        Assert.Equal({CStr(Localize("TemplateFileIsOpen"))}, AppHarness.Messages)
        Assert.True(frmSelect.Visible)

        Dim strNames As String = Nothing, strShown As String = Nothing
        ' Both handlers are registered before the OK click below: it opens the order dialog, and
        ' that dialog's replace-value button opens this one.
        AppHarness.OnDialog(Of frmSetReplaceValue)(
            Sub(f)
                Dim dgv As DataGridView = f.dgvReplaceValueList
                ' The grid fills only after the form is shown, so the test waits for its three
                ' rows.
                AppHarness.WaitUntil(Function() dgv.Rows.Count = 3)
                ' each row shows its setting's name, also when its choice is opened; the user picks あり for 毎日
                Dim intCol As Integer = dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) TypeOf c Is DataGridViewComboBoxColumn AndAlso c.DataPropertyName = "ReplaceVariable").Index
                strShown = String.Join(",", dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(intCol).FormattedValue))
                dgv.CurrentCell = dgv.Rows(0).Cells(intCol)
                ' Starting the edit puts a ComboBox in EditingControl; its Text shows whether the
                ' choice, once opened, still names the current setting.
                dgv.BeginEdit(True)
                Dim cmb As ComboBox = CType(dgv.EditingControl, ComboBox)
                strShown &= "," & cmb.Text
                cmb.SelectedIndex = cmb.FindStringExact("あり")
                dgv.EndEdit()
                f.cmdOK.PerformClick()
            End Sub)
        AppHarness.OnDialog(Of frmReportItemOrder)(
            Sub(f)
                Assert.Equal("Report01.xlsx", f.uctExcelFileName.txtValue.Text)
                strNames = String.Join(",", f.dgvListConfigItem.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(f.colReportDispName.Index).Value.ToString))
                ' 担当 up, then 頻度 (row 2) gets its replacement values
                f.dgvListConfigItem.CurrentCell = f.dgvListConfigItem.Rows(1).Cells(1)
                f.cmdReportItemUp.PerformClick()
                ' After 担当 moves up the order is 担当, 図形番号, 頻度, 影響度, so row 2 is 頻度.
                f.dgvListConfigItem.CurrentCell = f.dgvListConfigItem.Rows(2).Cells(1)
                f.cmdReplaceValue.PerformClick()
                ' 影響度 is no longer output
                f.dgvListConfigItem.Rows(3).Cells(f.colReportOutput.Index).Value = False
                f.cmdOk.PerformClick()
            End Sub)
        frmSelect.cmdOk.PerformClick()

        ' Captured before any move.
        Assert.Equal("図形番号,担当,頻度,影響度", strNames)
        ' Three grid rows, then the opened editor's text, which matches row 0.
        Assert.Equal("高,中,低,高", strShown)
        ' The new order as saved: 担当, shape number, 頻度, 影響度.
        Assert.Equal("bp_UserDefine200101000001,bp_ShapeNumber,bp_UserDefine200101000002,bp_UserDefine200101000003", ListOrder("1"))
        ' Only the first pair changed after あり was picked; the others keep their variables.
        Assert.Equal("毎日=%0201%,毎週=%0102%,毎月=%0103%", AppHarness.Query("SELECT EditData FROM ListConfigItem WHERE DrawTypeID = 1 AND CustomDataName = 'bp_UserDefine200101000002'").Rows(0)(0))
        ' The cleared output box is saved as OutputKind 0.
        Assert.Equal(0L, AppHarness.Query("SELECT OutputKind FROM ListConfigItem WHERE DrawTypeID = 1 AND CustomDataName = 'bp_UserDefine200101000003'").Rows(0)(0))
        ' the row flagged as deleted and the other template are untouched
        Assert.Equal(4L, AppHarness.Query("SELECT ColNo FROM ListConfigItem WHERE DrawTypeID = 1 AND DeleteFlag = 1").Rows(0)(0))
        Assert.Equal("bp_ShapeNumber,bp_DecTree200101000008,bp_ResultDecTree200101000008", ListOrder("2"))

        ' reopening shows the new order
        Dim frmOrder As New frmReportItemOrder With {.ExcelFileName = "Report01.xlsx"}
        frmOrder.Show()
        Assert.Equal("担当", frmOrder.dgvListConfigItem.Rows(0).Cells(frmOrder.colReportDispName.Index).Value)
        Assert.Equal(False, frmOrder.dgvListConfigItem.Rows(3).Cells(frmOrder.colReportOutput.Index).Value)
    End Sub

    <Fact>
    Public Sub RestoreFromPackageAndResetToDefault()
        AppHarness.StartFresh("BPR")
        ' Kept to check that a later reset restores these exact bytes.
        Dim bytDefault As Byte() = File.ReadAllBytes(ConfigFile("Report01.xlsx"))
        Dim bytRestored As Byte() = Text.Encoding.ASCII.GetBytes("restored template")
        ' The package carries the running version, so restoring from it is allowed.
        Dim strIgb As String = MakeIgb(bytRestored, CStr(gSe.ProDMVersion))
        ' The template is changed first so that the restore has something visible to replace.
        File.WriteAllText(ConfigFile("Report01.xlsx"), "edited")

        Dim frm As New frmSelectReportFile(frmSelectReportFile.Mode.Layout)
        frm.Show()
        ' The package path is queued as the file the next file dialog returns.
        AppHarness.PickFile(strIgb)
        frm.cmdRestoreTemplate.PerformClick()
        Assert.Equal(bytRestored, File.ReadAllBytes(ConfigFile("Report01.xlsx")))
        Assert.Equal("Report01.xlsxを更新しました。", AppHarness.Messages.Last)

        ' declined reset changes nothing
        AppHarness.Answers.Enqueue(False)
        ' The queued False declines the confirmation.
        frm.cmdInitDefaultTemplate.PerformClick()
        Assert.Equal(bytRestored, File.ReadAllBytes(ConfigFile("Report01.xlsx")))

        ' Nothing is queued here and the reset goes through, bringing back the bytes read at the
        ' start.
        frm.cmdInitDefaultTemplate.PerformClick()
        Assert.Equal(bytDefault, File.ReadAllBytes(ConfigFile("Report01.xlsx")))
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub RestoreRefusesPackageOfAnotherVersion()
        AppHarness.StartFresh("BPR")
        Dim bytDefault As Byte() = File.ReadAllBytes(ConfigFile("Report01.xlsx"))
        ' A package marked "4.0.0", which differs from the running version.
        Dim strIgb As String = MakeIgb(Text.Encoding.ASCII.GetBytes("old"), "4.0.0")

        Dim frm As New frmSelectReportFile(frmSelectReportFile.Mode.Layout)
        frm.Show()
        AppHarness.PickFile(strIgb)
        frm.cmdRestoreTemplate.PerformClick()
        ' The refusal names the version mismatch, and the template keeps its default bytes.
        Assert.Equal("指定された配布ファイルは互換性のないバージョンで作られています。", AppHarness.Messages.Last)
        Assert.Equal(bytDefault, File.ReadAllBytes(ConfigFile("Report01.xlsx")))
    End Sub

    <Fact>
    Public Sub OtherSettingsSaveYesNoTitlesAndTemplateFlags()
        AppHarness.StartFresh("HACCP")
        Dim frm As New frmReportSettings
        frm.Show()
        Assert.Equal("はい", frm.uctDecTreeStrYes.txtValue.Text)
        ' The variable grid starts with five rows.
        Assert.Equal(5, frm.dgvReportVariable.Rows.Count)

        ' the same text for yes and no is refused by the input check
        frm.uctDecTreeStrYes.txtValue.Text = "いいえ"
        frm.cmdOk.PerformClick()
        Assert.Contains("は異なる入力をしてください", AppHarness.Messages.Last)

        frm.uctDecTreeStrYes.txtValue.Text = "該当"
        frm.uctDecTreeStrNo.txtValue.Text = "非該当"
        frm.dgvReportVariable.Rows(0).Cells(frm.colVariableValue.Index).Value = "最高"
        ' Setting this flag on the first template also removes it from the output setting list, as
        ' the end of the test shows.
        frm.dgvExcelFiles.Rows(0).Cells(frm.colExChangeOrderSettingFlag.Index).Value = True
        frm.cmdOk.PerformClick()
        Assert.False(frm.Visible)

        ' what the dictionary export reads
        Dim strYes As String = "", strNo As String = ""
        ' getDecTreeDispYesNo returns True and fills both ByRef strings with the saved texts.
        Assert.True(clsDictionaryExcelFile.Template.getDecTreeDispYesNo(strYes, strNo))
        Assert.Equal({"該当", "非該当"}, {strYes, strNo})
        ' Row 0 of the variable grid is stored under SubCode 0101.
        Assert.Equal("最高", AppHarness.Query("SELECT Value FROM VariousSetting WHERE SubCode = '0101'").Rows(0)(0))

        frm = New frmReportSettings
        frm.Show()
        Assert.Equal("非該当", frm.uctDecTreeStrNo.txtValue.Text)
        ' Only the changed flag was saved; the condition flag of the same row stays False.
        Assert.Equal(True, frm.dgvExcelFiles.Rows(0).Cells(frm.colExChangeOrderSettingFlag.Index).Value)
        Assert.Equal(False, frm.dgvExcelFiles.Rows(0).Cells(frm.colConditionFlag.Index).Value)
        ' the template left the output setting list
        Dim frmSelect As New frmSelectReportFile(frmSelectReportFile.Mode.OutputSetting)
        frmSelect.Show()
        Assert.Equal(0, frmSelect.uctExcelFiles.ddlValue.Items.Count)
    End Sub

    <Fact>
    Public Sub ReplaceValueChecksItsList()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmSetReplaceValue With {.paraGroupID = "2", .paraCustomDataName = "bp_UserDefine200101000002", .paraVarious = "01", .paraReplaceValue = ""}
        frm.Show()
        ' The list is bound after Show, so the test waits for the DataSource before taking its
        ' table.
        AppHarness.WaitUntil(Function() frm.dgvReplaceValueList.DataSource IsNot Nothing)
        Dim dt As DataTable = frm.dgvReplaceValueList.DataSource

        ' An empty list is refused.
        frm.cmdOK.PerformClick()
        Assert.Equal("置換値が未入力です", AppHarness.Messages.Last)

        frm.tsmAddList.PerformClick()
        frm.tsmAddList.PerformClick()
        ' Two clicks yield one row: no row is added while the last one is still empty.
        Assert.Equal(1, dt.Rows.Count)
        dt.Rows(0)("ReplaceText") = "毎日"
        frm.cmdOK.PerformClick()
        ' The message counts rows from 1.
        Assert.Equal("1行目の置換変数が未入力です", AppHarness.Messages.Last)

        dt.Rows(0)("ReplaceVariable") = "0101"
        frm.tsmAddList.PerformClick()
        dt.Rows(1)("ReplaceText") = "毎日"
        dt.Rows(1)("ReplaceVariable") = "0102"
        ' The same source text twice is refused outright.
        frm.cmdOK.PerformClick()
        Assert.Equal("1行目の置換前文字は、すでに入力されています", AppHarness.Messages.Last)

        ' the same variable twice only asks; declined, nothing is returned
        dt.Rows(1)("ReplaceText") = "毎週"
        dt.Rows(1)("ReplaceVariable") = "0101"
        ' A repeated variable is only a question; the queued False stops the OK, and
        ' paraReplaceValue stays empty.
        AppHarness.Answers.Enqueue(False)
        frm.cmdOK.PerformClick()
        Assert.StartsWith("1行目の置換変数データは、すでに入力されています。", AppHarness.Messages.Last)
        Assert.Equal("", frm.paraReplaceValue)

        ' With no answer queued, the repeated variable is accepted this time.
        frm.cmdOK.PerformClick()
        ' Each row becomes text=%variable%, and rows are joined with commas in list order.
        Assert.Equal("毎日=%0101%,毎週=%0101%", frm.paraReplaceValue)
        Assert.Equal(DialogResult.OK, frm.DialogResult)
    End Sub

    <Fact>
    Public Sub ReplaceValueOpensWithNothingToChoose()
        AppHarness.StartFresh("BPR")
        ' no item name, an item name no group item has (OK stays off), no setting under the prefix
        For Each strCase As String In {"|01|False", "none|01|False", "bp_UserDefine200101000002|99|True"}
            Dim strPara() As String = strCase.Split("|"c)
            Dim frm As New frmSetReplaceValue With {.paraGroupID = "2", .paraCustomDataName = strPara(0), .paraVarious = strPara(1), .paraReplaceValue = ""}
            frm.Show()
            Assert.Equal(CBool(strPara(2)), frm.cmdOK.Enabled)
            ' Each form is closed before the next case opens a new one.
            frm.Close()
        Next
    End Sub
End Class
