' Wraps one late-bound Excel automation session (the application, its Workbooks collection, one
' open workbook and that workbook's Worksheets) and provides sheet, cell and range reads and
' writes, clipboard copy and insert, formatting, saving and teardown. Open fills the four COM
' fields, and every other method works through them. Most calls go through zGetSheet and the two
' zGetRange overloads, which cache sheet, Cells and Range wrappers in hashtables keyed by sheet
' name and coordinates. The single-cell zGetRange also records the lowest and highest row and
' column touched on each sheet. Close or BookClose must run last to release every cached wrapper
' and the workbook objects.
Imports System.Runtime.InteropServices.Marshal

Public Class clsExcelBook
    '' -----------------------------------------------------------------------------------
    ''   Excel
    ''     ┗━ Sheets
    ''             ┗━ Cells
    ''                   ┗━ Range
    '' -----------------------------------------------------------------------------------
    ''     ┓
    ''     ┗━>タスクマネージャにて、EXCEL.EXEのプロセスが開放されないままのことがある
    ''        └─プロセスが終了するまで処理を待機する必要あり
    ''        └─http://www.atmarkit.co.jp/fwin2k/win2ktips/896exceldead/exceldead.html
    '' -----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------
    'プロパティ
    '-----------------------------------------------------------------------------------------------------------
    Private _ExcelApplication As Object        'Excel　Application オブジェクト
    ''' <summary>
    ''' Workbooks collection of the application, set by Open; CopySheetFromFile also opens its
    ''' source file through it, so that file loads into the same Excel instance.
    ''' </summary>
    Private _excelBooks As Object              'Excel　Books オブジェクト
    ''' <summary>
    ''' Workbook that Open opened or created. save, saveAs, callDiffMacro and HasVBProject act on
    ''' it, and Close and BookClose close and release it.
    ''' </summary>
    Private _excelBook As Object               'Excel　Book オブジェクト
    ''' <summary>
    ''' Worksheets of _excelBook. zGetSheet looks names up here, and CopySheet and CopySheetFromFile
    ''' read the newly copied sheet from it by index or by name.
    ''' </summary>
    Private _excelSheets As Object             'Excel　Sheets オブジェクト

    'シートキャッシュ
    Private _excelSheetHash As New Hashtable
    'セルキャッシュ
    Private _excelCellsHash As New Hashtable
    'レンジキャッシュ
    Private _excelRangeHash As New Hashtable
    ''' <summary>
    ''' Maps a sheet name to a Hashtable holding minRow, maxRow, minColumn and maxColumn of the
    ''' cells reached through the single-cell zGetRange. Close and BookClose do not clear it, so the
    ''' bounds carry over to a workbook opened later in the same instance.
    ''' </summary>
    Private _AccessedDataHash As New Hashtable
    'キー定数
    Private MIN_ROW As String = "minRow"
    Private MAX_ROW As String = "maxRow"
    Private MIN_COLUMN As String = "minColumn"
    Private MAX_COLUMN As String = "maxColumn"

    ''' <summary>
    ''' These values are passed by saveAs as the FileFormat argument of SaveAs. Regular (0) makes
    ''' saveAs call SaveAs with the path alone, so Excel picks the format itself.
    ''' </summary>
    Public Enum ExcelFileFormat
        Regular = 0                            '標準のExcel
        OpenXMLWorkbook = 51                   'Excel2007 xlsx
        OpenXMLWorkbookMacroEnabled = 52       'Excel2007 xlsm
        Excel8 = 56                            'Excel97 - 2003
    End Enum

    Public Enum rangeBorders
        left = 7
        top = 8
        bottom = 9
        right = 10
    End Enum

#Region "アプリケーション"
    '-----------------------------------------------------------------------------------------------------------
    'アプリケーション
    '-----------------------------------------------------------------------------------------------------------
    Public Property ExcelApplication() As Object
        Get
            Return _ExcelApplication
        End Get
        Set(ByVal Value As Object)
            ' An application set here before Open is reused by zGetExcelApplication instead of a
            ' new Excel being started. Close releases it and sets the field back to Nothing.
            _ExcelApplication = Value
        End Set
    End Property
#End Region

#Region "エクセル"
    '-----------------------------------------------------------------------------------------------------------
    'エクセル
    '-----------------------------------------------------------------------------------------------------------
    Public Property excelBooks() As Object
        Get
            Return _excelBooks
        End Get
        Set(ByVal Value As Object)
            _excelBooks = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------------------------------
    'エクセルブック
    '-----------------------------------------------------------------------------------------------------------
    Public Property excelBook() As Object
        Get
            Return _excelBook
        End Get
        Set(ByVal Value As Object)
            ' Replacing the workbook here does not refresh excelSheets or the caches, which still
            ' hold wrappers obtained from the previous workbook.
            _excelBook = Value
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------------
    'エクセルシート（全シート)
    '-----------------------------------------------------------------------------------------------------------
    Public Property excelSheets() As Object
        Get
            Return _excelSheets
        End Get
        Set(ByVal Value As Object)
            _excelSheets = Value
        End Set
    End Property


#End Region

#Region "VBP関連"

    ''' <summary>
    ''' Calls ExecDiff late-bound on the workbook object with the new and old paths and an empty
    ''' third argument. On any failure it runs Close with its default, which releases everything and
    ''' quits Excel, then shows the message and rethrows. After a failure the instance needs Open
    ''' again before further use.
    ''' </summary>
    Public Sub callDiffMacro(ByVal p_strNewFilePath As String, ByVal p_strOldFilePath As String, Optional ByVal p_blDiffObjectID As Boolean = True, Optional ByVal p_strSaveFileFullName As String = "")
        Try
            'VBAを実行する
            _excelBook.ExecDiff(p_strNewFilePath, p_strOldFilePath, "")
        Catch ex As Exception
            ' Close runs before the message box, so Excel is already shut down while the user
            ' reads the error.
            Me.Close()
            MsgBox(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the workbook's HasVBProject property late-bound; with no workbook open _excelBook is
    ''' Nothing and the call throws.
    ''' </summary>
    Public Function HasVBProject() As Boolean
        Return _excelBook.HasVBProject
    End Function

#End Region

#Region "各種オブジェクト取得関連処理"
    '-----------------------------------------------------------------------------------------------------------
    'シートの読み取りを行う
    '-----------------------------------------------------------------------------------------------------------
    Public Sub CopySheetFromFile(ByVal p_str_filePath As String, ByVal p_str_sourceSheetName As String, ByVal p_str_after As String)
        ' Opens the file as a second workbook in the same Excel and copies the named worksheet to
        ' just after sheet p_str_after of the main workbook. The copy is then cached under the
        ' source sheet's name. The try blocks nest one level per acquired object, so each object
        ' is released even when a later step fails, and the source workbook is closed at the end.
        Dim wb As Object = Nothing
        Dim sheets As Object = Nothing
        Dim sheet As Object = Nothing
        Dim target As Object = Nothing
        Dim newSheet As Object = Nothing

        Try
            ' Uses _excelBooks, so Open must have run first; the source file stays open only for
            ' the duration of this method.
            wb = _excelBooks.open(p_str_filePath)
            Try
                sheets = wb.Worksheets
                Try
                    sheet = sheets.item(p_str_sourceSheetName)

                    ' The anchor sheet comes from the cache and is not released here; it stays
                    ' cached for later calls.
                    target = zGetSheet(p_str_after)
                    sheet.copy(after:=target)
                    ' The copy is looked up in the main Worksheets by the source sheet's name.
                    ' Hashtable.Add below throws if that name is already cached, for example after
                    ' an earlier zGetSheet call for it.
                    newSheet = _excelSheets.item(sheet.name)

                    _excelSheetHash.Add(sheet.name, newSheet)
                Finally
                    If sheet IsNot Nothing Then
                        zComObjectRelease(sheet)
                    End If
                End Try
            Finally
                If sheets IsNot Nothing Then
                    zComObjectRelease(sheets)
                End If
            End Try
        Finally
            If wb IsNot Nothing Then
                Try
                    ' The source workbook is closed before its wrapper is released, and the
                    ' release still runs if Close throws.
                    wb.close()
                Finally
                    If wb IsNot Nothing Then
                        zComObjectRelease(wb)
                    End If
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Activates the sheet through its cached wrapper; for an unknown name zGetSheet returns
    ''' Nothing and the late-bound Select then throws.
    ''' </summary>
    Public Sub SelectSheet(ByVal p_str_sheetName As String)
        zGetSheet(p_str_sheetName).select
    End Sub

    ''' <summary>
    ''' Returns 0 when no cell of the sheet has been reached through the single-cell zGetRange.
    ''' Rectangle reads count as well, because the rectangle overload resolves its two corner cells
    ''' that way. Example: after rows 4 and 12 were touched it returns 12.
    ''' </summary>
    Public Function GetAccessedMaxRow(ByVal p_str_sheetName As String) As Integer
        Dim rtnInt As Integer = 0

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            Dim accessedHash As Hashtable = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)
            If accessedHash.Contains(MAX_ROW) = True Then
                rtnInt = CInt(accessedHash(MAX_ROW))
            End If
        End If

        Return rtnInt
    End Function

    ''' <summary>
    ''' Protects the sheet with Excel's Protect and the given password; SheetUnprotect needs the
    ''' same password to lift it.
    ''' </summary>
    Public Sub SheetProtect(ByVal p_str_sheetName As String, ByVal p_str_pwd As String)
        zGetSheet(p_str_sheetName).protect(p_str_pwd)
    End Sub

    Public Sub SheetUnprotect(ByVal p_str_sheetName As String, ByVal p_str_pwd As String)
        zGetSheet(p_str_sheetName).unprotect(p_str_pwd)
    End Sub

    ''' <summary>
    ''' Counterpart of GetAccessedMaxRow for the lowest row. A result of 0 means nothing was
    ''' recorded, since Excel row numbers start at 1; after rows 4 and 12 it returns 4.
    ''' </summary>
    Public Function GetAccessedMinRow(ByVal p_str_sheetName As String) As Integer
        Dim rtnInt As Integer = 0

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            Dim accessedHash As Hashtable = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)
            If accessedHash.Contains(MIN_ROW) = True Then
                rtnInt = CInt(accessedHash(MIN_ROW))
            End If
        End If

        Return rtnInt
    End Function
    ''' <summary>
    ''' Highest column recorded for the sheet, or 0 when none was. Example: after cells (2,3) and
    ''' (5,7) it returns 7.
    ''' </summary>
    Public Function GetAccessedMaxColumn(ByVal p_str_sheetName As String) As Integer
        Dim rtnInt As Integer = 0

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            Dim accessedHash As Hashtable = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)
            If accessedHash.Contains(MAX_COLUMN) = True Then
                rtnInt = CInt(accessedHash(MAX_COLUMN))
            End If
        End If

        Return rtnInt
    End Function

    ''' <summary>
    ''' Lowest column recorded for the sheet, or 0 when none was. Example: after cells (2,3) and
    ''' (5,7) it returns 3.
    ''' </summary>
    Public Function GetAccessedMinColumn(ByVal p_str_sheetName As String) As Integer
        Dim rtnInt As Integer = 0

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            Dim accessedHash As Hashtable = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)
            If accessedHash.Contains(MIN_COLUMN) = True Then
                rtnInt = CInt(accessedHash(MIN_COLUMN))
            End If
        End If

        Return rtnInt
    End Function

    ''' <summary>
    ''' Starts or reuses Excel and opens the file, or with p_blAddMode creates a new workbook from
    ''' it through Workbooks.Add. It then stores the application, Workbooks, workbook and Worksheets
    ''' in the fields every other method uses. Returns False only when Excel cannot be started; an
    ''' exception from Workbooks.Open or Add propagates and leaves the book fields unchanged.
    ''' ScreenUpdating is switched off here, and showApplication turns it back on.
    ''' </summary>
    Friend Function Open(ByVal p_str_excelPath As String, Optional ByVal p_bool_visible As Boolean = False, _
                         Optional ByVal p_bool_displayAlert As Boolean = False, _
                         Optional ByVal p_blAddMode As Boolean = False) As Boolean

        Dim xlsSheets As Object = Nothing

        Dim xlsBoot As Object = zGetExcelApplication()
        ' Nothing here means CreateObject failed, and the user has already seen the message from
        ' zGetExcelApplication.
        If (xlsBoot Is Nothing) Then Return False

        xlsBoot.ScreenUpdating = False
        xlsBoot.Visible = p_bool_visible
        xlsBoot.DisplayAlerts = p_bool_displayAlert

        Dim xlsBooks As Object = xlsBoot.Workbooks
        Dim xlsBook As Object
        If p_blAddMode = False Then
            xlsBook = xlsBooks.Open(p_str_excelPath)
        Else
            xlsBook = xlsBooks.add(p_str_excelPath)
        End If

        '模板excel时候获取sheet出错，做一个循环，总计5次
        For i As Integer = 0 To 5
            ' Up to six attempts are made (i runs from 0 to 5). A COMException waits 100 ms and
            ' retries, and the sixth failure rethrows. A Nothing result retries at once without
            ' waiting, so six such results leave xlsSheets as Nothing.
            Try
                xlsSheets = xlsBook.Worksheets
                If xlsSheets IsNot Nothing Then
                    Exit For
                End If

            Catch ex As System.Runtime.InteropServices.COMException
                System.Threading.Thread.Sleep(100)
                If (i = 5) Then
                    Throw ex
                End If

            End Try
        Next

        ' The fields are set only after the sheets are available. A rethrow above therefore leaves
        ' the previous book fields in place, while _ExcelApplication already refers to the new or
        ' reused application.
        _ExcelApplication = xlsBoot
        _excelBooks = xlsBooks
        _excelBook = xlsBook
        _excelSheets = xlsSheets

        Open = True
    End Function
    ''' <summary>
    ''' Creates the Excel application on first use and returns the same instance afterwards.
    ''' showApplication and isAppVersionOver2007 call it too, so they can start Excel as a side
    ''' effect. On failure the reason is shown in a message box and Nothing is returned instead of
    ''' an exception being thrown.
    ''' </summary>
    Private Function zGetExcelApplication() As Object
        Try
            If (_ExcelApplication Is Nothing) Then
                _ExcelApplication = CreateObject("Excel.Application")
            End If
        Catch e As Exception
            MsgBox("下記の理由によりExcelを起動できませんでした。" & vbCrLf & e.Message, MsgBoxStyle.Exclamation, "確認")
        End Try
        Return _ExcelApplication
    End Function

    ''' <summary>
    ''' Worksheets as set by Open; Nothing before Open and after Close or BookClose.
    ''' </summary>
    Private Function zGetWorkSheets() As Object
        Return _excelSheets
    End Function

    ''' <summary>
    ''' Full teardown: releases every cached range, Cells and sheet wrapper, then the Worksheets,
    ''' workbook, Workbooks and application, and sets the fields to Nothing so a later Open starts
    ''' Excel again. With p_blCloseExcel the workbook is closed and Excel quits. Without it the
    ''' workbook stays open and Excel is made visible with alerts on. The return value is the result
    ''' of the last cached-object release.
    ''' </summary>
    Friend Function Close(Optional ByVal p_blCloseExcel As Boolean = True) As Boolean
        '===========================================================================================================
        ' エクセルの終了
        ' 引数
        ' なし
        ' 返り値
        ' TRUE:成功/FALSE:失敗
        '===========================================================================================================

        Dim i As Integer
        Dim j As Integer
        Dim rtn As Boolean = True

        Dim allCache As New ArrayList
        '全てのhashtableをArrayListに入れる
        allCache.Add(_excelRangeHash)
        allCache.Add(_excelCellsHash)
        allCache.Add(_excelSheetHash)
        ' The caches are released from the narrowest objects, the ranges, through Cells to the
        ' sheet wrappers.
        For i = 0 To allCache.Count - 1
            Dim table As Hashtable = CType(allCache(i), Hashtable)
            For j = 0 To table.Count - 1
                Dim iEnum As IDictionaryEnumerator = table.GetEnumerator
                Dim obj As Object
                While iEnum.MoveNext
                    obj = iEnum.Value
                    ' rtn is overwritten on each release, so it reflects only the most recent one;
                    ' with all caches empty it stays True.
                    rtn = zComObjectRelease(obj)
                End While
            Next
        Next
        ' As in BookClose, a later Open must not find the released wrappers.
        _excelRangeHash.Clear()
        _excelCellsHash.Clear()
        _excelSheetHash.Clear()

        '=============================================
        ' 変数の解放
        '=============================================

        '全てのシートの解放
        If _excelSheets IsNot Nothing Then
            ' The field is passed ByRef, so zComObjectRelease also sets _excelSheets itself to
            ' Nothing.
            zComObjectRelease(_excelSheets)
        End If


        Try

            ' 終了の処理
            If _excelBook IsNot Nothing Then

                ' Without p_blCloseExcel the workbook is left open in Excel, which keeps running
                ' for the user.
                If p_blCloseExcel Then
                    ' ブックを閉じる
                    _excelBook.Close()
                End If

            End If

        Finally

            'アクティブブックの解放
            If _excelBook IsNot Nothing Then
                ' The Finally releases the COM references even when closing the workbook throws.
                zComObjectRelease(_excelBook)
            End If

            'ブックの解放
            If _excelBooks IsNot Nothing Then
                zComObjectRelease(_excelBooks)
            End If

            'Excelの終了
            If _ExcelApplication IsNot Nothing Then
                Try
                    ' Alerts are switched back on before Quit or before Excel is handed to the
                    ' user, because Open turns them off by default.
                    _ExcelApplication.DisplayAlerts = True

                    If p_blCloseExcel Then
                        _ExcelApplication.Quit()
                    Else
                        _ExcelApplication.visible = True
                    End If

                Finally

                    'アプリケーションの解放
                    zComObjectRelease(_ExcelApplication)

                End Try
            End If

        End Try

        '=============================================
        ' 変数のクリア
        '=============================================
        _excelSheets = Nothing
        _excelBook = Nothing
        _excelBooks = Nothing
        _ExcelApplication = Nothing

        Return rtn

    End Function

    ''' <summary>
    ''' Calls ReleaseComObject repeatedly until the wrapper's reference count reaches 0 or 200 calls
    ''' were made, then sets the ByRef argument to Nothing even if a release threw. Returns False
    ''' only when the count is still above 0 after 200 calls; Nothing and non-COM values return
    ''' True. The count is driven to 0, so every other variable or cache entry holding the same
    ''' wrapper becomes unusable, which is why callers drop released ranges from _excelRangeHash.
    ''' </summary>
    Private Function zComObjectRelease(ByRef p_obj As Object) As Boolean
        '===========================================================================================================
        ' Comオブジェクトの解放
        '===========================================================================================================

        Dim rtn As Boolean = True
        Dim rel As Integer
        Dim cnt As Integer

        Try

            If (p_obj IsNot Nothing) Then
                If IsComObject(p_obj) Then
                    ' Example: a wrapper whose count is 3 yields 2, 1 and 0 on three calls; the
                    ' loop stops with rel at 0 and the method returns True.
                    Do
                        rel = ReleaseComObject(p_obj)
                        cnt += 1
                    Loop Until rel <= 0 Or cnt = 200
                End If
            End If

        Finally
            p_obj = Nothing
        End Try

        If rel > 0 Then
            rtn = False
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' Returns the cached wrapper for the name, or else looks the name up in _excelSheets and
    ''' caches the result. A name Excel does not know raises COMException, which becomes Nothing and
    ''' is not cached, so each later call asks Excel again. Keys are the name exactly as passed, so
    ''' 'Data' and 'DATA' become two cache entries for the same sheet.
    ''' </summary>
    Private Function zGetSheet(ByVal p_str_sheetName As String) As Object
        Dim sheetObj As Object = zGetSheetFromPrivateHash(p_str_sheetName)

        If (sheetObj Is Nothing) Then
            Try
                sheetObj = _excelSheets.Item(p_str_sheetName)
                _excelSheetHash.Add(p_str_sheetName, sheetObj)
            Catch e As System.Runtime.InteropServices.COMException
                sheetObj = Nothing
            End Try
        End If

        Return sheetObj

    End Function

    ''' <summary>
    ''' Returns Nothing when the name is not cached; zGetSheet then asks Excel.
    ''' </summary>
    Private Function zGetSheetFromPrivateHash(ByVal p_str_sheetName As String) As Object
        Dim rtnObj As Object = Nothing

        If _excelSheetHash.Contains(p_str_sheetName) Then
            Try
                rtnObj = _excelSheetHash.Item(p_str_sheetName)
            Catch ex As Exception
                rtnObj = Nothing
            End Try

        End If
        Return rtnObj
    End Function

    ''' <summary>
    ''' Checking existence also caches the sheet wrapper through zGetSheet, so a following call for
    ''' the same name is served from the cache.
    ''' </summary>
    Friend Function ExistSheet(ByVal p_str_sheetName As String) As Boolean
        '===========================================================================================================
        ' シートの存在チェック
        ' 引数
        ' p_str_sheetName : シート名
        ' 返り値
        ' TRUE:存在する/FALSE:存在しない
        '===========================================================================================================

        Dim rtn As Boolean = False

        If zGetSheet(p_str_sheetName) IsNot Nothing Then
            rtn = True
        End If

        Return rtn

    End Function

    ''' <summary>
    ''' An unknown sheet name throws here, because zGetSheet gives Nothing and Visible is then read
    ''' from Nothing.
    ''' </summary>
    Friend Function IsSheetVisible(ByVal p_str_sheetName As String) As Boolean
        '===========================================================================================================
        ' シートが非表示かチェックする
        ' 引数
        ' p_str_sheetName : シート名
        ' 返り値
        'TRUE:表示/FALSE:非表示
        '===========================================================================================================

        Return zGetSheet(p_str_sheetName).Visible

    End Function

    ''' <summary>
    ''' Reads MergeCells of one cell. The lookup goes through zGetRange, so it also widens the
    ''' sheet's accessed row and column bounds.
    ''' </summary>
    Public Function isMergeCells(ByVal p_str_sheetName As String, ByVal p_int_row As Integer, ByVal p_int_column As Integer) As Boolean
        Dim wkrng As Object = zGetRange(p_str_sheetName, p_int_row, p_int_column)
        Dim rtnBool As Boolean = wkrng.mergecells
        zComObjectRelease(wkrng)
        ' The released wrapper leaves the range cache, so the next access to the cell gets a new one.
        _excelRangeHash.Remove(p_str_sheetName & "_" & CStr(p_int_row) & "_" & CStr(p_int_column))

        Return rtnBool
    End Function

    ''' <summary>
    ''' Sets Visible to False; SheetShow reverses it and IsSheetVisible reads it back.
    ''' </summary>
    Public Sub SheetHide(ByVal p_str_sheetName As String)
        zGetSheet(p_str_sheetName).Visible = False
    End Sub

    Public Sub SheetShow(ByVal p_str_sheetname As String)
        zGetSheet(p_str_sheetname).Visible = True
    End Sub

#End Region

#Region "セルに値を設定する"
    '-----------------------------------------------------------------------------------------------------------
    'セルに値を設定する
    '-----------------------------------------------------------------------------------------------------------
    Friend Function GetCellStringValue(ByVal p_str_sheetname As String, _
                                        ByVal p_int_row As Integer, _
                                        ByVal p_int_column As Integer) As String
        '===========================================================================================================
        ' セルの文字列を取得する
        ' 引数
        '  p_int_row:取得する行
        '  p_int_column:取得する列
        ' 返り値
        ' セルの値
        '===========================================================================================================

        Dim rtn As String = ""
        ' The cell wrapper comes from the range cache, so reading the same cell again reuses it
        ' and also updates the accessed bounds. pool.Value is converted to String by late binding.
        Dim pool As Object = (zGetRange(p_str_sheetname, p_int_row, p_int_column))

        If pool IsNot Nothing Then
            rtn = pool.Value
        End If

        Return rtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '背景色を取得する
    '-----------------------------------------------------------------------------------------------------------
    Friend Function GetCellInteriorColor(ByVal p_str_sheetname As String, ByVal p_int_row As Integer, ByVal p_int_column As Integer) As Object
        ' Returns the cell's Interior.Color exactly as Excel gives it, typed as Object; it is
        ' Nothing only when the range lookup gave Nothing.
        Dim pool As Object = Nothing
        Dim rtn As Object = Nothing

        pool = (zGetRange(p_str_sheetname, p_int_row, p_int_column))

        If pool IsNot Nothing Then
            rtn = pool.interior.color
        End If

        Return rtn
    End Function

    '-----------------------------------------------------------------------------------------------------------
    'RangeオブジェクトをBLOBに変換する
    '-----------------------------------------------------------------------------------------------------------
    Friend Function GetRangeArray(ByVal p_str_sheetname As String, _
                                ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                                ByVal p_int_rowTo As Integer, ByVal p_int_columnTo As Integer) As Object(,)
        '===========================================================================================================
        ' Rangeの値を取得する
        ' 引数
        '  p_int_row:取得する行
        '  p_int_column:取得する列
        ' 返り値
        ' セルの値
        '===========================================================================================================
        Dim pool As Object = Nothing
        ' Returns the values of the rectangle as a 1-based two-dimensional array, rows first.
        ' Example: rows 3 to 4 and columns 2 to 5 give indices (1..2, 1..4), with (1,1) holding
        ' cell (3,2). The rectangle wrapper stays in the range cache.
        Dim wkArray(,) As Object = Nothing


        pool = (zGetRange(p_str_sheetname, p_int_rowFrom, p_int_columnFrom, p_int_rowTo, p_int_columnTo))

        If pool IsNot Nothing Then
            ' A one-cell range gives its value alone, not an array.
            If p_int_rowFrom = p_int_rowTo AndAlso p_int_columnFrom = p_int_columnTo Then
                ' Array.CreateInstance with lower bounds {1,1} builds the same 1-based shape Excel
                ' returns for larger ranges, so callers index both cases alike.
                wkArray = Array.CreateInstance(GetType(Object), {1, 1}, {1, 1})
                wkArray(1, 1) = pool.Value
            Else
                wkArray = pool.Value
            End If
        End If

        Return wkArray
    End Function

    ''' <summary>
    ''' Returns the Range spanning two corner cells, cached under a key such as 'Data_3_2_4_5' for
    ''' sheet Data, rows 3 to 4 and columns 2 to 5. The corners come from the single-cell overload,
    ''' so both are cached too and both update the accessed bounds. A cache hit returns the stored
    ''' wrapper, so a caller that releases it must also remove its key, as SetRangeArray and
    ''' CopyRow2 do.
    ''' </summary>
    Private Function zGetRange(ByVal p_str_sheetname As String, _
                        ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                        ByVal p_int_rowTo As Integer, ByVal p_int_columnTo As Integer) As Object
        '===========================================================================================================
        '===========================================================================================================

        Dim excelWs As Object  'ワークシート
        Dim excelCell As Object  'ワークシート上のセル（群）
        Dim pool As Object

        If _excelRangeHash.Contains(p_str_sheetname & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnFrom) & "_" & CStr(p_int_rowTo) & "_" & CStr(p_int_columnTo)) = True Then
            'すでにキャッシュにある場合
            pool = _excelRangeHash.Item(p_str_sheetname & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnFrom) & "_" & CStr(p_int_rowTo) & "_" & CStr(p_int_columnTo))
        Else
            'キャッシュにない場合は取得
            If _excelCellsHash.Contains(p_str_sheetname) = True Then
                'セルキャッシュにある場合
                excelCell = _excelCellsHash.Item(p_str_sheetname)
            Else
                'シートオブジェクトを取得
                excelWs = zGetSheet(p_str_sheetname)

                ' Cells is taken from a '<sheet>_cells' entry of the range cache if one exists,
                ' else from the sheet. Either way it is stored in _excelCellsHash, so later
                ' lookups skip the sheet; if zGetSheet gave Nothing, reading Cells throws.
                If _excelRangeHash.Contains(p_str_sheetname & "_" & "cells") = True Then
                    excelCell = _excelRangeHash.Item(p_str_sheetname & "_" & "cells")
                Else
                    excelCell = excelWs.Cells
                End If

                'セルキャッシュに格納
                _excelCellsHash.Add(p_str_sheetname, excelCell)
            End If

            'Rangeを取得
            pool = excelCell.range(zGetRange(p_str_sheetname, p_int_rowFrom, p_int_columnFrom), _
                                   zGetRange(p_str_sheetname, p_int_rowTo, p_int_columnTo))

            'レンジキャッシュに格納
            _excelRangeHash.Add(p_str_sheetname & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnFrom) & "_" & CStr(p_int_rowTo) & "_" & CStr(p_int_columnTo), pool)
        End If

        Return pool

    End Function

    ''' <summary>
    ''' Returns the single-cell Range at the given row and column, cached under a key such as
    ''' 'Data_7_3'. Every call, whether cached or not, first widens the sheet's accessed row and
    ''' column bounds, which GetAccessedMaxRow and the related getters report. The rectangle
    ''' overload builds its ranges from wrappers returned here.
    ''' </summary>
    Private Function zGetRange(ByVal p_str_sheetname As String, _
                               ByVal p_int_row As Integer, _
                               ByVal p_int_column As Integer) As Object
        '===========================================================================================================
        ' セルの値を設定する
        ' 引数
        '  p_int_row:行
        '  p_int_column:列
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim excelWs As Object  'ワークシート
        Dim excelCell As Object  'ワークシート上のセル（群）
        Dim pool As Object

        '=======================================================================================================
        ' セルが取得されているか？
        '=======================================================================================================
        zSetAccessedMinAndMaxRow(p_str_sheetname, p_int_row)
        zSetAccessedMinAndMaxColumn(p_str_sheetname, p_int_column)

        If _excelRangeHash.Contains(p_str_sheetname & "_" & CStr(p_int_row) & "_" & CStr(p_int_column)) = True Then
            'すでにキャッシュにある場合
            pool = _excelRangeHash.Item(p_str_sheetname & "_" & CStr(p_int_row) & "_" & CStr(p_int_column))

        Else
            'キャッシュにない場合は取得
            If _excelCellsHash.Contains(p_str_sheetname) = True Then
                'セルキャッシュにある場合
                excelCell = _excelCellsHash.Item(p_str_sheetname)
            Else
                'シートオブジェクトを取得
                excelWs = zGetSheet(p_str_sheetname)
                ' Same Cells lookup as in the rectangle overload: a '<sheet>_cells' range-cache
                ' entry if present, otherwise the sheet's Cells, and the result is stored in
                ' _excelCellsHash.
                If _excelRangeHash.Contains(p_str_sheetname & "_" & "cells") = True Then
                    excelCell = _excelRangeHash.Item(p_str_sheetname & "_" & "cells")
                Else
                    excelCell = excelWs.Cells
                End If

                'セルキャッシュに格納
                _excelCellsHash.Add(p_str_sheetname, excelCell)
            End If

            'Rangeを取得
            pool = excelCell(p_int_row, p_int_column)

            'レンジキャッシュに格納
            _excelRangeHash.Add(p_str_sheetname & "_" & CStr(p_int_row) & "_" & CStr(p_int_column), pool)
        End If

        Return pool

    End Function

    ''' <summary>
    ''' Keeps the lowest and highest row per sheet; for example, rows 5, 2 and 9 in turn leave
    ''' minRow 2 and maxRow 9. When the sheet's table exists but lacks either row key, for instance
    ''' after only the column setter ran, both keys are reset to this row. A value is replaced by
    ''' Remove then Add, because Hashtable.Add throws on an existing key.
    ''' </summary>
    Public Sub zSetAccessedMinAndMaxRow(ByVal p_str_sheetName As String, ByVal p_int_row As Integer)
        Dim accessedHash As New Hashtable

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            accessedHash = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)

            If accessedHash.Contains(MIN_ROW) = False Or accessedHash.Contains(MAX_ROW) = False Then
                accessedHash.Remove(MIN_ROW)
                accessedHash.Remove(MAX_ROW)
                accessedHash.Add(MIN_ROW, p_int_row)
                accessedHash.Add(MAX_ROW, p_int_row)

            Else
                If CInt(accessedHash.Item(MIN_ROW)) > p_int_row Then
                    accessedHash.Remove(MIN_ROW)
                    accessedHash.Add(MIN_ROW, p_int_row)
                End If

                If CInt(accessedHash.Item(MAX_ROW)) < p_int_row Then
                    accessedHash.Remove(MAX_ROW)
                    accessedHash.Add(MAX_ROW, p_int_row)
                End If
            End If

        Else
            accessedHash.Add(MIN_ROW, p_int_row)
            accessedHash.Add(MAX_ROW, p_int_row)
            _AccessedDataHash.Add(p_str_sheetName, accessedHash)
        End If
    End Sub

    ''' <summary>
    ''' Same scheme for columns, kept in the same per-sheet table. In zGetRange the row setter runs
    ''' first and creates the table, so the first column call on a sheet takes the reset branch and
    ''' sets both column keys to this column.
    ''' </summary>
    Public Sub zSetAccessedMinAndMaxColumn(ByVal p_str_sheetName As String, ByVal p_int_column As Integer)
        Dim accessedHash As New Hashtable

        If _AccessedDataHash.Contains(p_str_sheetName) = True Then
            accessedHash = CType(_AccessedDataHash.Item(p_str_sheetName), Hashtable)

            If accessedHash.Contains(MIN_COLUMN) = False Or accessedHash.Contains(MAX_COLUMN) = False Then
                accessedHash.Remove(MIN_COLUMN)
                accessedHash.Remove(MAX_COLUMN)
                accessedHash.Add(MIN_COLUMN, p_int_column)
                accessedHash.Add(MAX_COLUMN, p_int_column)
            Else
                If CInt(accessedHash.Item(MIN_COLUMN)) > p_int_column Then
                    accessedHash.Remove(MIN_COLUMN)
                    accessedHash.Add(MIN_COLUMN, p_int_column)
                End If

                If CInt(accessedHash.Item(MAX_COLUMN)) < p_int_column Then
                    accessedHash.Remove(MAX_COLUMN)
                    accessedHash.Add(MAX_COLUMN, p_int_column)
                End If
            End If
        Else
            accessedHash.Add(MIN_COLUMN, p_int_column)
            accessedHash.Add(MAX_COLUMN, p_int_column)
            _AccessedDataHash.Add(p_str_sheetName, accessedHash)
        End If
    End Sub


    ''' <summary>
    ''' Writes the string as the cell's Value, so Excel can still read it as a number or date unless
    ''' the cell was first set to text format with SetCellFormatChar.
    ''' </summary>
    Friend Sub SetCellStringValue(ByVal p_str_sheetName As String, _
                            ByVal p_int_row As Integer, ByVal p_int_column As Integer, _
                            ByVal p_str_value As String)
        '===========================================================================================================
        ' セルの値を設定する
        ' 引数
        '  p_int_row:行
        '  p_int_column:列
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object = (zGetRange(p_str_sheetName, p_int_row, p_int_column))

        pool.Value = p_str_value

    End Sub
    ''' <summary>
    ''' Reads the current value, replaces every occurrence of the old text with the new text, and
    ''' writes the result back. String.Replace matches case-sensitively and throws when the old text
    ''' is empty.
    ''' </summary>
    Friend Sub SetCellStringValueReplace(ByVal p_str_sheetName As String, _
                         ByVal p_int_row As Integer, ByVal p_int_column As Integer, _
                         ByVal p_str_Old_value As String, ByVal p_str_New_value As String)
        '指定されたセルの文字を検索して置換する
        Dim pool As Object = (zGetRange(p_str_sheetName, p_int_row, p_int_column))
        pool.Value = pool.Value.ToString.Replace(p_str_Old_value, p_str_New_value)

    End Sub

    ''' <summary>
    ''' Writes through the sheet's Cells directly rather than through the caches, so the write
    ''' neither updates the accessed bounds nor touches a cached wrapper for the cell. The cell
    ''' wrapper fetched afterwards is released at once.
    ''' </summary>
    Friend Sub SetCellFormulaArray(ByVal p_str_sheetName As String, _
                           ByVal p_int_row As Integer, ByVal p_int_column As Integer, _
                           ByVal p_str_value As String)
        '===========================================================================================================
        ' セルの値を設定する
        ' 引数
        '  p_int_row:行
        '  p_int_column:列
        ' 返り値
        ' なし
        '===========================================================================================================
        Dim sheet As Object = zGetSheet(p_str_sheetName)
        sheet.cells(p_int_row, p_int_column).value = p_str_value

        With sheet
            Dim wkObj As Object = .cells(p_int_row, p_int_column)
            zComObjectRelease(wkObj)
            wkObj = Nothing
        End With

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '複数セルに値を設定する（一行）
    '-----------------------------------------------------------------------------------------------------------
    Friend Function SetRangeArray(ByVal p_str_sheetname As String, _
                         ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                         ByVal p_int_columnTo As Integer, _
                         ByVal p_str_values() As String) As Boolean
        '===========================================================================================================
        ' セルの値を設定する
        ' 引数
        '  p_int_row:行
        '  p_int_columnFrom:列From
        '  p_int_columnTo:列To
        '  p_str_values():セットする値の配列
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object  'レンジオブジェクト

        ' Writes a one-row array into columns columnFrom..columnTo of row rowFrom with one Value
        ' assignment. Strings longer than _arrayMaxLength are taken out first, left as empty
        ' strings in the bulk write, and then written cell by cell. Returns False when no range
        ' was obtained.
        Dim hts As New Hashtable
        Dim htse As IDictionaryEnumerator
        Dim rtn As Boolean = False
        Dim i As Integer

        pool = (zGetRange(p_str_sheetname, p_int_rowFrom, p_int_columnFrom, p_int_rowFrom, p_int_columnTo))

        ' Index i maps to column columnFrom + i, which assumes a 0-based array. Example: with
        ' columnFrom 3, a 1000-character string at index 2 is blanked here and later written to
        ' column 5. The blanking changes the caller's array, because an array argument refers to
        ' the same array even when passed ByVal.
        For i = LBound(p_str_values) To UBound(p_str_values)
            If p_str_values(i) IsNot Nothing Then
                If p_str_values(i).Length > _arrayMaxLength Then
                    hts.Add(i, p_str_values(i))
                    p_str_values(i) = ""
                End If
            End If
        Next

        '一括で値を設定
        If pool IsNot Nothing Then
            pool.Value = p_str_values
            htse = hts.GetEnumerator
            While htse.MoveNext
                SetCellStringValue(p_str_sheetname, p_int_rowFrom, p_int_columnFrom + CInt(htse.Key), htse.Value)

            End While
            rtn = True
        End If

        zComObjectRelease(pool)
        ' The released wrapper leaves the range cache, so a second call gets a new one.
        _excelRangeHash.Remove(p_str_sheetname & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnFrom) & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnTo))
        Return rtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '複数セルに値を設定する（一列）
    '-----------------------------------------------------------------------------------------------------------
    Friend Function SetRangeArrayCols(ByVal p_str_sheetname As String, _
                         ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                         ByVal p_int_rowTo As Integer, _
                         ByVal p_str_values(,) As String) As Boolean
        '===========================================================================================================
        ' セルの値を設定する
        ' 引数
        '  p_int_row:行
        '  p_int_columnFrom:列From
        '  p_int_columnTo:列To
        '  p_str_values():セットする値の配列
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object  'レンジオブジェクト

        ' Writes the two-dimensional array into the one-column range of rows rowFrom..rowTo at
        ' columnFrom with one Value assignment. Afterwards the range wrapper is released and its
        ' cache key dropped, while the two corner cells stay cached.
        Dim hts As New Hashtable
        Dim htse As IDictionaryEnumerator
        Dim rtn As Boolean = False

        pool = (zGetRange(p_str_sheetname, p_int_rowFrom, p_int_columnFrom, p_int_rowTo, p_int_columnFrom))

        '一括で値を設定
        If pool IsNot Nothing Then
            pool.Value = p_str_values
            htse = hts.GetEnumerator
            While htse.MoveNext
                SetCellStringValue(p_str_sheetname, p_int_rowFrom + CInt(htse.Key), p_int_columnFrom, htse.Value)

            End While
            rtn = True
        End If

        zComObjectRelease(pool)
        _excelRangeHash.Remove(p_str_sheetname & "_" & CStr(p_int_rowFrom) & "_" & CStr(p_int_columnFrom) & "_" & CStr(p_int_rowTo) & "_" & CStr(p_int_columnFrom))
        Return rtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    'RangeオブジェクトをDataTableに変換する
    '-----------------------------------------------------------------------------------------------------------
    Friend Function GetRangeDataTable(ByVal p_str_sheetname As String, _
                                ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                                ByVal p_int_rowTo As Integer, ByVal p_int_columnTo As Integer) As DataTable
        '===========================================================================================================
        ' データテーブル設定
        '=======================================================================================================
        Dim dt As New DataTable
        ' Builds a table whose column '0' holds the sheet row number and whose columns '1'..'n'
        ' hold the trimmed text of each cell. Example: rows 10 to 12 give row(0) values 10, 11 and
        ' 12. Empty cells stay DBNull because no value is set. When rowTo is below rowFrom the
        ' table comes back with no columns or rows.
        Dim wkArray(,) As Object = GetRangeArray(p_str_sheetname, p_int_rowFrom, p_int_columnFrom, p_int_rowTo, p_int_columnTo)
        Dim row As DataRow
        Dim r As Integer
        Dim c As Integer


        If p_int_rowTo >= p_int_rowFrom Then

            dt.Columns.Add(0, GetType(Integer))

            For c = 1 To wkArray.GetLength(1)
                dt.Columns.Add(c.ToString, GetType(String))
            Next


            For r = 1 To wkArray.GetLength(0)
                row = dt.NewRow
                ' r counts from 1, so rowFrom + r - 1 is the sheet row of array row r.
                row(0) = p_int_rowFrom + r - 1

                For c = 1 To wkArray.GetLength(1)

                    If IsNothing(wkArray(r, c)) = False Then
                        row(c) = wkArray(r, c).ToString.Trim
                    End If

                Next

                dt.Rows.Add(row)
            Next
        End If

        Return dt
    End Function

    '-----------------------------------------------------------------------------------------------------------
    '最終セルを取得
    '-----------------------------------------------------------------------------------------------------------
    Public Function GetLastCellRow(ByVal p_str_sheetName As String) As Integer


        ' Returns the row of the cell Excel reports as the last used one through SpecialCells with
        ' xlCellTypeLastCell. Cells and the result are released afterwards, while the sheet
        ' wrapper stays cached.
        Dim lastRight As Object
        Dim sheet As Object
        Dim cells As Object

        sheet = zGetSheet(p_str_sheetName)
        cells = sheet.Cells
        lastRight = cells.SpecialCells(xlCellTypeLastCell)

        Dim intRtn As Integer = lastRight.row

        zComObjectRelease(cells)
        zComObjectRelease(lastRight)

        Return intRtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '範囲の値クリア
    '-----------------------------------------------------------------------------------------------------------
    Public Function ClearRangeContent(ByVal p_str_sheetName As String, ByVal p_int_startRow As Integer, ByVal p_int_startColumn As Integer, ByVal p_int_endRow As Integer, ByVal p_int_endColumn As Integer) As Boolean

        ' ClearContents removes values and formulas but keeps formatting. The result is True on
        ' every completed call, failures surface as exceptions, and the rectangle wrapper stays in
        ' the range cache.
        Dim ws As Object

        ws = zGetRange(p_str_sheetName, p_int_startRow, p_int_startColumn, p_int_endRow, p_int_endColumn)
        ws.ClearContents()

        Return True

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '表示設定
    '-----------------------------------------------------------------------------------------------------------
    Public Sub showApplication(Optional ByVal p_blVisible As Boolean = True)
        ' All three settings follow one flag: showing also turns on screen updating and alerts,
        ' and hiding turns all three off. Each line calls zGetExcelApplication, which starts Excel
        ' if none is held.
        zGetExcelApplication.Visible = p_blVisible
        zGetExcelApplication.ScreenUpdating = p_blVisible
        zGetExcelApplication.DisplayAlerts = p_blVisible
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    '非表示設定処理(列）
    '-----------------------------------------------------------------------------------------------------------
    Public Sub EntireColumnHide(ByVal p_str_sheetName As String, ByVal p_int_row As Integer, ByVal p_int_column As Integer, ByVal p_bl_hide As Boolean)


        ' The row only locates a cell whose EntireColumn is hidden or shown; for example, row 1
        ' and column 3 act on column C. The cell is recorded in the accessed bounds and stays
        ' cached, and only the column wrapper is released.
        Dim wkobj As Object = zGetRange(p_str_sheetName, p_int_row, p_int_column).EntireColumn
        wkobj.hidden = p_bl_hide
        zComObjectRelease(wkobj)

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '非表示処理(列）
    '-----------------------------------------------------------------------------------------------------------
    Public Function IsEntireColumnHide(ByVal p_str_sheetName As String, ByVal p_int_row As Integer, ByVal p_int_column As Integer) As Boolean


        ' Reads Hidden of the whole column holding the cell; the row argument only selects the
        ' cell.
        Dim wkobj As Object = zGetRange(p_str_sheetName, p_int_row, p_int_column).EntireColumn
        Dim result As Boolean = wkobj.hidden

        zComObjectRelease(wkobj)

        Return result

    End Function


    ''' <summary>
    ''' Autofits the widths of columns A through IV, the first 256 columns; nothing happens for an
    ''' unknown sheet.
    ''' </summary>
    Friend Sub AutoFit(ByVal p_str_sheetname As String)
        '===========================================================================================================
        ' 列幅を自動調整する
        ' 引数
        '  なし
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object
        Dim sheet As Object

        sheet = zGetSheet(p_str_sheetname)

        If sheet IsNot Nothing Then

            pool = sheet.Columns("A:IV")
            pool.AutoFit()

            zComObjectRelease(pool)

        End If

    End Sub

    ''' <summary>
    ''' NumberFormatLocal '@' is the text format, so values written to the cell afterwards stay as
    ''' the strings given.
    ''' </summary>
    Friend Sub SetCellFormatChar(ByVal p_str_sheetName As String, _
                           ByVal p_int_row As Integer, ByVal p_int_column As Integer)
        '===========================================================================================================
        'フォーマット形式を文字列に設定する
        ' 引数
        '  p_str_sheetName :シート名
        '  p_int_row:行
        '  p_int_column:列
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object = (zGetRange(p_str_sheetName, p_int_row, p_int_column))

        pool.NumberFormatLocal = "@"

    End Sub
    ''' <summary>
    ''' Builds a row address such as '5:8' for rows 5 to 8 and autofits their heights; unknown
    ''' sheets are skipped.
    ''' </summary>
    Friend Sub AutoFit_Row(ByVal p_str_sheetname As String, ByVal p_int_StartRow As Integer, ByVal p_int_EndRow As Integer)
        '===========================================================================================================
        ' 行幅を自動調整する
        ' 引数
        '  なし
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object
        Dim sheet As Object

        sheet = zGetSheet(p_str_sheetname)

        If sheet IsNot Nothing Then

            pool = sheet.Range(CStr(p_int_StartRow) & ":" & CStr(p_int_EndRow))
            pool.Rows.AutoFit()

            zComObjectRelease(pool)

        End If

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '背景色をしていする
    '-----------------------------------------------------------------------------------------------------------
    Friend Sub SetCellInteriorColor(ByVal p_str_sheet As String, ByVal p_int_row As Integer, _
                                                            ByVal p_int_column As Integer, _
                                                            ByVal p_obj_rgb As Object)
        ' The colour object is passed unchanged to Interior.Color, so it must be a value Excel
        ' accepts there, such as a numeric RGB value.
        Dim wkobj As Object = (zGetRange(p_str_sheet, p_int_row, p_int_column))

        wkobj.interior.color = p_obj_rgb
    End Sub


#End Region

#Region "保存"
    '-----------------------------------------------------------------------------------------------------------
    '上書き保存
    '-----------------------------------------------------------------------------------------------------------
    Public Sub save()
        Try
            ' Saves to the workbook's current path and format; exceptions are passed on to the
            ' caller.
            _excelBook.Save()

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    '-----------------------------------------------------------------------------------------------------------
    '名前を付けて保存
    '-----------------------------------------------------------------------------------------------------------
    Public Sub saveAs(ByVal p_strFileFullPath As String)
        ' Chooses a FileFormat from the target extension through getExcelFileFormat. Example:
        ' 'out.xlsm' with Excel version 12 or later gives 52, and SaveAs receives FileFormat 52.
        ' With an older Excel or an unknown extension the result is 0, and SaveAs receives the
        ' path alone.
        Dim fileFormat As Integer

        Try
            '貼り付け前に形式を取得するとエラーとなる

            fileFormat = CInt(Me.getExcelFileFormat(p_strFileFullPath))

            If fileFormat = 0 Then
                _excelBook.Saveas(p_strFileFullPath)
            Else
                _excelBook.Saveas(p_strFileFullPath, FileFormat:=fileFormat)
            End If
        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    '-----------------------------------------------------------------------------------------------------------
    '保存形式を取得する
    '-----------------------------------------------------------------------------------------------------------
    Public Function getExcelFileFormat(ByVal p_strFilePath As String) As Object
        ' The extension is lower-cased first, so '.XLSX' also maps to OpenXMLWorkbook. The result
        ' is an Object holding the enum value, which saveAs converts with CInt.
        If isAppVersionOver2007() = False Then
            getExcelFileFormat = ExcelFileFormat.Regular
        Else
            Select Case LCase(System.IO.Path.GetExtension(p_strFilePath))
                Case ".xlsx"
                    getExcelFileFormat = ExcelFileFormat.OpenXMLWorkbook
                Case ".xlsm"
                    getExcelFileFormat = ExcelFileFormat.OpenXMLWorkbookMacroEnabled
                Case ".xls"
                    getExcelFileFormat = ExcelFileFormat.Excel8
                Case Else
                    getExcelFileFormat = ExcelFileFormat.Regular
            End Select
        End If
    End Function
    '-----------------------------------------------------------------------------------------------------------
    '拡張子を取得する
    '-----------------------------------------------------------------------------------------------------------
    Public Function getFileExtension(ByVal p_blMacroEnable As Boolean) As String

        ' Extension for a new file: '.xls' on Excel older than version 12, otherwise '.xlsx', or
        ' '.xlsm' when macros are wanted. It agrees with the mapping in getExcelFileFormat.
        If isAppVersionOver2007() = False Then
            getFileExtension = ".xls"
        ElseIf p_blMacroEnable = False Then
            getFileExtension = ".xlsx"
        Else
            getFileExtension = ".xlsm"
        End If
    End Function

    '-----------------------------------------------------------------------------------------------------------
    '使用されているExcelの版を判定する
    '-----------------------------------------------------------------------------------------------------------
    Public Function isAppVersionOver2007() As Boolean

        ' Val reads the leading number of Application.Version, so '16.0' gives 16 and True, and
        ' '11.0' gives 11 and False. Returns False when Excel cannot be started; otherwise the
        ' call starts Excel if none is held.
        Dim result As Boolean = False

        If Me.zGetExcelApplication IsNot Nothing Then
            If Val(zGetExcelApplication.Version) < 12 Then
                result = False
            Else
                result = True
            End If
        End If

        Return result

    End Function

#End Region

#Region "コピー処理"
    '-----------------------------------------------------------------------------------------------------------
    '列のコピー処理
    '-----------------------------------------------------------------------------------------------------------
    Public Sub CopyRow(ByVal p_str_sheetName As String, ByVal p_int_startRow As Integer, ByVal p_int_EndRow As Integer)

        ' Copies cells of column A from startRow to EndRow, for example 'A5:A8', to the clipboard;
        ' PasteRow or PasteCell can then insert them.
        Dim ws As Object

        ws = zGetSheet(p_str_sheetName).range("A" & CStr(p_int_startRow) & ":" & "A" & CStr(p_int_EndRow))

        ws.copy()

        zComObjectRelease(ws)

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '行のコピー処理
    '-----------------------------------------------------------------------------------------------------------
    Public Sub CopyRow2(ByVal p_str_sheetName As String, ByVal p_int_Row As Integer, ByVal p_int_startCol As Integer, ByVal p_int_EndCol As Integer)

        ' Copies one row segment (row p_int_Row, columns startCol..EndCol) to the clipboard
        ' through the range cache, then releases the wrapper and removes its key.
        Dim ws As Object

        ws = zGetRange(p_str_sheetName, p_int_Row, p_int_startCol, p_int_Row, p_int_EndCol)

        ws.copy()

        zComObjectRelease(ws)
        _excelRangeHash.Remove(p_str_sheetName & "_" & CStr(p_int_Row) & "_" & CStr(p_int_startCol) & "_" & CStr(p_int_Row) & "_" & CStr(p_int_EndCol))

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '列のコピー処理
    '-----------------------------------------------------------------------------------------------------------
    Public Sub PasteRow(ByVal p_str_sheetName As String, ByVal p_int_pastTargetRow As Integer)
        '-------------------------------------------
        ' 貼付
        '-------------------------------------------
        Dim dataRange As Object
        ' Calls Insert with shift down on the whole target row. While copied cells are on the
        ' clipboard, Excel inserts those cells there; otherwise it inserts an empty row.
        Dim ws As Object

        ws = zGetSheet(p_str_sheetName).rows(p_int_pastTargetRow)    '貼付セル

        dataRange = ws.insert(shift:=xlDown)

        zComObjectRelease(ws)
        zComObjectRelease(dataRange)


    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '範囲のコピー処理
    '-----------------------------------------------------------------------------------------------------------
    Public Sub PasteRange(ByVal p_str_sheetName As String, _
                                    ByVal p_int_start_Row As Integer, ByVal p_int_End_Row As Integer, _
                                    ByVal p_int_start_Col As Integer, ByVal p_int_End_Col As Integer)
        '-------------------------------------------
        ' 貼付
        '-------------------------------------------
        Dim dataRange As Object
        Dim pasteRange As Object

        ' The arguments come as rows then columns, whereas zGetRange takes the row and column of
        ' each corner, so they are reordered here. Cells are inserted over the rectangle with
        ' existing cells shifted down, and the rectangle wrapper is then released and removed from
        ' the cache.
        dataRange = zGetRange(p_str_sheetName, p_int_start_Row, p_int_start_Col, p_int_End_Row, p_int_End_Col) '貼付位置
        pasteRange = dataRange.insert(shift:=xlDown)

        zComObjectRelease(dataRange)
        _excelRangeHash.Remove(p_str_sheetName & "_" & CStr(p_int_start_Row) & "_" & CStr(p_int_start_Col) & "_" & CStr(p_int_End_Row) & "_" & CStr(p_int_End_Col))
        zComObjectRelease(pasteRange)

    End Sub

    '-----------------------------------------------------------------------------------------------------------
    'セルのコピー
    '-----------------------------------------------------------------------------------------------------------
    Public Sub PasteCell(ByVal p_str_sheetName As String, ByVal p_int_pastTargetRow As Integer, ByVal p_int_pastTargetCol As Integer)

        Dim dataRange As Object
        Dim ws As Object

        ' Inserts at a single cell with the cells below shifted down; with copied cells on the
        ' clipboard, Excel inserts those instead of an empty cell.
        ws = zGetSheet(p_str_sheetName).Cells(p_int_pastTargetRow, p_int_pastTargetCol)    '貼付セル

        dataRange = ws.insert(shift:=xlDown)

        zComObjectRelease(ws)
        zComObjectRelease(dataRange)

    End Sub
    '-----------------------------------------------------------------------------------------------------------
    '列のコピー処理
    '-----------------------------------------------------------------------------------------------------------
    Public Sub PasteCol(ByVal p_str_sheetName As String, ByVal p_int_pastTargetCol As Integer)
        '-------------------------------------------
        ' 貼付
        '-------------------------------------------
        Dim dataRange As Object
        Dim ws As Object

        ' Inserts at the whole target column with existing columns shifted right; with copied
        ' cells on the clipboard, Excel inserts those instead.
        ws = zGetSheet(p_str_sheetName).Columns(p_int_pastTargetCol)    '貼付セル

        dataRange = ws.insert(shift:=xlToRight)

        zComObjectRelease(ws)
        zComObjectRelease(dataRange)


    End Sub

    '-----------------------------------------------------------------------------------------------------------
    '行のデータ削除処理
    '-----------------------------------------------------------------------------------------------------------
    Friend Sub DeleteRow(ByVal p_str_sheetName As String, ByVal p_int_row As Integer)
        '===========================================================================================================
        ' データ削除
        ' 引数
        '  p_str_sheetName : シート名
        '  p_int_row:行
        ' 返り値
        ' なし
        '===========================================================================================================

        Dim pool As Object  'レンジオブジェクト
        Dim rangeObj As Object

        ' Deletes the whole row so the rows below move up; an unknown sheet is skipped.
        pool = zGetSheet(p_str_sheetName)

        If pool IsNot Nothing Then

            rangeObj = pool.rows(p_int_row)
            rangeObj.Delete()

            zComObjectRelease(rangeObj)

        End If


    End Sub
#End Region

#Region "シート取得"
    '-----------------------------------------------------------------------------------------------------------
    'ブック内の全てのシート名を取得する
    '-----------------------------------------------------------------------------------------------------------
    Public Function getSheetNames(Optional ByVal p_blOnlyVisible As Boolean = True) As SortedList
        Dim wkSheet As Object
        ' Keys are upper-cased names in a case-insensitive sorted list, so the list is ordered by
        ' name regardless of case while the values keep the original spelling. With
        ' p_blOnlyVisible False the condition is true for every sheet; with True only sheets whose
        ' Visible equals True are added.
        Dim rtnArray As SortedList = System.Collections.Specialized.CollectionsUtil.CreateCaseInsensitiveSortedList()
        For Each wkSheet In zGetWorkSheets()
            If Not p_blOnlyVisible Or wkSheet.Visible = p_blOnlyVisible Then
                rtnArray.Add(wkSheet.Name.ToUpper, wkSheet.Name)
            End If

            ' One release for the reference this loop took: a sheet cached by zGetSheet is the
            ' same wrapper and stays usable.
            If IsComObject(wkSheet) Then ReleaseComObject(wkSheet)

        Next

        Return rtnArray

    End Function

#End Region

#Region "範囲のデータテーブルを取得する"
    '-----------------------------------------------------------------------------------------------------------
    'RangeオブジェクトをDataTableに変換する
    '-----------------------------------------------------------------------------------------------------------
    Friend Function GetRangeDataTable(ByVal p_str_sheetname As String, _
                                ByVal p_int_rowFrom As Integer, ByVal p_int_columnFrom As Integer, _
                                ByVal p_int_rowTo As Integer, ByVal p_int_columnTo As Integer, _
                                Optional ByVal p_blRemoveLF As Boolean = False, Optional ByVal p_strColPrefix As String = "") As DataTable
        '===========================================================================================================
        ' データテーブル設定
        '=======================================================================================================
        Dim dt As New DataTable
        ' Same layout as the other GetRangeDataTable, but column names get p_strColPrefix, so
        ' prefix 'C' gives 'C0', 'C1' and so on. With p_blRemoveLF, line feeds inside cell text
        ' are removed after trimming, so 'ab' + LF + 'cd' becomes 'abcd'.
        Dim wkArray(,) As Object = GetRangeArray(p_str_sheetname, p_int_rowFrom, p_int_columnFrom, p_int_rowTo, p_int_columnTo)
        Dim row As DataRow
        Dim r As Integer
        Dim c As Integer

        ' 行インデックス
        If p_int_rowTo >= p_int_rowFrom Then

            dt.Columns.Add(p_strColPrefix & 0.ToString, GetType(Integer))

            For c = 1 To wkArray.GetLength(1)
                dt.Columns.Add(p_strColPrefix & c.ToString, GetType(String))
            Next


            For r = 1 To wkArray.GetLength(0)
                row = dt.NewRow
                row(0) = p_int_rowFrom + r - 1

                For c = 1 To wkArray.GetLength(1)

                    If IsNothing(wkArray(r, c)) = False Then
                        row(c) = wkArray(r, c).ToString.Trim
                        If p_blRemoveLF = True Then
                            ' Only Chr(10) is removed; a carriage return before it stays in the
                            ' text.
                            row(c) = Replace(row(c).ToString, Chr(10), "")
                        End If
                    End If

                Next

                dt.Rows.Add(row)
            Next
        End If

        Return dt
    End Function

#End Region

#Region "コメント設定"
    '-----------------------------------------------------------------------------------------------------------
    'コメントを設定する
    '-----------------------------------------------------------------------------------------------------------
    Friend Sub setComment(ByVal p_str_sheetname As String, ByVal p_int_row As Integer, ByVal p_int_column As Integer, ByVal p_str_Comment As String, Optional ByVal p_blOverWrite As Boolean = False)
        ' Appends to an existing comment unless p_blOverWrite is set, in which case the text is
        ' replaced. Example: an existing 'A' plus 'B' gives 'AB', with no separator. A cell
        ' without a comment gets a new one through AddComment. Only the comment wrapper is
        ' released, and the cell stays cached.
        Dim comment_str As String
        Dim blExist As Boolean = True
        Dim rng = (zGetRange(p_str_sheetname, p_int_row, p_int_column))
        Dim pool As Object = rng.Comment

        If pool Is Nothing Then
            pool = rng.AddComment
            blExist = False
        End If

        comment_str = IIf(blExist And p_blOverWrite = False, pool.Text & p_str_Comment, p_str_Comment)

        pool.Text(comment_str)

        zComObjectRelease(pool)
    End Sub

#End Region

#Region "解放処理"
    '-----------------------------------------------------------------------------------------------------------
    'CLOSE処理(ExCLEは開放しない)
    '-----------------------------------------------------------------------------------------------------------
    Friend Sub BookClose()
        '===========================================================================================================
        ' エクセルの終了
        ' 引数
        ' なし
        '===========================================================================================================

        Dim i As Integer
        ' Releases every cached wrapper, the Worksheets, workbook and Workbooks as Close does, but
        ' keeps the Excel application running and referenced, so Open can load another workbook in
        ' the same instance. The workbook is closed whenever one is open, and DisplayAlerts is
        ' left as it is.
        Dim j As Integer

        Dim allCache As New ArrayList
        '全てのhashtableをArrayListに入れる
        allCache.Add(_excelRangeHash)
        allCache.Add(_excelCellsHash)
        allCache.Add(_excelSheetHash)
        For i = 0 To allCache.Count - 1
            Dim table As Hashtable = CType(allCache(i), Hashtable)
            For j = 0 To table.Count - 1
                Dim iEnum As IDictionaryEnumerator = table.GetEnumerator
                Dim obj As Object
                While iEnum.MoveNext
                    obj = iEnum.Value
                    zComObjectRelease(obj)
                End While
            Next
        Next
        _excelRangeHash.Clear()
        _excelCellsHash.Clear()
        _excelSheetHash.Clear()

        '=============================================
        ' 変数の解放
        '=============================================

        '全てのシートの解放
        If _excelSheets IsNot Nothing Then
            zComObjectRelease(_excelSheets)
        End If


        Try

            ' 終了の処理
            If _excelBook IsNot Nothing Then

                ' ブックを閉じる
                _excelBook.Close()

            End If

        Finally

            'アクティブブックの解放
            If _excelBook IsNot Nothing Then
                zComObjectRelease(_excelBook)
            End If

            'ブックの解放
            If _excelBooks IsNot Nothing Then
                zComObjectRelease(_excelBooks)
            End If


        End Try

        '=============================================
        ' 変数のクリア
        '=============================================
        _excelSheets = Nothing
        _excelBook = Nothing
        _excelBooks = Nothing

    End Sub
#End Region

#Region "シートコピー"
    ''' <summary>
    ''' シートコピー
    ''' </summary>
    ''' <param name="p_str_sourceSheetName">コピーするシート名</param>
    ''' <param name="p_str_after">どの後ろにコピーするか、シート名を指定する</param>
    ''' <param name="p_str_sheetName">コピーした後のシート名</param>
    Friend Sub CopySheet(ByVal p_str_sourceSheetName As String, ByVal p_str_after As String, ByVal p_str_sheetName As String)
        ' Copies a sheet to just after p_str_after and names the copy p_str_sheetName, replacing
        ' any existing sheet of that name. The copy takes over the replaced sheet's visibility, or
        ' is visible when there was none. The source is made visible for the copy and restored
        ' afterwards.
        Dim sourceSheet As Object
        Dim targetSheet As Object
        Dim oldSheet As Object
        Dim blOldSheetVisible As Boolean = True

        'コピー元シート取得
        sourceSheet = zGetSheet(p_str_sourceSheetName)

        Dim position As Object
        Dim positionIndex As Integer
        '後ろにコピーするシート名の位置を設定する
        position = zGetSheet(p_str_after)
        ' Index of the anchor sheet; the copy lands at the next index, so an anchor at index 2
        ' puts the copy at index 3.
        positionIndex = CInt(position.index)

        Dim sourceSheetVisible = sourceSheet.visible
        sourceSheet.visible = True


        '指定されたシートの直下にコピーする
        sourceSheet.copy(after:=position)
        ' Starting at the slot after the anchor, indices holding hidden sheets are skipped, and
        ' the first visible sheet found there is taken as the copy.
        While _excelSheets.item(positionIndex + 1).visible = False
            positionIndex = positionIndex + 1
        End While

        sourceSheet.visible = sourceSheetVisible

        targetSheet = _excelSheets.item(positionIndex + 1)
        targetSheet.visible = True

        '同名の既存シートを削除する
        oldSheet = zGetSheet(p_str_sheetName)
        If oldSheet IsNot Nothing Then
            ' The old sheet's visibility is read before the delete so the copy can take it over.
            blOldSheetVisible = CBool(oldSheet.visible)
            ' The sheet, its cells and ranges are removed from the caches as well, so no later
            ' call gets a wrapper of the deleted sheet. With DisplayAlerts on, Excel asks the
            ' user to confirm the delete.
            oldSheet.delete
            _excelSheetHash.Remove(p_str_sheetName)
            _excelCellsHash.Remove(p_str_sheetName)
            For Each strKey As String In _excelRangeHash.Keys.Cast(Of String).Where(Function(k) k.StartsWith(p_str_sheetName & "_")).ToList
                _excelRangeHash.Remove(strKey)
            Next
            oldSheet = Nothing
        End If

        'シート名を設定
        targetSheet.name = p_str_sheetName
        targetSheet.visible = blOldSheetVisible

        'シート一覧キャッシュに追加
        _excelSheetHash.Add(p_str_sheetName, targetSheet)
    End Sub
#End Region

#Region "セルの書式をコピーする"
    ''' <summary>
    ''' Copies only the formatting of one rectangle onto another rectangle of the same sheet,
    ''' through the clipboard and PasteSpecial with xlPasteFormats; the target's values stay. The
    ''' cell and range wrappers are fetched directly from the sheet, bypassing the caches, and all
    ''' six are released afterwards.
    ''' </summary>
    Public Sub copyCellFormat(ByVal p_strSheetName As String, _
                                    ByVal p_intRowCopyFromStart As Integer, ByVal p_intColCopyFromStart As Integer, _
                                    ByVal p_intRowCopyFromEnd As Integer, ByVal p_intColCopyFromEnd As Integer, _
                                    ByVal p_intRowCopyToStart As Integer, ByVal p_intColCopyToStart As Integer, _
                                    ByVal p_intRowCopyToEnd As Integer, ByVal p_intColCopyToEnd As Integer)
        '=======================================================================================================
        '【処理概要】
        '   セルの書式をコピーする
        '=======================================================================================================

        'シートオブジェクトを取得
        Dim excelWs As Object = zGetSheet(p_strSheetName)
        ' An unknown sheet ends the call without any action.
        If excelWs Is Nothing Then Exit Sub

        'Application.CutCopyModeをFalseにしないと
        '[クリップボードに複数の選択範囲のコピーまたは切り取りを行うことはできません。
        'この操作には、単一の選択範囲を選択してください。]エラーが発生する
        excelWs.Application.CutCopyMode = False

        'シートから一覧の内容範囲を取得する
        Dim selectCopyTopLeft As Object = (excelWs.Cells(p_intRowCopyFromStart, p_intColCopyFromStart))
        Dim selectCopyBottomRight As Object = (excelWs.Cells(p_intRowCopyFromEnd, p_intColCopyFromEnd))

        Dim selectCopyRange As Object = (excelWs.Range(selectCopyTopLeft, selectCopyBottomRight))


        Dim selectPasteTopLeft As Object = (excelWs.Cells(p_intRowCopyToStart, p_intColCopyToStart))
        Dim selectPasteBottomRight As Object = (excelWs.Cells(p_intRowCopyToEnd, p_intColCopyToEnd))

        Dim selectPasteRange As Object = (excelWs.Range(selectPasteTopLeft, selectPasteBottomRight))

        selectCopyRange.Copy()

        ' Operation xlNone, SkipBlanks False and Transpose False keep the paste a plain format
        ' copy.
        selectPasteRange.PasteSpecial(Paste:=xlPasteFormats, Operation:=xlNone, SkipBlanks:=False, Transpose:=False)

        '後処理
        zComObjectRelease(selectCopyTopLeft)
        zComObjectRelease(selectCopyBottomRight)
        zComObjectRelease(selectPasteTopLeft)
        zComObjectRelease(selectPasteBottomRight)
        zComObjectRelease(selectCopyRange)
        zComObjectRelease(selectPasteRange)

    End Sub

#End Region

#Region "列の追加"

    '----------------------------------------------------------------------
    ' 列を挿入して、すでに存在する列を右にずらす
    '----------------------------------------------------------------------
    Public Sub insertColumn(ByVal p_str_sheetName As String, ByVal p_int_row As Integer, ByVal p_int_Column As Integer)

        ' Inserts a whole column at the cell's column. The row argument only locates the cell,
        ' which is also recorded in the accessed bounds and stays cached.
        Dim ws As Object = zGetRange(p_str_sheetName, p_int_row, p_int_Column).EntireColumn
        ws.Insert()
        zComObjectRelease(ws)

    End Sub

#End Region

    ''' <summary>
    ''' Excel constant values for the late-bound calls, named after the Excel enumeration members;
    ''' these two are the paste type and operation passed to PasteSpecial.
    ''' </summary>
    Private Const xlPasteFormats As Integer = -4122
    Private Const xlNone As Integer = -4142
    ''' <summary>
    ''' Shift directions passed to Range.Insert by the paste and insert methods.
    ''' </summary>
    Private xlDown As Integer = -4121
    Private xlUp As Integer = -4162
    Private xlToLeft As Integer = -4159
    Private xlToRight As Integer = -4161

    ''' <summary>
    ''' Cell type passed to SpecialCells in GetLastCellRow.
    ''' </summary>
    Private xlCellTypeLastCell As Integer = 11

    ''' <summary>
    ''' Strings longer than this are kept out of SetRangeArray's bulk array write and written one
    ''' cell at a time instead.
    ''' </summary>
    Private _arrayMaxLength As Integer = 900


End Class
