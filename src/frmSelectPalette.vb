''' <summary>
''' Lets the user pick a diagram type and set the default palette name stored for it. On load, the
''' combo box is bound to diagram types queried with UseType "1", and the first row's DefaultPalette
''' fills the text box. Changing the selection copies that row's DefaultPalette, and the
''' load-default button copies its SystemDefaultPalette. OK validates the name, writes it inside a
''' transaction, rebinds the combo, reports the result and closes.
''' </summary>
Public Class frmSelectPalette

    ''' <summary>
    ''' Holds the query parameters for the diagram-type lookup, then is replaced by the update
    ''' parameters in cmdOK_Click.
    ''' </summary>
    Private SelectPaletteData As Hashtable

    Private Sub frmSelectPalette_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        init()
    End Sub

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Private Sub init()
        setDiagramTypeFiles()

        Dim DiagramType As DataTable = CType(cmbDiagramType.DataSource, BindingSource).DataSource
        ' Expects the query to return at least one row, because Rows(0) fails on an empty table.
        cmbDiagramType.SelectedValue = DiagramType.Rows(0).Item("Id")
        txtPaletteName.Text = DiagramType.Rows(0).Item("DefaultPalette")
    End Sub

    Private Sub setDiagramTypeFiles()
        ''Bindingデータの取得
        SelectPaletteData = New Hashtable
        SelectPaletteData("UseType") = "1"
        With cmbDiagramType
            .DataSource = clsCommon.DataSource.getBindingSource(clsSQLExec.Query.getDiagramType(SelectPaletteData))
            .DisplayMember = "Name"
            .ValueMember = "Id"
        End With
    End Sub

    Private Sub cmbDiagramType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDiagramType.SelectionChangeCommitted
        Dim DiagramType As DataTable = CType(cmbDiagramType.DataSource, BindingSource).DataSource
        Dim row() As DataRow
        ' The combo only exposes Id, so the full row is found by filtering the bound table on the
        ' selected Id.
        row = DiagramType.Select("Id=" & cmbDiagramType.SelectedValue.ToString)
        If row.Count > 0 Then
            txtPaletteName.Text = row(0).Item("DefaultPalette")
        End If
    End Sub

    Private Sub cmdLoadDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDefault.Click
        Dim DiagramType As DataTable = CType(cmbDiagramType.DataSource, BindingSource).DataSource
        Dim row() As DataRow
        row = DiagramType.Select("Id=" & cmbDiagramType.SelectedValue.ToString)
        If row.Count > 0 Then
            txtPaletteName.Text = row(0).Item("SystemDefaultPalette")
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        gLogger.WriteInfo4StartMethod()

        ' OrElse lets an empty name skip InputCheck and be saved as empty. Any other name is saved
        ' only if InputCheck returns True.
        If Me.txtPaletteName.Text = "" OrElse InputCheck() Then
            SelectPaletteData = New Hashtable
            SelectPaletteData("Id") = cmbDiagramType.SelectedValue.ToString
            SelectPaletteData("Name") = cmbDiagramType.Text
            SelectPaletteData("DefaultPalette") = txtPaletteName.Text

            Try
                gDa.BeginTransaction()
                ''パレットの修正
                clsSQLExec.Update.updateDefalutPalette(SelectPaletteData)
                gDa.Commit(False)

                ' Rebinding replaces the data source and resets the selection, so the selected
                ' value is kept and restored afterwards. The new table then carries the saved
                ' DefaultPalette.
                Dim sVal As Object = cmbDiagramType.SelectedValue
                setDiagramTypeFiles()
                cmbDiagramType.SelectedValue = sVal

                clsCommon.MsgBoxCmn(clsCommon.emMesKind.Info, lblDiagramType.Text & vbTab & ":　" & cmbDiagramType.Text & vbCrLf & lblPalette.Text & vbTab & ":　" & txtPaletteName.Text & vbCrLf & vbCrLf & Me.Text & "を設定しました。", Nothing)

                Me.Close()
            Catch ex As Exception
                ' After rolling back, the exception is rethrown, so the form stays open and the
                ' end-of-method log entry is not written.
                gDa.Rollback()
                Throw
            End Try

            gLogger.WriteInfo4EndMethod()
        End If
    End Sub

    Private Function InputCheck() As Boolean
        gLogger.WriteInfo4StartMethod()

        ' For example, "ABC.DEF" splits into two parts, each checked by IsFileNameCheck, while
        ' "ABC" or "A.B.C" gives a part count other than 2 and shows the format warning.
        Dim pArray() As String = Split(Me.txtPaletteName.Text, ".")

        InputCheck = False
        If pArray.Length <> 2 Then
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, vbCrLf & "コレクション(ECF)名" & "." & "サブジェクト(SBJ)名" & vbCrLf & "を入力してください。", Nothing)
        Else
            For Each pString As String In pArray
                If Not clsCommon.IsFileNameCheck(pString) Then
                    clsCommon.MsgBoxCmn(clsCommon.emMesKind.Warn, "入力内容が不正です。", Nothing)
                    ' Returns False at the first part that fails, showing only one warning.
                    Return InputCheck
                End If
            Next
            InputCheck = True
        End If
    End Function

End Class
