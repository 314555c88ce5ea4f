''' <summary>Issue "Build, start and CI": start-up, main menu, test mode.</summary>
Public Class StartTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    ''' <summary>The start command: the built program under Mono with the product as its argument, in a fresh
    ''' home and working folder, extracts the configuration and loads the main menu (seen in its log).</summary>
    <Fact>
    Public Sub StartCommandExtractsTheConfigurationAndOpensTheMainMenu()
        ' The program path is derived by swapping tests/bin for src/bin in the test output folder.
        ' Both build outputs must therefore share the same layout below bin.
        Dim strExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory.Replace(Path.Combine("tests", "bin"), Path.Combine("src", "bin")), "ProDMAdminkit.exe")
        Dim strLogs As String = Path.Combine(Path.GetDirectoryName(strExe), "logs")
        ' Counts the lines marking the end of main menu load across all HACCP_* logs, and returns
        ' 0 while the logs folder is absent. FileShare.ReadWrite lets the read succeed while the
        ' running program still holds its log open for writing.
        Dim fncMenuLoads As Func(Of Integer) =
            Function() If(Not Directory.Exists(strLogs), 0, Directory.GetFiles(strLogs, "HACCP_*").Sum(
                Function(f)
                    Using r As New StreamReader(New FileStream(f, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                        Return Text.RegularExpressions.Regex.Matches(r.ReadToEnd(), "\[frmMainMenu\] \[frmMainMenu_Load\] \[END\]").Count
                    End Using
                End Function))
        ' Earlier runs may already have logged menu loads, so the test takes a baseline first and
        ' only accepts an increase.
        Dim intBefore As Integer = fncMenuLoads()
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "prodm-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strHome)
        Dim objStart As New ProcessStartInfo("mono", """" & strExe & """ HACCP") With {.UseShellExecute = False, .WorkingDirectory = strHome}
        objStart.EnvironmentVariables("HOME") = strHome
        objStart.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(strHome, ".config")
        Using objProcess As Process = Process.Start(objStart)
            Try
                AppHarness.WaitUntil(Function() objProcess.HasExited OrElse fncMenuLoads() > intBefore, 30000)
                Assert.True(fncMenuLoads() > intBefore)
                Assert.False(objProcess.HasExited)
                Assert.True(File.Exists(Path.Combine(strHome, ".config", "ProDM", "AdminKit_HACCP", "Config", "definition.db3")))
            Finally
                ' The process is killed and awaited before the temporary home is deleted, so no
                ' file in it is still held open.
                If Not objProcess.HasExited Then objProcess.Kill()
                objProcess.WaitForExit()
                Directory.Delete(strHome, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartExtractsDefaultsAndShowsLocalizedMenu()
        AppHarness.StartFresh("BPR")
        Assert.True(File.Exists(Path.Combine(gSe.AdminKitConfigFolder, "definition.db3")))
        ' A first start records FirstImportDate in the registry.
        Assert.NotEqual("", clsRegistry.getValue("StartApp", "FirstImportDate", "", False))
        Assert.True(AppHarness.Query("SELECT * FROM GroupShape").Rows.Count > 0)

        Dim frm As New frmMainMenu
        frm.Show()
        Assert.Equal("管理者キット メインメニュー", frm.Text)
        Assert.Equal("図形グループ別項目", frm.cmdGroupeShapeList.Text)
        Assert.Equal("BPR " & gSe("DisplayProductVersion").ToString, frm.lblAppVersionNo.Text)
        ' Under BPR the shape list and decision tree buttons are hidden.
        ' HaccpMenuOffersShapeListAndDecisionTree checks that they are shown under HACCP.
        Assert.False(frm.cmdShapeList.Visible)
        Assert.False(frm.cmdDecTreeMainte.Visible)

        ' a second start keeps the configuration
        AppHarness.Query("UPDATE GroupShape SET Name = 'kept' WHERE Id = 0")
        AppHarness.Start("BPR")
        Assert.Equal("kept", AppHarness.Query("SELECT Name FROM GroupShape WHERE Id = 0").Rows(0)(0))

        ' End closes the program's menu
        frm = New frmMainMenu
        frm.Show()
        frm.cmdEnd.PerformClick()
        Assert.False(frm.Visible)
    End Sub

    <Fact>
    Public Sub HaccpMenuOffersShapeListAndDecisionTree()
        AppHarness.StartFresh("HACCP")
        Dim frm As New frmMainMenu
        frm.Show()
        Assert.True(frm.cmdShapeList.Visible)
        Assert.True(frm.cmdDecTreeMainte.Visible)
        Assert.Equal("HACCP " & gSe("DisplayProductVersion").ToString, frm.lblAppVersionNo.Text)
    End Sub

    <Fact>
    Public Sub TestModeSwitchesOnAndOffAndEndResetsIt()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmMainMenu
        frm.Show()
        Assert.False(frm.lblTestModeOn.Visible)

        ' Each queued answer replies to the next confirmation. True accepts the switch and False
        ' declines it.
        AppHarness.Answers.Enqueue(True)
        frm.cmdSwitchTestMode.PerformClick()
        Assert.True(frm.lblTestModeOn.Visible)
        Assert.True(ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode("BPR"))

        ' declined: nothing changes
        AppHarness.Answers.Enqueue(False)
        frm.cmdSwitchTestMode.PerformClick()
        Assert.True(frm.lblTestModeOn.Visible)

        AppHarness.Answers.Enqueue(True)
        frm.cmdSwitchTestMode.PerformClick()
        Assert.False(frm.lblTestModeOn.Visible)
        Assert.False(ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode("BPR"))

        ' ending the program resets test mode
        AppHarness.Answers.Enqueue(True)
        frm.cmdSwitchTestMode.PerformClick()
        Assert.True(ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode("BPR"))
        ' The private shared exit handler is invoked by reflection, with a null sender and
        ' EventArgs.Empty, to act as program end. Test mode is on just before this and must be off
        ' afterwards.
        GetType(clsStartApp).GetMethod("Application_ApplicationExit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {Nothing, EventArgs.Empty})
        Assert.False(ProDMCommonAddin.clsRegistry.DistributeInfo.isTestMode("BPR"))
    End Sub

    <Fact>
    Public Sub SettingsOfColorAndSizeAreRead()
        Dim strFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources", "Xml", "Settings_Drawing.xml")
        ' The settings file is written into the output Resources/Xml folder. Each Type element
        ' makes "255,0,0" read back as a Color and "3,4" as a Size. The Finally block deletes the
        ' file even when an assertion fails.
        File.WriteAllText(strFile, "<Settings><Setting><Name>Back</Name><Value>255,0,0</Value><Type>System.Drawing.Color</Type></Setting>" &
                                   "<Setting><Name>Area</Name><Value>3,4</Value><Type>System.Drawing.Size</Type></Setting></Settings>")
        Try
            Dim objSettings As New ConfigSetting("Settings_Drawing.xml")
            Assert.Equal(Color.FromArgb(255, 0, 0), objSettings("Back"))
            Assert.Equal(New Size(3, 4), objSettings("Area"))
        Finally
            File.Delete(strFile)
        End Try
    End Sub
End Class
