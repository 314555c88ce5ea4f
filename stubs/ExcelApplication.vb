' Stand-in for Microsoft Excel's automation objects (ProgId "Excel.Application", driven late-bound by clsExcelBook), which can't be had here:
' only the members the dictionary export and import reach, with the workbook files (.xlsx) read and written through ClosedXML. No window is shown.
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace ExcelStandIn

    ''' <summary>
    ''' Excel本体。CreateObject("Excel.Application")で作成される
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application

        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As Workbooks
        ''' <summary>2007以降の版（保存時にFileFormatを指定させる）</summary>
        Public ReadOnly Property Version As String = "16.0"
        ''' <summary>Copyで記憶したセル範囲（貼り付け元）</summary>
        Friend Property Clipboard As Range

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>
        ''' コピー中か。Falseを設定するとコピー範囲を解除する
        ''' </summary>
        Public Property CutCopyMode As Object
            Get
                Return Clipboard IsNot Nothing
            End Get
            Set(value As Object)
                If Not CBool(value) Then Clipboard = Nothing
            End Set
        End Property

        ''' <summary>
        ''' 開いているブックを保存せずに閉じて終了する
        ''' </summary>
        Public Sub Quit()
            Workbooks.closeAll()
        End Sub
    End Class

    ''' <summary>
    ''' 開いているブックの一覧
    ''' </summary>
    Public Class Workbooks
        Private ReadOnly pApp As Application
        Private ReadOnly pBooks As New List(Of Workbook)

        Friend Sub New(p_objApp As Application)
            pApp = p_objApp
        End Sub

        ''' <summary>
        ''' ファイルを開く。ファイルが無ければ例外。ファイルはロードの間だけ読む
        ''' </summary>
        Public Function Open(p_strFileName As String) As Workbook
            Return addBook(New XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(p_strFileName))))
        End Function

        ''' <summary>
        ''' ファイルをテンプレートとして、未保存の新しいブックを作る
        ''' </summary>
        Public Function Add(p_strTemplate As String) As Workbook
            Return Open(p_strTemplate)
        End Function

        Private Function addBook(p_objBook As XLWorkbook) As Workbook
            Dim objBook As New Workbook(pApp, Me, p_objBook)
            pBooks.Add(objBook)
            Return objBook
        End Function

        Friend Sub remove(p_objBook As Workbook)
            pBooks.Remove(p_objBook)
        End Sub

        Friend Sub closeAll()
            For Each objBook As Workbook In pBooks.ToList
                objBook.Close()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' ブック
    ''' </summary>
    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Book As XLWorkbook
        Private ReadOnly pBooks As Workbooks

        Friend Sub New(p_objApp As Application, p_objBooks As Workbooks, p_objBook As XLWorkbook)
            App = p_objApp
            pBooks = p_objBooks
            Book = p_objBook
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        ''' <summary>
        ''' 名前を付けて保存する（.xlsx形式）
        ''' </summary>
        Public Sub SaveAs(p_strFileName As String, Optional FileFormat As Object = Nothing)
            ' FileFormat is ignored: ClosedXML always writes an .xlsx package, whereas Excel saves
            ' in the format the argument names.
            Book.SaveAs(p_strFileName)
        End Sub

        ''' <summary>
        ''' 保存せずに閉じる
        ''' </summary>
        Public Sub Close()
            Book.Dispose()
            pBooks.remove(Me)
        End Sub
    End Class

    ''' <summary>
    ''' ブックの全シート（非表示を含む）
    ''' </summary>
    Public Class Sheets
        Private ReadOnly pBook As Workbook

        Friend Sub New(p_objBook As Workbook)
            pBook = p_objBook
        End Sub

        ''' <summary>
        ''' シート名（大文字小文字を区別しない）または1から始まる位置でシートを返す。無ければCOMException
        ''' </summary>
        Default Public ReadOnly Property Item(p_objIndex As Object) As Worksheet
            Get
                Dim objSheet As IXLWorksheet = Nothing
                If TypeOf p_objIndex Is String Then
                    pBook.Book.TryGetWorksheet(CStr(p_objIndex), objSheet)
                ElseIf CInt(p_objIndex) >= 1 AndAlso CInt(p_objIndex) <= pBook.Book.Worksheets.Count Then
                    objSheet = pBook.Book.Worksheet(CInt(p_objIndex))
                End If
                If objSheet Is Nothing Then
                    ' DISP_E_BADINDEX, as Excel reports a missing sheet
                    Throw New COMException("インデックスが有効範囲にありません。", &H8002000B)
                End If
                Return New Worksheet(pBook, objSheet)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' シート
    ''' </summary>
    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(p_objBook As Workbook, p_objSheet As IXLWorksheet)
            Book = p_objBook
            Sheet = p_objSheet
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Book.App
            End Get
        End Property

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        ''' <summary>1から始まるシートの位置</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return Sheet.Position
            End Get
        End Property

        Public Property Visible As Object
            Get
                ' Returns True or False, where Excel returns the XlSheetVisibility number; a very
                ' hidden sheet reads False here.
                Return Sheet.Visibility = XLWorksheetVisibility.Visible
            End Get
            Set(value As Object)
                ' Any nonzero value shows the sheet, so xlSheetVeryHidden (2), which Excel keeps
                ' very hidden, makes it visible here.
                Sheet.Visibility = If(CBool(value), XLWorksheetVisibility.Visible, XLWorksheetVisibility.Hidden)
            End Set
        End Property

        ''' <summary>シート全体のセル（A1起点）</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        ''' <summary>
        ''' 2つの角のセルで囲まれた範囲
        ''' </summary>
        Public Function Range(p_objCell1 As Range, p_objCell2 As Range) As Range
            Return New Range(Me, Math.Min(p_objCell1.RowFrom, p_objCell2.RowFrom), Math.Min(p_objCell1.ColumnFrom, p_objCell2.ColumnFrom),
                             Math.Max(p_objCell1.RowTo, p_objCell2.RowTo), Math.Max(p_objCell1.ColumnTo, p_objCell2.ColumnTo))
        End Function

        ''' <summary>
        ''' 列範囲（"A:IV"の形式）
        ''' </summary>
        Public Function Columns(p_strColumns As String) As Range
            Dim strColumns() As String = p_strColumns.Split(":"c)
            Return New Range(Me, 1, XLHelper.GetColumnNumberFromLetter(strColumns(0)), XLHelper.MaxRowNumber,
                             XLHelper.GetColumnNumberFromLetter(strColumns(strColumns.Length - 1)))
        End Function

        ''' <summary>
        ''' シートを複写してAfterのシートの直後に置く（表示状態は複写元と同じ、名前は仮の名前）
        ''' </summary>
        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            ' Before is ignored and After is required; Excel places the copy ahead of Before, or
            ' in a new workbook when neither is given.
            Dim intNo As Integer = 2
            While Book.Book.Worksheets.Contains(Sheet.Name & " (" & intNo & ")")
                intNo += 1
            End While
            Dim objCopy As IXLWorksheet = Sheet.CopyTo(Sheet.Name & " (" & intNo & ")")
            objCopy.Position = CType(After, Worksheet).Sheet.Position + 1
            objCopy.Visibility = Sheet.Visibility
        End Sub

        Public Sub Delete()
            Sheet.Delete()
        End Sub

        ''' <summary>
        ''' このシートだけを選択し、アクティブにする
        ''' </summary>
        Public Sub [Select]()
            For Each objSheet As IXLWorksheet In Book.Book.Worksheets
                objSheet.TabSelected = False
            Next
            Sheet.SetTabActive()
            Sheet.TabSelected = True
        End Sub
    End Class

    ''' <summary>
    ''' セル範囲（1セル、ブロック、シート全体または列全体）
    ''' </summary>
    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly RowFrom As Integer
        Friend ReadOnly ColumnFrom As Integer
        Friend ReadOnly RowTo As Integer
        Friend ReadOnly ColumnTo As Integer

        Friend Sub New(p_objSheet As Worksheet, p_intRowFrom As Integer, p_intColumnFrom As Integer, p_intRowTo As Integer, p_intColumnTo As Integer)
            Sheet = p_objSheet
            RowFrom = p_intRowFrom
            ColumnFrom = p_intColumnFrom
            RowTo = p_intRowTo
            ColumnTo = p_intColumnTo
        End Sub

        ''' <summary>
        ''' 範囲の左上を(1, 1)とした1セル
        ''' </summary>
        Default Public ReadOnly Property Item(p_intRow As Integer, p_intColumn As Integer) As Range
            Get
                Return New Range(Sheet, RowFrom + p_intRow - 1, ColumnFrom + p_intColumn - 1, RowFrom + p_intRow - 1, ColumnFrom + p_intColumn - 1)
            End Get
        End Property

        Public Function Range(p_objCell1 As Range, p_objCell2 As Range) As Range
            Return Sheet.Range(p_objCell1, p_objCell2)
        End Function

        Public ReadOnly Property Row As Integer
            Get
                Return RowFrom
            End Get
        End Property

        ''' <summary>
        ''' 値。1セルはその値（空はNothing）、2セル以上のブロックは1から始まる2次元配列。
        ''' 設定は1つの値を全セルへ、1次元配列は各行の列順に。""とNothingはセルを空にする
        ''' </summary>
        Public Property Value As Object
            Get
                If RowFrom = RowTo AndAlso ColumnFrom = ColumnTo Then
                    Return getCellValue(RowFrom, ColumnFrom)
                End If
                Dim objValues As Array = Array.CreateInstance(GetType(Object), {RowTo - RowFrom + 1, ColumnTo - ColumnFrom + 1}, {1, 1})
                For intRow As Integer = RowFrom To RowTo
                    For intColumn As Integer = ColumnFrom To ColumnTo
                        objValues.SetValue(getCellValue(intRow, intColumn), intRow - RowFrom + 1, intColumn - ColumnFrom + 1)
                    Next
                Next
                Return objValues
            End Get
            Set(value As Object)
                Dim objArray As Array = TryCast(value, Array)
                For intRow As Integer = RowFrom To RowTo
                    For intColumn As Integer = ColumnFrom To ColumnTo
                        If objArray Is Nothing Then
                            setCellValue(intRow, intColumn, value)
                        ElseIf intColumn - ColumnFrom <= objArray.GetUpperBound(0) - objArray.GetLowerBound(0) Then
                            setCellValue(intRow, intColumn, objArray.GetValue(objArray.GetLowerBound(0) + intColumn - ColumnFrom))
                        End If
                    Next
                Next
            End Set
        End Property

        Private Function getCellValue(p_intRow As Integer, p_intColumn As Integer) As Object
            Dim objValue As XLCellValue = Sheet.Sheet.Cell(p_intRow, p_intColumn).Value
            Select Case objValue.Type
                Case XLDataType.Blank
                    Return Nothing
                Case XLDataType.Text
                    Return If(objValue.GetText = "", Nothing, objValue.GetText)
                Case XLDataType.Number
                    Return objValue.GetNumber
                Case XLDataType.Boolean
                    Return objValue.GetBoolean
                Case XLDataType.DateTime
                    Return objValue.GetDateTime
                Case Else
                    ' Error cells come back as text, where Excel returns an Integer error code.
                    Return objValue.ToString
            End Select
        End Function

        Private Sub setCellValue(p_intRow As Integer, p_intColumn As Integer, p_objValue As Object)
            Dim objCell As IXLCell = Sheet.Sheet.Cell(p_intRow, p_intColumn)
            If p_objValue Is Nothing OrElse IsDBNull(p_objValue) OrElse (TypeOf p_objValue Is String AndAlso CStr(p_objValue) = "") Then
                objCell.Clear(XLClearOptions.Contents)
            ElseIf TypeOf p_objValue Is String Then
                ' a line break in a cell is LF, as Excel keeps it
                objCell.SetValue(CStr(p_objValue).Replace(vbCrLf, vbLf))
            Else
                objCell.SetValue(XLCellValue.FromObject(p_objValue))
            End If
        End Sub

        ''' <summary>
        ''' 塗りつぶし
        ''' </summary>
        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        ''' <summary>
        ''' 左上セルのコメント。無ければNothing
        ''' </summary>
        Public ReadOnly Property Comment As Comment
            Get
                Dim objCell As IXLCell = Sheet.Sheet.Cell(RowFrom, ColumnFrom)
                Return If(objCell.HasComment, New Comment(objCell), Nothing)
            End Get
        End Property

        Public Function AddComment() As Comment
            ' Takes no text, unlike Excel's AddComment, which accepts the comment text as an
            ' optional argument.
            Dim objCell As IXLCell = Sheet.Sheet.Cell(RowFrom, ColumnFrom)
            objCell.CreateComment()
            Return New Comment(objCell)
        End Function

        ''' <summary>
        ''' 特殊セル。11（xlCellTypeLastCell）で値のある最終行・最終列のセル（無ければA1）
        ''' </summary>
        Public Function SpecialCells(p_intType As Integer) As Range
            ' p_intType is ignored, so every type returns the last cell; Excel's last cell also
            ' counts cells that only carry formatting, while this counts contents only.
            Dim objRow As IXLRow = Sheet.Sheet.LastRowUsed(XLCellsUsedOptions.Contents)
            Dim objColumn As IXLColumn = Sheet.Sheet.LastColumnUsed(XLCellsUsedOptions.Contents)
            Dim intRow As Integer = If(objRow Is Nothing, 1, objRow.RowNumber)
            Dim intColumn As Integer = If(objColumn Is Nothing, 1, objColumn.ColumnNumber)
            Return New Range(Sheet, intRow, intColumn, intRow, intColumn)
        End Function

        ''' <summary>
        ''' 範囲をコピー元として記憶する
        ''' </summary>
        Public Sub Copy()
            Sheet.Application.Clipboard = Me
        End Sub

        ''' <summary>
        ''' コピー元の書式を貼り付ける（コピー元より広い範囲へは繰り返して）
        ''' </summary>
        Public Sub PasteSpecial(Optional Paste As Object = Nothing, Optional Operation As Object = Nothing, Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing)
            ' All arguments are ignored and only styles are pasted, whereas Excel's default Paste
            ' is xlPasteAll.
            Dim objSource As Range = Sheet.Application.Clipboard
            Dim intHeight As Integer = objSource.RowTo - objSource.RowFrom + 1
            Dim intWidth As Integer = objSource.ColumnTo - objSource.ColumnFrom + 1
            For intRow As Integer = RowFrom To RowTo
                For intColumn As Integer = ColumnFrom To ColumnTo
                    Sheet.Sheet.Cell(intRow, intColumn).Style = objSource.Sheet.Sheet.Cell(objSource.RowFrom + (intRow - RowFrom) Mod intHeight,
                                                                                      objSource.ColumnFrom + (intColumn - ColumnFrom) Mod intWidth).Style
                Next
            Next
        End Sub

        ''' <summary>
        ''' 列幅を内容に合わせる
        ''' </summary>
        Public Sub AutoFit()
            ' Always fits column widths; Excel fits row heights when the range is whole rows.
            Sheet.Sheet.Columns(ColumnFrom, ColumnTo).AdjustToContents()
        End Sub
    End Class

    ''' <summary>
    ''' セル範囲の塗りつぶし
    ''' </summary>
    Public Class Interior
        Private ReadOnly pRange As Range

        Friend Sub New(p_objRange As Range)
            pRange = p_objRange
        End Sub

        ''' <summary>塗りつぶし色（System.Drawing.ColorまたはExcelのRGB値）</summary>
        Public WriteOnly Property Color As Object
            Set(value As Object)
                Dim objColor As XLColor = If(TypeOf value Is Color, XLColor.FromColor(CType(value, Color)), XLColor.FromColor(ColorTranslator.FromOle(CInt(value))))
                pRange.Sheet.Sheet.Range(pRange.RowFrom, pRange.ColumnFrom, pRange.RowTo, pRange.ColumnTo).Style.Fill.BackgroundColor = objColor
            End Set
        End Property
    End Class

    ''' <summary>
    ''' セルのコメント
    ''' </summary>
    Public Class Comment
        Private ReadOnly pCell As IXLCell

        Friend Sub New(p_objCell As IXLCell)
            pCell = p_objCell
        End Sub

        ''' <summary>
        ''' コメントの文字列。引数があればその文字列に置き換える
        ''' </summary>
        Public Function Text(Optional p_objText As Object = Nothing) As String
            If p_objText IsNot Nothing Then
                pCell.GetComment().ClearText()
                pCell.GetComment().AddText(CStr(p_objText))
            End If
            Return pCell.GetComment().Text
        End Function
    End Class

End Namespace
