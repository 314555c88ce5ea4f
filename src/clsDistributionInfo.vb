' Reads a distribution info XML file into string properties and derives a product name and version
' number from its ProductVersion element. The constructor does all the reading, so every property
' is filled once the object exists; a missing file throws instead. GetShowDateString turns the
' stored creation date into display text. It first reduces the date to digits with extractNumber
' and then picks a layout by the number of digits.
Imports System.IO
Imports System.Xml

Public Class clsDistributionInfo
    ''' <summary>
    ''' Each of these fields holds the first value that clsXMLUtil.GetElementValues returns for its
    ''' element in the constructor.
    ''' </summary>
    Public Property _version As String
    Public Property _productversion As String
    Public Property _createDate As String
    Public Property _creator As String
    Public Property _comment As String
    Public Property _distributionFolder As String
    Public Property _template As String
    Public Property _gallery As String

    '製品名
    Public Property _productName As String
    '製品バージョン№
    Public Property _productVersionNo As String

    '''<summary>
    ''' コンストラクタ
    '''</summary>
    '''<param name="p_str_filePath"></param>
    '''<remarks></remarks>
    Public Sub New(ByVal p_str_filePath As String)
        gLogger.WriteInfo4StartMethod()

        If File.Exists(p_str_filePath) Then
            Dim doc As XmlDocument = clsXMLUtil.GetXmlDocument(p_str_filePath)

            '基本情報
            _version = clsXMLUtil.GetElementValues(doc, "version")(0)
            _productversion = clsXMLUtil.GetElementValues(doc, "ProductVersion")(0)
            _createDate = clsXMLUtil.GetElementValues(doc, "createdate")(0)
            _creator = clsXMLUtil.GetElementValues(doc, "creator")(0)
            _comment = clsXMLUtil.GetElementValues(doc, "comment")(0)

            '配布フォルダ
            _distributionFolder = clsXMLUtil.GetElementValues(doc, "configdata")(0)
            _template = clsXMLUtil.GetElementValues(doc, "template")(0)
            _gallery = clsXMLUtil.GetElementValues(doc, "gallery")(0)

            _productName = ""
            _productVersionNo = ""
            If _productversion <> "" Then
                If InStr(_productversion, "@") > 0 Then
                    _productName = Split(_productversion, "@")(0)
                    _productVersionNo = Split(_productversion, "@")(1)
                Else
                    ' Without an @, the text is compared as a string, character by character.
                    ' "1.5.0" gives the first name and "2.5.1" or "3.0.0" gives the second.
                    ' "4.0.0" leaves the name empty, and the number is always the whole text.
                    If _productversion <= "2.0.0" Then
                        _productName = "BPR"
                    ElseIf _productversion <= "3.0.0" Then
                        _productName = "HACCP"
                    End If
                    _productVersionNo = _productversion
                End If
            End If
        Else
            'システムエラーとする
            Throw New Exception("システムエラー:distributionInfo.xmlが見つかりません。")
        End If

        gLogger.WriteInfo4EndMethod()
    End Sub

    '''<summary>
    ''' 作成日時概要表示
    '''</summary>
    '''<remarks></remarks>
    Public Function GetShowDateString() As String
        gLogger.WriteInfo4StartMethod()

        ' For example, "2015/03/02 10:20:30" reduces to "20150302102030", which has 14 digits and
        ' is shown as 2015/03/02 10:20:30.
        Dim tmp_str_target As String = _createDate
        tmp_str_target = extractNumber(tmp_str_target)

        Dim tmp_dt_date As Date
        Dim tmp_str_showDate As String
        If tmp_str_target.Length = 14 Then
            tmp_dt_date = New Date(CInt(tmp_str_target.Substring(0, 4)), CInt(tmp_str_target.Substring(4, 2)), CInt(tmp_str_target.Substring(6, 2)), CInt(tmp_str_target.Substring(8, 2)), CInt(tmp_str_target.Substring(10, 2)), CInt(tmp_str_target.Substring(12, 2)))
            tmp_str_showDate = tmp_dt_date.ToString("yyyy/MM/dd HH:mm:ss")
        ElseIf tmp_str_target.Length = 12 Or tmp_str_target.Length = 11 Then
            ' Here the digits before the last ten are a year offset by 1988, e.g. "270302102030"
            ' gives 2015/03/02 10:20:30 and "90302102030" (a one-digit year) 1997/03/02 10:20:30.
            tmp_str_target = tmp_str_target.PadLeft(12, "0"c)
            tmp_dt_date = New Date(CInt(tmp_str_target.Substring(0, 2)) + 1988, CInt(tmp_str_target.Substring(2, 2)), CInt(tmp_str_target.Substring(4, 2)), CInt(tmp_str_target.Substring(6, 2)), CInt(tmp_str_target.Substring(8, 2)), CInt(tmp_str_target.Substring(10, 2)))
            tmp_str_showDate = tmp_dt_date.ToString("yyyy/MM/dd HH:mm:ss")
        End If

        ' Any other number of digits leaves tmp_str_showDate unassigned, so the method returns
        ' Nothing.
        gLogger.WriteInfo4EndMethod()
        Return tmp_str_showDate
    End Function

    '''<summary>
    ''' 日付文字列から数字のみを抽出する
    '''</summary>
    '''<param name="p_str_target"></param>
    '''<remarks></remarks>
    Private Function extractNumber(ByVal p_str_target As String) As String
        gLogger.WriteInfo4StartMethod()
        Dim tmp_str_number As String = ""
        Dim tmp_i_ko As Integer
        Dim tmp_str_search As String = "0123456789"
        ' Keeps only the characters 0 to 9, in their original order; an empty input gives an empty
        ' string.
        For tmp_i_ko = 0 To p_str_target.Length - 1
            If tmp_str_search.IndexOf(p_str_target.Chars(tmp_i_ko)) > -1 Then
                tmp_str_number = tmp_str_number + p_str_target.Chars(tmp_i_ko)
            End If
        Next
        gLogger.WriteInfo4EndMethod()
        Return tmp_str_number
    End Function

End Class
