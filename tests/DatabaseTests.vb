Imports System.Data.Common
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>Issue "Database: schema, seed data and the SQL texts; palette selection".</summary>
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance of this class for each Fact and disposes it afterwards, so
    ''' Finish runs after every test. It closes the forms and the connection, deletes the config
    ''' folder and rethrows anything a dialog action or window message threw.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AppHarness.Finish()
    End Sub

    <Fact>
    Public Sub PaletteIsLoadedFromDefaultAndSaved()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmSelectPalette
        frm.Show()
        ' The combo is bound through a BindingSource, and its DataSource is the diagram-type
        ' DataTable whose rows supply Id, Name and SystemDefaultPalette below.
        Dim dtTypes As DataTable = CType(frm.cmbDiagramType.DataSource, BindingSource).DataSource
        Dim drLast As DataRow = dtTypes.Rows(dtTypes.Rows.Count - 1)
        frm.cmbDiagramType.SelectedValue = drLast("Id")
        ' Loading the default must put the selected row's SystemDefaultPalette into the name box,
        ' so the assert compares the two directly.
        frm.cmdLoadDefault.PerformClick()
        Assert.Equal(drLast("SystemDefaultPalette").ToString, frm.txtPaletteName.Text)

        frm.txtPaletteName.Text = "MyCollection.MySubject"
        frm.cmdOK.PerformClick()
        ' StartFresh emptied Answers, so AppHarness answers the confirm box with Yes/OK.
        ' Messages.Last is that box's text, which names the type after a tab and a full-width
        ' colon.
        Assert.Contains("図形タイプ" & vbTab & ":　" & drLast("Name").ToString & vbCrLf, AppHarness.Messages.Last)
        Assert.Contains("MyCollection.MySubject", AppHarness.Messages.Last)
        ' The answered confirmation must have written the new name to that DiagramType row.
        Assert.Equal("MyCollection.MySubject", AppHarness.Query("SELECT DefaultPalette FROM DiagramType WHERE Id = " & drLast("Id").ToString).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub PaletteNameMustBeTwoValidPartsOrEmpty()
        AppHarness.StartFresh("BPR")
        Dim frm As New frmSelectPalette
        frm.Show()
        Dim strId As String = frm.cmbDiagramType.SelectedValue.ToString
        Dim strBefore As String = AppHarness.Query("SELECT DefaultPalette FROM DiagramType WHERE Id = " & strId).Rows(0)(0)
        ' The three names cover one part, three parts and a forbidden character. Each must keep
        ' the form open and leave the stored palette unchanged.
        For Each strBad As String In {"OnlyOnePart", "A.B.C", "Bad*Name.Subject"}
            frm.txtPaletteName.Text = strBad
            frm.cmdOK.PerformClick()
            Assert.True(frm.Visible)
            Assert.Equal(strBefore, AppHarness.Query("SELECT DefaultPalette FROM DiagramType WHERE Id = " & strId).Rows(0)(0))
        Next
        ' The indexes assume one message per rejected name: index 0 comes from "OnlyOnePart" and
        ' index 2 from "Bad*Name.Subject".
        Assert.Contains("サブジェクト", AppHarness.Messages(0))
        Assert.Contains("不正", AppHarness.Messages(2))

        ' An empty name is accepted and stored as an empty string, not refused.
        frm.txtPaletteName.Text = ""
        frm.cmdOK.PerformClick()
        Assert.Equal("", AppHarness.Query("SELECT DefaultPalette FROM DiagramType WHERE Id = " & strId).Rows(0)(0))
    End Sub

    ''' <summary>Every SQL resource compiles against the shipped schema (EXPLAIN: prepared, not run).</summary>
    <Fact>
    Public Sub EverySqlResourceCompilesAgainstTheShippedSchema()
        AppHarness.StartFresh("BPR")
        Dim strDb As String = Path.Combine(gSe.AdminKitConfigFolder, "definition.db3")
        ' The copy becomes the "old" database, which is cut back below to the state before the
        ' added tables and columns.
        Dim strOld As String = strDb & ".old.db3"
        File.Copy(strDb, strOld)
        Dim objFactory As DbProviderFactory = DbProviderFactories.GetFactory(gSe.DBProvider)
        Dim objNames = GetType(ProDMAdminkit.My.Resources.Resources).GetProperties(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public) _
                        .Where(Function(p) p.PropertyType Is GetType(String)).ToList
        ' The count pins the number of string resources at 100, so adding or removing one fails
        ' here until this number changes.
        Assert.Equal(100, objNames.Count)
        ' replaceKeyWordStr is non-public, so it is reached through reflection to expand
        ' ##ExCustomDataNames## before compiling.
        Dim fncReplace As MethodInfo = GetType(clsSQLExec.Query).GetMethod("replaceKeyWordStr", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim lstErrors As New List(Of String)
        Using cnNew As DbConnection = objFactory.CreateConnection(), cnOld As DbConnection = objFactory.CreateConnection()
            cnNew.ConnectionString = "Data Source=" & strDb : cnNew.Open()
            cnOld.ConnectionString = "Data Source=" & strOld : cnOld.Open()
            ' the configuration before the Ver500 steps, for the texts that add those parts
            For Each strDdl As String In {"DROP TABLE GroupItemCrossMatrix", "DROP TABLE ItemCrossMatrix", "ALTER TABLE DiagramType DROP COLUMN SystemDefaultPalette", "ALTER TABLE DiagramType DROP COLUMN DeleteFlag"}
                Using cmd As DbCommand = cnOld.CreateCommand() : cmd.CommandText = strDdl : cmd.ExecuteNonQuery() : End Using
            Next
            For Each objProp In objNames
                Dim strSql As String = CStr(objProp.GetValue(Nothing))
                If strSql Is Nothing Then lstErrors.Add(objProp.Name & ": missing") : Continue For
                If strSql.Contains("##ExCustomDataNames##") Then strSql = CStr(fncReplace.Invoke(Nothing, {strSql}))
                ' Resources named like Create*CrossMatrix or AddColumnDiagramType_* create the
                ' tables and columns dropped above. They can only compile against the old copy;
                ' all other resources use the current schema.
                Dim cn As DbConnection = If(objProp.Name Like "Create*CrossMatrix" OrElse objProp.Name Like "AddColumnDiagramType_*", cnOld, cnNew)
                ' Each text is split on every ';' and blank pieces are skipped, so each remaining
                ' statement is checked on its own.
                For Each strStatement As String In strSql.Split(";"c).Where(Function(s) s.Trim <> "")
                    Try
                        Using cmd As DbCommand = cn.CreateCommand()
                            ' The EXPLAIN prefix only prepares the statement and plans it, so data
                            ' statements change nothing. Unknown tables, unknown columns or bad
                            ' syntax still raise an error.
                            cmd.CommandText = "EXPLAIN " & strStatement
                            For Each objMatch As Match In Regex.Matches(strStatement, "@\w+")
                                ' Each distinct @name gets exactly one DBNull parameter; for
                                ' example "@Id … @Id" adds @Id once.
                                If Not cmd.Parameters.Contains(objMatch.Value) Then
                                    Dim objParam As DbParameter = cmd.CreateParameter()
                                    objParam.ParameterName = objMatch.Value
                                    objParam.Value = DBNull.Value
                                    cmd.Parameters.Add(objParam)
                                End If
                            Next
                            cmd.ExecuteReader().Dispose()
                        End Using
                    Catch ex As Exception
                        ' Failures are collected rather than thrown, so one run lists every
                        ' failing resource by its property name.
                        lstErrors.Add(objProp.Name & ": " & ex.Message)
                    End Try
                Next
            Next
        End Using
        Assert.Empty(lstErrors)
    End Sub
End Class
