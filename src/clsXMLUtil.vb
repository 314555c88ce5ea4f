' Loads XML files, reads element values, and rewrites element values. GetXmlDocument is the loader
' that editFileElementValue relies on. For an access-denied path or a path that is too long, it
' shows a message and returns Nothing. For malformed XML, it shows a message and then rethrows.
' Callers therefore have to handle both a Nothing result and an XmlException. GetElementValues and
' editFileElementValue search the whole document by tag name, while GetNode walks a
' slash-separated path downward from a given node. GetNode is an instance method; the other
' methods are shared.
Imports System.Xml
Imports System.IO
''' <summary>
''' XMLに関するクラス
''' </summary>
''' <remarks></remarks>
Public Class clsXMLUtil

    ''' <summary>
    ''' パスよりXmlDocumentを取得
    ''' </summary>
    ''' <param name="p_str_path"></param>
    ''' <returns></returns>
    ''' <remarks>取得失敗時はExceptionをスローする</remarks>
    Public Shared Function GetXmlDocument(ByVal p_str_path As String) As XmlDocument
        gLogger.WriteInfo4StartMethod()

        ' Only three exception types are handled here. Others, such as a missing file, reach the
        ' caller uncaught.
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument
            xmlDoc.Load(p_str_path)
            Return xmlDoc

        Catch objUaEx As UnauthorizedAccessException
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "下記の設定ファイルへのアクセスが拒否されました。" & vbNewLine & p_str_path)
            Return Nothing
        Catch objPtooLEx As PathTooLongException
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "指定されたファイル名ではパスが長すぎるため正しく処理できません。" & vbNewLine &
                                                         "より浅い階層のフォルダでの作業をお試しください。")
            Return Nothing
        Catch objExcxml As XmlException
            clsCommon.MsgBoxCmn(clsCommon.emMesKind.Err, "xmlの解析に失敗しました。")
            ' After the message is shown, the parse error is rethrown so the caller decides how to
            ' stop.
            Throw objExcxml
        End Try

    End Function

    ''' <summary>
    ''' XmlDocumentより指定の要素の値をArrayListで取得
    ''' </summary>
    ''' <param name="p_xmlDoc"></param>
    ''' <param name="p_str_elementName"></param>
    ''' <returns></returns>
    Public Shared Function GetElementValues(ByVal p_xmlDoc As XmlDocument, ByVal p_str_elementName As String) As ArrayList
        gLogger.WriteInfo4StartMethod()

        Dim alValues As ArrayList = New ArrayList
        Dim xmlnodeList As XmlNodeList = p_xmlDoc.GetElementsByTagName(p_str_elementName)

        ' For an element that has children, only the first child's Value is taken: for <a>text</a>
        ' that value is "text", but if the first child is an element its Value is Nothing. An
        ' element with no children contributes its InnerText, which is empty.
        For i As Integer = 0 To xmlnodeList.Count - 1
            If xmlnodeList.Item(i).HasChildNodes Then
                alValues.Add(xmlnodeList.Item(i).FirstChild.Value)
            Else
                alValues.Add(xmlnodeList.Item(i).InnerText)
            End If
        Next
        ' Even when no element matches, the list holds one entry, "". Callers can read index 0
        ' without checking the count, but they cannot tell a missing tag from an empty one.
        If alValues.Count = 0 Then
            alValues.Add("")
        End If

        gLogger.WriteInfo4EndMethod()

        Return alValues

    End Function

    ''' <summary>
    ''' 指定されたURLの要素を探し出す
    ''' </summary>
    ''' <param name="p_xml_node">検索するXMLDOCUMENT</param>
    ''' <param name="p_str_url">検索するURI</param>
    ''' <returns>XMLNODE</returns>
    ''' <remarks></remarks>
    Public Function GetNode(ByVal p_xml_node As XmlNode, ByVal p_str_url As String) As XmlNode
        gLogger.WriteInfo4StartMethod()

        Dim nodeReturn As XmlNode
        Dim strNodeName As String
        Dim i As Integer

        ' The test is > 0 rather than >= 0, so a leading slash is not treated as a separator. For
        ' "a/b/c" the name is "a" and the rest, "b/c", is searched below the matching child.
        If p_str_url.IndexOf("/") > 0 Then
            strNodeName = p_str_url.Substring(0, p_str_url.IndexOf("/"))
        Else
            strNodeName = p_str_url
        End If

        ' The loop does not stop at the first match: when several children share the name, the
        ' last one wins. When no child matches, nodeReturn stays Nothing.
        For i = 0 To p_xml_node.ChildNodes.Count - 1
            If p_xml_node.ChildNodes.Item(i).Name = strNodeName Then
                nodeReturn = p_xml_node.ChildNodes.Item(i)
                If Not strNodeName.Equals(p_str_url) Then
                    nodeReturn = GetNode(nodeReturn, p_str_url.Substring(p_str_url.IndexOf("/") + 1))
                End If
            End If
        Next
        gLogger.WriteInfo4EndMethod()

        Return nodeReturn

    End Function

    ''' <summary>
    ''' 指定されたXMLファイル内の指定されたタグの値を指定されたものに置き換える
    ''' </summary>
    ''' <param name="p_strXMLFilePath">指定XMLファイル</param>
    ''' <param name="p_strTagName">タグ名</param>
    ''' <param name="p_strValue">変更後の値</param>
    ''' <remarks></remarks>
    Public Shared Sub editFileElementValue(ByVal p_strXMLFilePath As String, ByVal p_strTagName As String, ByVal p_strValue As String)
        gLogger.WriteInfo4StartMethod()

        Dim editFlag As Boolean = False

        'XMLファイル取得
        Dim XMLDoc As System.Xml.XmlDocument = clsXMLUtil.GetXmlDocument(p_strXMLFilePath)
        ' GetXmlDocument has already shown why the file could not be read.
        If XMLDoc Is Nothing Then Return
        'タグの値リスト取得
        Dim AdminKitSettingsNodes As System.Xml.XmlNodeList = XMLDoc.GetElementsByTagName(p_strTagName)

        For Each element As Xml.XmlElement In AdminKitSettingsNodes
            '現在取得した値が変更しようとしている値と異なっていればtrue
            If element.InnerText <> p_strValue Then
                ' Setting InnerText replaces all of the element's child nodes with a single text
                ' node.
                element.InnerText = p_strValue
                editFlag = True
            End If
        Next

        ' The file is written only when at least one element's text actually changed. If the tag
        ' is not found or every value already matches, the file is left untouched.
        If editFlag Then XMLDoc.Save(p_strXMLFilePath)
        gLogger.WriteInfo4EndMethod()

    End Sub

End Class
