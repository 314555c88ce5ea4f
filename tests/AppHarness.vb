Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Sets the program up as clsStartApp does (shipped settings, logger, default configuration
''' extracted, gDa connected) in a throwaway config folder, and answers the program's message boxes.
''' </summary>
Public Class AppHarness

    ''' <summary>Texts of the message boxes the program showed.</summary>
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next question boxes (True = Yes/OK); Yes when empty.</summary>
    Public Shared ReadOnly Answers As New Queue(Of Boolean)
    Private Shared ReadOnly pDialogActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private Shared pTimer As Timer
    Private Shared pDialogError As Exception
    Private Shared pHome As String

    ''' <summary>A fresh HOME-like config folder and a clean registry, then the start-up steps.</summary>
    Public Shared Sub StartFresh(Optional p_strProduct As String = "BPR")
        Finish()
        Answers.Clear()
        pHome = Path.Combine(Path.GetTempPath(), "prodm-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(pHome)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", pHome)
        Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\ProDMAdministratorkit_" & p_strProduct, False)
        ProDMCommonAddin.clsRegistry.DistributeInfo.setTestFolder(p_strProduct, "")
        Start(p_strProduct)
    End Sub

    ''' <summary>The start-up steps of clsStartApp.startApplication up to the main menu.</summary>
    Public Shared Sub Start(Optional p_strProduct As String = "BPR")
        Stop_()
        Messages.Clear()
        pDialogActions.Clear()
        gProductName = p_strProduct
        clsRegistry.APPNAME_SUB = p_strProduct
        log4net.Config.XmlConfigurator.Configure(New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log4net_" & p_strProduct & ".config")))
        gLogger = New clsLogger
        gCommon = New ProDMCommon.clsCommon
        gSe = New ConfigSetting("Settings_" & p_strProduct & ".xml", "")
        ' %exeDir% is the test host's folder here: point the files beside the program at this folder
        For Each strName As String In {"DefaultDistFile", "DicExcelFileTemplate"}
            gSe(strName) = CStr(gSe(strName)).Replace(Application.StartupPath, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        Next
        Localize = New ConfigSetting("Localize.xml", "")
        ControlInputLength = New ConfigSetting("ControlInputLength.xml", "")
        ControlImeMode = New ConfigSetting("ControlImeMode.xml", "")
        WatchDialogs()
        RemoveHandler Application.ThreadException, AddressOf onThreadException
        AddHandler Application.ThreadException, AddressOf onThreadException
        Try
            GetType(clsStartApp).GetMethod("copyConfigData", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
        gDa = New clsDataAccess(gSe.DBProvider)
        gDa.LoggerProvider = gLogger
        gDa.Connect(gSe.DBConnString)
    End Sub

    ''' <summary>Adds the rows of Fixtures.sql that only some tests' branches need.</summary>
    Public Shared Sub ApplyFixtures()
        gDa.CreateCommand().Execute(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Fixtures.sql")))
    End Sub

    ''' <summary>Ends a test: Stop_, then removes the config folder that StartFresh made.</summary>
    Public Shared Sub Finish()
        Try
            Stop_()
        Finally
            If pHome IsNot Nothing Then Directory.Delete(pHome, True)
            pHome = Nothing
        End Try
    End Sub

    ''' <summary>Closes every open form and the connection, then rethrows what a dialog action or window message threw.</summary>
    Public Shared Sub Stop_()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
            objForm.Dispose()
        Next
        If gDa IsNot Nothing Then
            Try
                gDa.Disconnect()
            Catch
            End Try
            gDa = Nothing
        End If
        If pDialogError IsNot Nothing Then
            Dim ex As Exception = pDialogError
            pDialogError = Nothing
            Throw New Exception("dialog action or window message failed", ex)
        End If
    End Sub

    ''' <summary>Keeps what a window message threw (e.g. a paint; the program's own handler would end it) for Stop_.</summary>
    Private Shared Sub onThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        If pDialogError Is Nothing Then pDialogError = e.Exception
    End Sub

    ''' <summary>Runs p_action on the next shown form of type T (e.g. a dialog opened with ShowDialog),
    ''' posted to the dialog's own loop so that message boxes and dialogs it raises are answered too;
    ''' then closes the dialog if still open. What the action throws (the loop would swallow it) is
    ''' rethrown by Stop_ (through Finish in each test's Dispose).</summary>
    Public Shared Sub OnDialog(Of T As Form)(p_action As Action(Of T))
        pDialogActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T),
            Sub(f)
                Try
                    p_action(CType(f, T))
                Catch ex As Exception
                    If pDialogError Is Nothing Then pDialogError = ex
                Finally
                    If f.Visible Then f.Close()
                End Try
            End Sub))
    End Sub

    ''' <summary>Answers the next file dialog with p_strPath (Mono's dialog form, through its Open button handler,
    ''' once its view shows the file's folder: a view folder that does not exist would be refused first).</summary>
    Public Shared Sub PickFile(p_strPath As String)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                     If f.Visible AndAlso f.GetType.Name = "DialogForm" Then
                                         tmr.Stop()
                                         Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                                         Dim dlg As Object = f.GetType.GetField("owner", flags).GetValue(f)
                                         Dim objView As Object = GetType(FileDialog).GetField("mwfFileView", flags).GetValue(dlg)
                                         objView.GetType.GetMethod("ChangeDirectory", flags Or BindingFlags.Public, Nothing, {GetType(Object), GetType(String), GetType(String)}, Nothing) _
                                             .Invoke(objView, {Nothing, Path.GetDirectoryName(p_strPath), GetType(FileDialog).GetProperty("CustomFilter", flags).GetValue(dlg)})
                                         CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = p_strPath
                                         GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(dlg, {Nothing, EventArgs.Empty})
                                         Return
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Starts the timer that answers message boxes and runs the dialog actions.</summary>
    Public Shared Sub WatchDialogs()
        If pTimer IsNot Nothing Then Return
        pTimer = New Timer With {.Interval = 30}
        AddHandler pTimer.Tick, AddressOf onTick
        pTimer.Start()
    End Sub

    Private Shared Sub onTick(sender As Object, e As EventArgs)
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not objForm.Visible Then Continue For
            If objForm.GetType.Name = "MessageBoxForm" Then
                Dim fld As FieldInfo = objForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(fld.GetValue(objForm)))
                Dim blAnswer As Boolean = If(Answers.Count > 0, Answers.Dequeue(), True)
                Dim objButtons = objForm.Controls.OfType(Of Button).ToList
                Dim objResult As DialogResult = If(blAnswer, DialogResult.Yes, DialogResult.No)
                If Not objButtons.Any(Function(b) b.DialogResult = objResult OrElse b.Text = objResult.ToString) Then objResult = If(blAnswer, DialogResult.OK, DialogResult.Cancel)
                objForm.DialogResult = objResult
                Return
            End If
            Dim intIndex As Integer = pDialogActions.FindIndex(Function(kv) kv.Key Is objForm.GetType)
            If intIndex >= 0 AndAlso objForm.Modal Then
                Dim objAction As Action(Of Form) = pDialogActions(intIndex).Value
                pDialogActions.RemoveAt(intIndex)
                objForm.BeginInvoke(New MethodInvoker(Sub() objAction(objForm)))
                Return
            End If
        Next
    End Sub

    ''' <summary>Pumps messages until p_fncDone or the time-out.</summary>
    Public Shared Sub WaitUntil(p_fncDone As Func(Of Boolean), Optional p_intMs As Integer = 5000)
        Dim dtEnd As Date = Now.AddMilliseconds(p_intMs)
        While Not p_fncDone() AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The first cell of a query, as text.</summary>
    Public Shared Function Value(p_strSql As String) As String
        Return Query(p_strSql).Rows(0)(0).ToString
    End Function

    ''' <summary>Every row of a query as "a,b", the rows joined by ";".</summary>
    Public Shared Function Rows(p_strSql As String) As String
        Return String.Join(";", Query(p_strSql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    ''' <summary>Right-clicks a node as the user does: the cursor over it, then MouseDown; returns the tree's menu.</summary>
    Public Shared Function RightClick(p_tree As TreeView, p_node As TreeNode) As ContextMenuStrip
        p_node.EnsureVisible()
        Dim pt As New Point(p_node.Bounds.X + 3, p_node.Bounds.Y + p_node.Bounds.Height \ 2)
        Cursor.Position = p_tree.PointToScreen(pt)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(p_tree, {New MouseEventArgs(MouseButtons.Right, 1, pt.X, pt.Y, 0)})
        Assert.Same(p_node, p_tree.SelectedNode)
        Return p_tree.ContextMenuStrip
    End Function

    ''' <summary>Runs a query on the connected database.</summary>
    Public Shared Function Query(p_strSql As String) As DataTable
        Dim cmd As clsDataCommand = gDa.CreateCommand()
        cmd.Fill(p_strSql)
        Return cmd.Table
    End Function
End Class
