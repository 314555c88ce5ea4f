Imports System.IO.Compression

''' <summary>Issue "Distribution files": create, import, version update, restore after an abnormal end.</summary>
Public Class DistFileTests
    Implements IDisposable

    ''' <summary>
    ''' A per-instance folder that holds templates, staged copies and packages. It is created in the
    ''' constructor and removed with everything in it by Dispose.
    ''' </summary>
    Private ReadOnly pTemp As String = Path.Combine(Path.GetTempPath(), "distfile-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(pTemp)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
        Directory.Delete(pTemp, True)
    End Sub

    ''' <summary>Fills the create screen and clicks OK.</summary>
    Private Shared Function create(p_strSavePath As String, Optional p_strTemplate As String = Nothing) As frmDistFileCreate
        Dim frm As New frmDistFileCreate
        frm.Show()
        frm.txtCreator.Text = "山田"
        frm.txtComment.Text = "第1版"
        frm.txtSavePath.Text = p_strSavePath
        If p_strTemplate IsNot Nothing Then
            ' The template row is added straight to the grid's DataTable as a file name and a full
            ' path. The grid's DataSource must therefore be a DataTable with those two columns.
            Dim dt As DataTable = frm.dgvTemplate.DataSource
            dt.Rows.Add(Path.GetFileName(p_strTemplate), p_strTemplate)
        End If
        frm.cmdOK.PerformClick()
        Return frm
    End Function

    ''' <summary>Fills the import screen with a path (or "default") and clicks OK.</summary>
    Private Shared Function import(p_strPath As String) As frmDistFileImport
        Dim frm As New frmDistFileImport
        frm.Show()
        frm.txtDistributionFilePath.Text = p_strPath
        frm.cmdOK.PerformClick()
        Return frm
    End Function

    Private Shared Function configVersion() As String
        ' Reads the version element of distributionInfo.xml in the live config folder.
        Return New clsDistributionInfo(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"))._version
    End Function

    ''' <summary>
    ''' Turns a definition.db3 into a 4.x one: no cross-matrix tables, no DiagramType.SystemDefaultPalette
    ''' and DeleteFlag, the dictionary group ID under its old name, per-shape formulas not yet copied.
    ''' </summary>
    Private Shared Sub makeOldDatabase(p_strDb As String)
        Dim objDa As New clsDataAccess(gSe.DBProvider)
        objDa.Connect("Data Source=" & p_strDb & ";Version=3")
        ' The statements run in order on the given file only. They remove both cross-matrix tables
        ' and two DiagramType columns, and rename the group ID to DictionaryGroupId: Name and
        ' CustomDataName in GroupItem and Item, but CustomDataName alone in DictionaryData. They
        ' also blank Format on Type 101 items, which assertCurrentVersion expects to be filled
        ' again as "[数量]*2".
        For Each strSql As String In {"DROP TABLE GroupItemCrossMatrix", "DROP TABLE ItemCrossMatrix",
                "ALTER TABLE DiagramType DROP COLUMN SystemDefaultPalette", "ALTER TABLE DiagramType DROP COLUMN DeleteFlag",
                "UPDATE GroupItem SET Name = 'DictionaryGroupId', CustomDataName = 'DictionaryGroupId' WHERE CustomDataName = 'bp_DictionaryGroupID'",
                "UPDATE Item SET Name = 'DictionaryGroupId', CustomDataName = 'DictionaryGroupId' WHERE CustomDataName = 'bp_DictionaryGroupID'",
                "UPDATE DictionaryData SET CustomDataName = 'DictionaryGroupId' WHERE CustomDataName = 'bp_DictionaryGroupID'",
                "UPDATE Item SET Format = '' WHERE Type = 101"}
            objDa.CreateCommand().Execute(strSql)
        Next
        objDa.Disconnect()
    End Sub

    ''' <summary>A package of the current configuration as the program makes it, with the given info values.</summary>
    Private Function makePackage(p_strVersion As String, p_strProductVersion As String, Optional p_blOldDatabase As Boolean = False) As String
        ' Copies the config folder to a unique stage folder under ConfigData and edits only the
        ' copied distributionInfo.xml, so the live configuration is untouched. The zip of the
        ' stage folder is written beside it, so its entries start with "ConfigData/".
        Dim strStage As String = Path.Combine(pTemp, Guid.NewGuid.ToString("N"))
        My.Computer.FileSystem.CopyDirectory(gSe.AdminKitConfigFolder, Path.Combine(strStage, "ConfigData"))
        Dim strInfo As String = Path.Combine(strStage, "ConfigData", "distributionInfo.xml")
        clsXMLUtil.editFileElementValue(strInfo, "version", p_strVersion)
        clsXMLUtil.editFileElementValue(strInfo, "ProductVersion", p_strProductVersion)
        ' The old-database change is applied to the staged copy before zipping, so only the
        ' package carries the 4.x schema.
        If p_blOldDatabase Then makeOldDatabase(Path.Combine(strStage, "ConfigData", "definition.db3"))
        ZipFile.CreateFromDirectory(strStage, strStage & ".igb")
        Return strStage & ".igb"
    End Function

    ''' <summary>The database and distributionInfo.xml are those of the current version.</summary>
    Private Shared Sub assertCurrentVersion()
        ' After an update the stored version equals the program's, and no restore folder is left
        ' behind.
        Assert.Equal(gSe.ProDMVersion, configVersion())
        Assert.False(Directory.Exists(gSe.AdminKitRestoreFolder))
        Assert.Equal("0", AppHarness.Value("SELECT COUNT(*) FROM GroupItemCrossMatrix"))
        Assert.Equal("0", AppHarness.Value("SELECT COUNT(*) FROM ItemCrossMatrix"))
        ' Diagram type 2 has a SystemDefaultPalette copied from DefaultPalette and a DeleteFlag of
        ' 0, which shows that the dropped columns were added back and filled.
        Assert.Equal("Custom.Risk/Custom.Risk/0", AppHarness.Value("SELECT DefaultPalette || '/' || SystemDefaultPalette || '/' || DeleteFlag FROM DiagramType WHERE Id = 2"))
        ' system data: the dictionary group ID under its new name, the formulas in the shapes' items
        Assert.Equal("0", AppHarness.Value("SELECT COUNT(*) FROM (SELECT CustomDataName FROM GroupItem UNION ALL SELECT CustomDataName FROM Item UNION ALL SELECT CustomDataName FROM DictionaryData) WHERE CustomDataName = 'DictionaryGroupId'"))
        ' Item 9 of shape 1002 carries the new group-ID name in both Name and CustomDataName, with
        ' a length of 20.
        Assert.Equal("bp_DictionaryGroupID/bp_DictionaryGroupID/20", AppHarness.Value("SELECT Name || '/' || CustomDataName || '/' || Length FROM Item WHERE ShapeId = 1002 AND Id = 9"))
        Assert.Equal("2", AppHarness.Value("SELECT COUNT(*) FROM DictionaryData WHERE CustomDataName = 'bp_DictionaryGroupID'"))
        Assert.Equal("[数量]*2", AppHarness.Value("SELECT Format FROM Item WHERE ShapeId = 1001 AND Id = 23"))
    End Sub

    <Fact>
    Public Sub CreateThenImportRoundTrip()
        AppHarness.StartFresh("BPR")
        ' Names group shape 2 "packaged" before the package is made. It is renamed "changed"
        ' later, so finding "packaged" after the import proves the package's configuration
        ' replaced the live one.
        AppHarness.Query("UPDATE GroupShape SET Name = 'packaged' WHERE Id = 2")
        Dim strTemplate As String = Path.Combine(pTemp, "flow.igt")
        File.WriteAllText(strTemplate, "template")
        Dim strSave As String = Path.Combine(pTemp, "dist")

        Dim frmCreate As frmDistFileCreate = create(strSave, strTemplate)
        ' On success the create screen hides itself.
        Assert.Equal("定義ファイルを作成しました。 作成したファイルをユーザーへ配布してください。", AppHarness.Messages.Last)
        Assert.False(frmCreate.Visible)
        Using objZip As ZipArchive = ZipFile.OpenRead(strSave & ".igb")
            ' Backslashes are turned into slashes, so the entry names compare whichever separator
            ' the zip stored.
            Dim lstEntries = objZip.Entries.Select(Function(e) e.FullName.Replace("\", "/")).ToList
            Assert.Contains("distributionInfo.xml", lstEntries)
            Assert.Contains("ConfigData/definition.db3", lstEntries)
            Assert.Contains("ConfigData/distributionInfo.xml", lstEntries)
            Assert.Contains("Template/flow.igt", lstEntries)
        End Using
        ' A successful create leaves exactly one package copy in the history folder.
        Assert.Single(Directory.GetFiles(gSe.AdminKiHistoryFolder, "*.igb"))
        ' The save path was typed without an extension. The registry keeps it with ".igb" added,
        ' and that completed value is what the next screen shows.
        Assert.Equal(strSave & ".igb", clsRegistry.getValue("frmDistFileCreate", "txtSavePath"))
        ' the next create screen shows the three entries again
        Dim frmAgain As New frmDistFileCreate
        frmAgain.Show()
        Assert.Equal({"山田", "第1版", strSave & ".igb"}, {frmAgain.txtCreator.Text, frmAgain.txtComment.Text, frmAgain.txtSavePath.Text})
        frmAgain.Close()

        ' import from the main menu: the package's configuration comes back; the bundled template is not saved (No)
        AppHarness.Query("UPDATE GroupShape SET Name = 'changed' WHERE Id = 2")
        ' Answers are used in the order the questions come: True for the first question during the
        ' import, False for the second.
        AppHarness.Answers.Enqueue(True)
        AppHarness.Answers.Enqueue(False)
        Dim blClosed As Boolean
        AppHarness.OnDialog(Of frmDistFileImport)(Sub(f)
                                                      f.txtDistributionFilePath.Text = strSave & ".igb"
                                                      ' The FormClosing handler records whether OK closed
                                                      ' the dialog. If it did not, the handler closes it
                                                      ' so the test does not leave it open, and blClosed
                                                      ' stays False for the assert.
                                                      AddHandler f.FormClosing, Sub() blClosed = True
                                                      f.cmdOK.PerformClick()
                                                      If Not blClosed Then f.Close()
                                                  End Sub)
        Dim frmMenu As New frmMainMenu
        frmMenu.Show()
        frmMenu.cmdDistFileImport.PerformClick()
        Assert.True(blClosed)
        ' The success message is second to last, and the list of bundled files follows it as the
        ' last message.
        Assert.Equal("配布ファイルの取り込みに成功しました。", AppHarness.Messages(AppHarness.Messages.Count - 2))
        Assert.StartsWith("取り込まれた配布ファイルには以下のファイルが同梱されています。", AppHarness.Messages.Last)
        Assert.Equal("packaged", AppHarness.Value("SELECT Name FROM GroupShape WHERE Id = 2"))
        Assert.Equal(strSave & ".igb", clsRegistry.getValue("frmDistFileImport", "txtDistributionFilePath"))
    End Sub

    <Fact>
    Public Sub CreateRefusesBadSavePathsAndOverwritesOnlyAfterConfirmation()
        AppHarness.StartFresh("BPR")
        Dim strExisting As String = Path.Combine(pTemp, "old.igb")
        File.WriteAllText(strExisting, "old")
        ' Each bad path must be refused with its own message, and the screen must stay visible so
        ' the entry can be corrected.
        For Each kv In {New KeyValuePair(Of String, String)("", "配布ファイルの保存先が指定されていません。"),
                        New KeyValuePair(Of String, String)(Path.Combine(pTemp, "a*b.igb"), "配布ファイル保存先のファイル名が不正です。"),
                        New KeyValuePair(Of String, String)(Path.Combine(pTemp, "none", "x.igb"), "指定された配布ファイルの保存先フォルダが存在しません。"),
                        New KeyValuePair(Of String, String)(Path.Combine(pTemp, "x.zip"), "配布ファイルには拡張子(.igb)のファイルを指定して下さい。")}
            Dim frm As frmDistFileCreate = create(kv.Key)
            Assert.Equal(kv.Value, AppHarness.Messages.Last)
            Assert.True(frm.Visible)
            frm.Close()
        Next
        ' an existing file: Cancel keeps it, OK replaces it
        AppHarness.Answers.Enqueue(False)
        create(strExisting).Close()
        Assert.Equal("ファイルは既に存在します。上書きしますか？", AppHarness.Messages.Last)
        Assert.Equal("old", File.ReadAllText(strExisting))
        Assert.False(Directory.Exists(gSe.AdminKiHistoryFolder))
        ' With no answer queued this time, the overwrite goes ahead and replaces the old content.
        create(strExisting)
        Assert.Equal("定義ファイルを作成しました。 作成したファイルをユーザーへ配布してください。", AppHarness.Messages.Last)
        Assert.NotEqual("old", File.ReadAllText(strExisting))
    End Sub

    <Fact>
    Public Sub ImportShowsInfoAndRefusesOtherProductOrIncompatibleVersion()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmDistFileImport
        frm.Show()
        ' The default button fills the path with "default" and shows the version, product version
        ' and creator of the live configuration.
        frm.cmdLoadDefault.PerformClick()
        Assert.Equal({"default", "5.0.0", "BPR 5.0.0", "ProDM"}, {frm.txtDistributionFilePath.Text, frm.txtVersion.Text, frm.txtProductVersion.Text, frm.txtCreator.Text})
        frm.Close()
        ' a package picked with the browse button, its creation date with a one-digit era year
        clsXMLUtil.editFileElementValue(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"), "createdate", "H9.03.02 10:20:30")
        frm = New frmDistFileImport
        frm.Show()
        AppHarness.PickFile(makePackage("5.0.0", "BPR@5.0.0"))
        frm.cmdDistributionFilePath.PerformClick()
        Assert.Equal("1997/03/02 10:20:30", frm.txtCreateDate.Text)
        frm.Close()

        AppHarness.Query("UPDATE GroupShape SET Name = 'mine' WHERE Id = 2")
        ' The product version is "product@version". The three packages are for another product, a
        ' newer version and an older one. Each is refused, the screen stays open, and group shape
        ' 2 keeps the name "mine".
        For Each kv In {New KeyValuePair(Of String, String)(makePackage("5.0.0", "HACCP@5.0.0"), "指定された配布ファイルは別製品用の為、取込出来ません。"),
                        New KeyValuePair(Of String, String)(makePackage("9.0.0", "BPR@9.0.0"), "指定された配布ファイルは互換性のないバージョンで作られています。"),
                        New KeyValuePair(Of String, String)(makePackage("3.0.0", "BPR@3.0.0"), "指定された配布ファイルは互換性のないバージョンで作られています。")}
            frm = import(kv.Key)
            Assert.Equal(kv.Value, AppHarness.Messages.Last)
            Assert.True(frm.Visible)
            Assert.Equal("mine", AppHarness.Value("SELECT Name FROM GroupShape WHERE Id = 2"))
            frm.Close()
        Next

        ' the default package replaces the configuration
        import("default")
        Assert.Equal("配布ファイルの取り込みに成功しました。", AppHarness.Messages.Last)
        Assert.Equal("業務", AppHarness.Value("SELECT Name FROM GroupShape WHERE Id = 2"))
    End Sub

    <Fact>
    Public Sub ImportOfOlderPackageUpdatesItToCurrentVersion()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        ' A 4.0.0 package with the older schema is accepted, and its configuration is brought up
        ' to the current version during the import.
        Dim strPackage As String = makePackage("4.0.0", "BPR@4.0.0", True)
        import(strPackage)
        Assert.Equal("配布ファイルの取り込みに成功しました。", AppHarness.Messages.Last)
        assertCurrentVersion()
    End Sub

    <Fact>
    Public Sub StartOnOlderConfigurationUpdatesIt()
        AppHarness.StartFresh("BPR")
        AppHarness.ApplyFixtures()
        ' The app is stopped before the database file and version are changed on disk. The next
        ' Start then finds an older configuration and updates it at start-up.
        AppHarness.Stop_()
        makeOldDatabase(Path.Combine(gSe.AdminKitConfigFolder, "definition.db3"))
        clsXMLUtil.editFileElementValue(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"), "version", "4.2.0")
        AppHarness.Start("BPR")
        assertCurrentVersion()
        ' The start-up update also rewrites the product version in distributionInfo.xml.
        Assert.Equal(gSe.ProductVersion, New clsDistributionInfo(Path.Combine(gSe.AdminKitConfigFolder, "distributionInfo.xml"))._productversion)
    End Sub

    <Fact>
    Public Sub RestoreFolderAtStartIsRestoredOnYesAndResetToDefaultOnNo()
        AppHarness.StartFresh("BPR")
        AppHarness.Query("UPDATE GroupShape SET Name = 'backup' WHERE Id = 2")
        ' The restore folder holds a copy of the configuration with the name "backup". The later
        ' change to "half done" stands for work left unfinished by an abnormal end.
        My.Computer.FileSystem.CopyDirectory(gSe.AdminKitConfigFolder, gSe.AdminKitRestoreFolder)
        AppHarness.Query("UPDATE GroupShape SET Name = 'half done' WHERE Id = 2")

        AppHarness.Start("BPR")
        ' With no answer queued, the start-up prompt restores the copy. It is the only message,
        ' and the restore folder is removed afterwards.
        Assert.StartsWith("データを前回異常終了時前の状態に戻します。", AppHarness.Messages.Single)
        Assert.Equal("backup", AppHarness.Value("SELECT Name FROM GroupShape WHERE Id = 2"))
        Assert.False(Directory.Exists(gSe.AdminKitRestoreFolder))

        My.Computer.FileSystem.CopyDirectory(gSe.AdminKitConfigFolder, gSe.AdminKitRestoreFolder)
        AppHarness.Stop_()
        ' False declines the restore. The configuration is then reset to the default (name 業務),
        ' and the restore folder is removed as well.
        AppHarness.Answers.Enqueue(False)
        AppHarness.Start("BPR")
        Assert.Equal("業務", AppHarness.Value("SELECT Name FROM GroupShape WHERE Id = 2"))
        Assert.False(Directory.Exists(gSe.AdminKitRestoreFolder))
    End Sub
End Class
