' Keeps application settings as rows of name, value and type text in a single-table DataSet loaded
' from an XML file under the executable's folder. It exposes them through a default indexer, and
' every named property goes through that indexer. The constructor builds the file path and calls
' Reload, which creates the table schema once and then refills it from the file. The indexer's
' getter finds a row by Name, converts its text by the stored Type and expands placeholders, while
' its setter changes the table in memory only. Save writes the whole DataSet back to the same
' path, so changes reach disk only when it is called.
Imports System.IO
Imports System.Text

'================================================================================
' 概要説明:	アプリケーション環境設定クラス
' 機能説明:	環境設定ファイルの管理を行う
'================================================================================
Public Class ConfigSetting
    ''' <summary>
    ''' Save writes with the same code page that Reload reads with, so a file saved here reloads
    ''' without conversion.
    ''' </summary>
    Private Const XML_SAVE_CHARACTOR_ENCODING As Integer = 932 'shift_jis
    Private Const XML_READ_CHARACTOR_ENCODING As Integer = 932 'shift_jis
    ''' <summary>
    ''' Default file name; the constructor replaces it with its argument before building pXmlPath.
    ''' </summary>
    Private pSettingFName As String = "Settings.xml"
    ''' <summary>
    ''' Created on the first Reload and reused by later ones; pSetting is the only table in it, and
    ''' it is the table that the indexer, ItemExist and replaceSettingItem query.
    ''' </summary>
    Private pSettings As DataSet = Nothing
    Private pSetting As DataTable = Nothing
    Private pWriteFlg As Boolean = False

#Region "Public Variable変数"
    ''' <summary>
    ''' Full path of the settings file: the executable's directory, then Resources\Xml\, then the
    ''' file name. Reload and Save both use it, so changing it redirects both.
    ''' </summary>
    Public pXmlPath As String = String.Empty
#End Region

#Region "Property"

#Region "データベース関連"
    '========================================================================
    ' 機能:	DBプロバイダー
    '========================================================================
    Public ReadOnly Property DBProvider() As String
        Get
            ' Goes through the default indexer, so a name that is not in the file yields an empty
            ' string rather than an error.
            Return Me("DBProvider")
        End Get
    End Property

    '========================================================================
    ' 機能:	DB接続子
    '========================================================================
    Public ReadOnly Property DBConnString() As String
        Get
            Return Me("DBConnString")
        End Get
    End Property

    '========================================================================
    ' 機能:	コマンドタイムアウト値
    '========================================================================
    Public ReadOnly Property CommandTimeout() As String
        Get
            ' The indexer returns an Object, which becomes a String on return; a row typed
            ' System.Int32 with value 30 therefore comes back as "30".
            Return Me("CommandTimeout")
        End Get
    End Property
#End Region

#Region "Settings_Version"

    ''' <summary>
    ''' UserAllSet Ver
    ''' </summary>
    Public Property FileVer_Settings_AS_SET() As String
        Get
            Return Me("FileVer_Settings_AS_SET")
        End Get
        Set(ByVal value As String)
            ' Goes through the indexer's setter, which updates or adds the row in memory only;
            ' Save must follow for the change to reach the file.
            Me("FileVer_Settings_AS_SET") = value
        End Set
    End Property

    ''' <summary>
    ''' Doc_search Ver
    ''' </summary>
    Public Property FileVer_Settings_Doc_Search_AS() As String
        Get
            Return Me("FileVer_Settings_Doc_Search_AS")
        End Get
        Set(ByVal value As String)
            Me("FileVer_Settings_Doc_Search_AS") = value
        End Set
    End Property

    ''' <summary>
    ''' Doc_search Ver
    ''' </summary>
    Public Property FileVer_Settings_Doc_Search_CS() As String
        Get
            Return Me("FileVer_Settings_Doc_Search_CS")
        End Get
        Set(ByVal value As String)
            Me("FileVer_Settings_Doc_Search_CS") = value
        End Set
    End Property

    ''' <summary>
    ''' PublishSetting Ver
    ''' </summary>
    Public Property FileVer_Settings_PS() As String
        Get
            Return Me("FileVer_Settings_PS")
        End Get
        Set(ByVal value As String)
            Me("FileVer_Settings_PS") = value
        End Set
    End Property

    ''' <summary>
    ''' ファイル保存デフォルト場所
    ''' </summary>
    Public Property SaveDialog_DefaultPath() As String
        Get
            Return Me("SaveDialog_DefaultPath")
        End Get
        Set(ByVal value As String)
            ' If the row is new, its Type is taken from the value, so a String stored here is read
            ' back through the String path, including placeholder expansion.
            Me("SaveDialog_DefaultPath") = value
        End Set
    End Property

    ''' <summary>
    ''' デフォルト設定ファイル
    ''' </summary>
    Public ReadOnly Property DefaultDistFile() As String
        Get
            ' No property here has a setter for this name, so its value normally comes from the
            ' XML file.
            Return Me("DefaultDistFile")
        End Get
    End Property

    ''' <summary>
    ''' ＡｄｍｉｎＫｉｔワークフォルダ
    ''' </summary>
    Public ReadOnly Property AdminKitWorkFolder() As String
        Get
            Return Me("AdminKitWorkFolder")
        End Get
    End Property

    ''' <summary>
    ''' ＡｄｍｉｎＫｉｔ配布ファイル取込先
    ''' </summary>
    Public ReadOnly Property AdminKitConfigFolder() As String
        Get
            Return Me("AdminKitConfigFolder")
        End Get
    End Property
    ''' <summary>
    ''' ＡｄｍｉｎＫｉｔ配布履歴
    ''' </summary>
    Public ReadOnly Property AdminKiHistoryFolder() As String
        Get
            Return Me("AdminKiHistoryFolder")
        End Get
    End Property

    ''' <summary>
    ''' ＰｒｏＤＭＶｅｒｓｉｏｎ
    ''' </summary>
    Public ReadOnly Property ProDMVersion() As String
        Get
            Return Me("ProDMVersion")
        End Get
    End Property

    ''' <summary>
    ''' ＰｒｏｄｕｃｔＶｅｒｓｉｏｎ
    ''' </summary>
    Public ReadOnly Property ProductVersion() As String
        Get
            Return Me("ProductVersion")
        End Get
    End Property


    ''' <summary>
    ''' ＤＢディクショナリーファイルテンプレート
    ''' </summary>
    Public ReadOnly Property DicExcelFileTemplate() As String
        Get
            Return Me("DicExcelFileTemplate")
        End Get
    End Property

    ''' <summary>
    ''' 旧バージョン一時フォルダ
    ''' </summary>
    Public ReadOnly Property AdminKitOldVersionTempFolder() As String
        Get
            Return Me("AdminKitOldVersionTempFolder")
        End Get
    End Property

    ''' <summary>
    ''' 旧バージョン配布ファイル取込先
    ''' </summary>
    Public ReadOnly Property AdminKitOldVersionConfigFolder() As String
        Get
            Return Me("AdminKitOldVersionConfigFolder")
        End Get
    End Property

    ''' <summary>
    ''' DataList.xmlのパス
    ''' </summary>
    Public ReadOnly Property AddDataListPath() As String
        Get
            Return Me("AddDataListPath")
        End Get
    End Property

    ''' <summary>
    ''' report.xmlのパス
    ''' </summary>
    Public ReadOnly Property AddReportFolderPath() As String
        Get
            Return Me("AddReportFolderPath")
        End Get
    End Property

    ''' <summary>
    ''' 異常終了対応バックアップフォルダパス
    ''' </summary>
    Public ReadOnly Property AdminKitRestoreFolder() As String
        Get
            Return Me("AdminKitRestoreFolder")
        End Get
    End Property

    ''' <summary>
    ''' 指定された名前を持つ設定が存在するかを返す
    ''' </summary>
    ''' <param name="p_strItemName"></param>
    Public Function ItemExist(ByVal p_strItemName As String)
        ' The name is placed between single quotes in a DataTable filter expression, which matches
        ' the whole Name. With no declared return type, the function returns its Boolean as an
        ' Object.
        If pSetting.Select("Name='" & p_strItemName & "'").Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#End Region

#Region "Constructor"
    '========================================================================
    ' 機能:	コンストラクタ
    ' 引数:	iSettingFName - [IN]環境設定ファイル名
    '       iCurrentPath - [IN]現在のパス
    '========================================================================
    Public Sub New(Optional ByVal iSettingFName As String = "Settings.xml", _
                   Optional ByVal iCurrentPath As String = "")
        Me.pSettingFName = iSettingFName
        ' For example, if the application folder is C:\App and the default name is used, the path
        ' becomes C:\App\Resources\Xml\Settings.xml.
        Me.pXmlPath = My.Application.Info.DirectoryPath & "\Resources\Xml\" & pSettingFName
        ' Loads the file at once; Reload rethrows any failure, so a missing or unreadable file
        ' makes the constructor throw.
        Me.Reload()
    End Sub

#End Region

#Region "Public Function&Sub"

    '========================================================================
    ' 機能:	環境設定内容クラス
    ' 引数:	iName - [IN]の設定名
    ' 戻値:	指定された名前を持つ設定内容
    '========================================================================
    Default Public Property Item(ByVal iName As String)
        Get
            ' Only the first matching row is read; the Unique constraint that Reload puts on Name
            ' prevents a second one.
            Dim qString As String = "Name='" & iName & "'"
            Dim drs() As DataRow = Me.pSetting.Select(qString)
            Dim val As String
            Dim tp As Type
            Dim tStr As String

            ' An unknown name returns String.Empty instead of throwing.
            If drs.Length <= 0 Then
                Return String.Empty
            Else
                val = drs(0)("Value")
                ' The Type column holds a type name as written by the setter, e.g.
                ' "System.String". It decides how the text in Value is converted; Color and Size
                ' are compared by name, since Type.GetType finds no System.Drawing type by it.
                tp = Type.GetType(drs(0)("Type"))
                tStr = drs(0)("Type")
                ' Both Integer and Short rows come back as Integer; for example, Value "30" with
                ' Type "System.Int32" returns 30.
                If tStr = GetType(Integer).ToString OrElse tStr = GetType(Short).ToString Then
                    Return CInt(val)
                ElseIf tStr = GetType(Color).ToString Then
                    ' Color is stored as "R,G,B" and made fully opaque; for example, "255,0,0"
                    ' gives red. Any other number of comma-separated parts gives black.
                    Dim opt() As String = val.Split(",")
                    If opt.Length = 3 Then
                        Return Color.FromArgb(CInt(opt(0)), CInt(opt(1)), CInt(opt(2)))
                    Else
                        Return Color.Black
                    End If
                ElseIf tStr = GetType(Size).ToString Then
                    ' Size is stored as "Width,Height"; for example, "800,600" gives an 800 by 600
                    ' size. Any other number of parts gives a size of 0 by 0.
                    Dim opt() As String = val.Split(",")
                    If opt.Length = 2 Then
                        Return New Size(CInt(opt(0)), CInt(opt(1)))
                    Else
                        Return New Size(0, 0)
                    End If
                Else
                    ' Other types are converted with Convert.ChangeType and then passed to
                    ' replaceSettingItem, which takes a String. The result is therefore text with
                    ' its placeholders expanded; for example, a System.Boolean row returns "True"
                    ' rather than a Boolean.
                    Return replaceSettingItem(Convert.ChangeType(val, tp))
                End If
            End If
        End Get
        Set(ByVal value As Object)
            Dim qString As String = "Name='" & iName & "'"
            Dim drs() As DataRow = Me.pSetting.Select(qString)

            ' A new row takes its Type from the runtime type of the value; for example, setting 5
            ' stores "System.Int32", so later reads return an Integer. An existing row keeps its
            ' Type and only its Value changes.
            If drs.Length <= 0 Then
                '該当する名前が無ければ、行を追加する
                Dim newRow As DataRow = Me.pSetting.NewRow()
                newRow("Name") = iName
                newRow("Value") = value
                newRow("Type") = value.GetType().ToString
                Me.pSetting.Rows.Add(newRow)
            Else
                '該当する名前があれば、その値を更新する
                drs(0)("Value") = value
            End If

            ' AcceptChanges only marks the rows as unchanged; nothing is written to the file until
            ' Save.
            Me.pSetting.AcceptChanges()
            Me.pWriteFlg = True
        End Set
    End Property

    '========================================================================
    ' 機能:	環境設定ファイルのリロード
    '========================================================================
    Public Sub Reload()
        Dim sr As StreamReader = Nothing

        Try

            ' The schema is built on the first call only. Later calls reuse the same DataSet and
            ' table, so references to pSetting stay valid across reloads.
            If Me.pSettings Is Nothing Then
                Me.pSettings = New DataSet("Settings")
                Me.pSetting = New DataTable("Setting")
                Me.pSettings.Tables.Add(pSetting)
                With Me.pSetting
                    .Columns.Add("Name", GetType(String))
                    .Columns.Add("Value", GetType(Object))
                    .Columns.Add("Type", GetType(String))
                    ' Name must be unique and non-null, so a file that repeats a name breaks the
                    ' constraint during ReadXml and Reload throws.
                    .Columns("Name").Unique = True
                    .Columns("Name").AllowDBNull = False
                End With
            End If

            ' Clearing first makes a reload replace the rows instead of adding to them, so names
            ' already loaded do not collide with the Unique constraint.
            Me.pSettings.Clear()
            sr = New StreamReader(Me.pXmlPath, Encoding.GetEncoding(XML_READ_CHARACTOR_ENCODING))
            ' IgnoreSchema reads the data into the table and columns built above, and content that
            ' does not fit them is discarded.
            Me.pSettings.ReadXml(sr, XmlReadMode.IgnoreSchema)
            sr.Close()
            sr = Nothing

        Catch ex As Exception
            ' On any failure the reader is closed and the same exception is rethrown, leaving the
            ' table cleared or partly filled.
            If sr IsNot Nothing Then
                sr.Close()
            End If
            sr = Nothing
            Throw
        End Try
    End Sub

    '========================================================================
    ' 機能:	環境設定ファイルの保存
    '========================================================================
    Public Sub Save()
        If Me.pSettings IsNot Nothing Then
            Try
                clsCommon.CopyCheck(Me.pXmlPath, True)
                ' Removes only the read-only flag and keeps the other attributes, so a read-only
                ' file does not stop the overwrite below.
                Dim attr As FileAttributes = File.GetAttributes(Me.pXmlPath)
                attr = attr And Not FileAttributes.ReadOnly
                File.SetAttributes(Me.pXmlPath, attr)
                Using sw As StreamWriter = New StreamWriter(Me.pXmlPath, False, Encoding.GetEncoding(XML_SAVE_CHARACTOR_ENCODING))
                    Me.pSettings.WriteXml(sw, XmlWriteMode.IgnoreSchema)
                    sw.Close()
                End Using
            Catch ex As Exception
                ' If anything in the first attempt fails, the write is tried once more after a
                ' one-second pause; an exception from this second write reaches the caller.
                System.Threading.Thread.Sleep(1000)
                Using sw As StreamWriter = New StreamWriter(Me.pXmlPath, False, Encoding.GetEncoding(XML_SAVE_CHARACTOR_ENCODING))
                    Me.pSettings.WriteXml(sw, XmlWriteMode.IgnoreSchema)
                    sw.Close()
                End Using
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces each [Name] token with that setting's value, read through the indexer, so inserted
    ''' values are themselves converted and expanded. For example, "[A]\log" with A set to
    ''' "%appdata%\X" becomes the roaming application data folder followed by \X\log. The three
    ''' fixed tokens are replaced after the table pass, and their matching is case-sensitive.
    ''' </summary>
    Private Function replaceSettingItem(ByVal p_strValue As String)
        Dim tmp_str_searchKey As String
        Dim tmp_str_replaceString As String = p_strValue
        For Each drData As DataRow In pSetting.Rows
            tmp_str_searchKey = "[" & drData("Name") & "]"
            If tmp_str_replaceString.IndexOf(tmp_str_searchKey) >= 0 Then
                tmp_str_replaceString = Replace(tmp_str_replaceString, tmp_str_searchKey, Me.Item(drData("Name")))
            End If
        Next
        tmp_str_replaceString = Replace(tmp_str_replaceString, "%appdata%", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        ' %exepath% becomes the full path of the executable including its file name, whereas
        ' %exeDir% becomes only its folder.
        tmp_str_replaceString = Replace(tmp_str_replaceString, "%exepath%", Application.ExecutablePath)
        tmp_str_replaceString = Replace(tmp_str_replaceString, "%exeDir%", Application.StartupPath)
        Return tmp_str_replaceString
    End Function

#End Region

End Class
