' Builds and reads .igb distribution archives through a shared Work folder. CreateDistFile runs
' CreateDistributionInfo, CopyToWork and compressFileOutput in that order. The first writes
' distributionInfo.xml into the config folder. The second empties the Work folder and fills it
' with that XML, the top-level config files under ConfigData, the templates under Template, and
' the collections with their subject files under Gallery. The third compresses the Work folder and
' keeps a timestamped history copy. Reading goes the other way: GetDistributionInfo, Load and
' LoadFile unpack into the Work folder, and the two load methods copy config files back once
' CanLoad finds none open.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.IO.Compression
Imports System.Data
Imports System.Runtime.InteropServices


Public Class clsDistFile

    ''' <summary>
    ''' Used only through the ZipCtrl property by ExtractAll; every other archive method creates its
    ''' own fresh clsZipCtrl.
    ''' </summary>
    Dim _ZipCtrl As clsZipCtrl = New clsZipCtrl
    ''' <summary>
    ''' Written to the template, gallery and Attributes elements when that part has no rows, or, for
    ''' Attributes, when no checked file is read-only.
    ''' </summary>
    Const DEFINITION_NONE_TAG As String = "None"
    ''' <summary>
    ''' Extension of the timestamped history copy made by compressFileOutput; the main output keeps
    ''' the name the caller passes.
    ''' </summary>
    Public Const COMPRESS_FILE_EXTENSION = ".igb"

    '圧縮解凍操作旗艦クラス(プロパティ）
    Private Property ZipCtrl As clsZipCtrl
        Set(value As clsZipCtrl)
            Me._ZipCtrl = value
        End Set
        Get
            Return Me._ZipCtrl
        End Get
    End Property

    ''' <summary>
    ''' 指定の配布ファイルを解凍し、指定フォルダ配下に全てのファイルを解凍する
    ''' </summary>
    ''' <param name="p_strDistFile">解凍するファイル</param>
    ''' <param name="p_strDistFolder">解凍先フォルダ</param>
    Public Function ExtractAll(ByVal p_strDistFile As String, ByVal p_strDistFolder As String) As Boolean
        ' Splits the archive path into folder and file name for clsZipCtrl, then unpacks
        ' everything into p_strDistFolder; it returns True whenever Extract returns, so failures
        ' reach the caller only as exceptions.
        gLogger.WriteInfo4StartMethod()

        Dim l_strapath As String = System.IO.Path.GetDirectoryName(p_strDistFile)
        Dim l_strfname As String = System.IO.Path.GetFileName(p_strDistFile)


        Me.ZipCtrl.CompressPath = l_strapath
        Me.ZipCtrl.FileName = l_strfname
        Me.ZipCtrl.ExtractPath = p_strDistFolder
        Me.ZipCtrl.Extract()


        gLogger.WriteInfo4EndMethod()
        Return True
    End Function

#Region "配布ファイル内構造用情報"

    ''' <summary>
    ''' Names shared by the writer and readers of an archive: FILENAME is the XML built by
    ''' CreateDistributionInfo, the tag values are its elements under the ProDM_CONFIG root, and the
    ''' DIR values are the top-level folders CopyToWork creates.
    ''' </summary>
    Public Class distributionInfo
        'Work直下に作成されるファイル
        Public Const FILENAME As String = "distributionInfo.xml"

        'ルート
        Public Const VERSION_TAG = "version"
        Public Const PRODUCT_VERSION_TAG = "ProductVersion"
        Public Const PRODMCONFIG_TAG As String = "ProDM_CONFIG"

        'ドキュメント
        Public Const CREATETIME_TAG As String = "createdate"
        Public Const CREATOR_TAG As String = "creator"
        Public Const COMMENT_TAG As String = "comment"

        'ファイルの用途ごとのタグ
        Public Const CONFIG_TAG As String = "configdata"
        Public Const TEMPLATE_TAG As String = "template"
        Public Const COLLECTION_TAG As String = "gallery"

        '属性
        Public Const ATTRIBUTES_TAG As String = "Attributes"

        'ファイルの用途ごとのディレクトリスタイル
        Public Const CONFIG_DIR As String = "ConfigData"
        Public Const TEMPLATE_DIR As String = "Template"
        Public Const COLLECTION_DIR As String = "Gallery"

    End Class

    'コレクションファイル内構造
    Private Class Column
        ''' <summary>
        ''' Column names looked up in the template and collection DataTables; only FilePath is read
        ''' in this class.
        ''' </summary>
        Public Const FilePath As String = "FilePath"
        Public Const FileName As String = "FileName"
    End Class

    'Igraf-expertファイル内構造規定
    Public Class ecf
        ''' <summary>
        ''' Collection-file keys: section Subjects holds Count and numbered keys 0 to Count-1 naming
        ''' each subject, and each subject's own section holds a Path key for its file.
        ''' </summary>
        Public Const IGRAFX_ECF_SUBJECT As String = "Subjects"
        Public Const IGRAFX_ECF_SUBJECT_COUNT As String = "Count"
        Public Const IGRAFX_ECF_SUBJECT_PATH As String = "Path"

    End Class

#End Region

    ''' <summary>
    ''' 配布ファイルの設定ファイル群・テンプレート・コレクションを指定された関係でまとめて排他制御をかける
    ''' </summary>
    ''' <param name="p_strCreator">作成者</param>
    ''' <param name="p_strComment">コメント</param>
    ''' <param name="p_strDistfilePath">保存先パス</param>
    ''' <returns>失敗：False</returns>
    Public Function CreateDistFile(ByRef p_strCreator As String, ByRef p_strComment As String, ByRef p_strDistfilePath As String, ByVal p_dtCollection As DataTable, ByVal p_dtTemplate As DataTable) As Boolean

        ' Returns False at the first failing stage, leaving the Work folder and the config-folder
        ' XML in place; the Work folder is deleted only after a successful compress. Exceptions
        ' thrown inside a stage, such as a failed collection rewrite in galleryCopyToWork,
        ' propagate to the caller.
        Dim l_blnRet As Boolean = False

        gLogger.WriteInfo4StartMethod()
        'Userフォルダの内容物から義務情報一覧をxmlに生成
        If Not CreateDistributionInfo(p_strCreator, p_strComment, p_strDistfilePath, p_dtCollection, p_dtTemplate) Then
            Return l_blnRet
        End If

        '各情報からWorkフォルダに格納
        If Not CopyToWork(p_dtCollection, p_dtTemplate) Then
            Return l_blnRet
        End If

        '解凍
        If Not compressFileOutput(p_strDistfilePath) Then
            Return l_blnRet
        End If

        'Workフォルダ内削除
        FileControl.DeleteDirectory(gSe.AdminKitWorkFolder)

        l_blnRet = True
        gLogger.WriteInfo4EndMethod()
        Return l_blnRet
    End Function

    ''' <summary>
    ''' Turns only a PathTooLongException and any exception from Compress into a message and False;
    ''' other errors, for example from the history copy, propagate.
    ''' </summary>
    Private Function compressFileOutput(ByVal p_strSavePath As String) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim l_sZipCtrl As New clsZipCtrl

        Try
            Dim l_dtCreateDate As Date
            l_dtCreateDate = Now
            Dim l_strFileName As String
            ' File.Copy into the history folder below is called without overwrite, so this name
            ' must not already exist there.
            l_strFileName = l_dtCreateDate.ToString("yyyyMMddHHmmss") & COMPRESS_FILE_EXTENSION

            Dim l_strHistoryPath As String
            l_strHistoryPath = IO.Path.Combine(gSe.AdminKiHistoryFolder, l_strFileName)

            ' CreateDirectory returns without error when the folder already exists, so it runs on
            ' every call.
            System.IO.Directory.CreateDirectory(gSe.AdminKiHistoryFolder)

            'Userフォルダへ圧縮し出力
            Dim l_strParentDirectory As String = System.IO.Path.GetDirectoryName(p_strSavePath)
            Dim l_strFileFullName As String = System.IO.Path.GetFileName(p_strSavePath)


            Try
                ' The source is the Work folder filled by CopyToWork; the archive lands in the
                ' save path's folder under its file name, so the caller picks both name and
                ' extension.
                l_sZipCtrl.CompressPath = gSe.AdminKitWorkFolder
                l_sZipCtrl.ExtractPath = l_strParentDirectory
                l_sZipCtrl.FileName = l_strFileFullName
                l_sZipCtrl.Compress()
            Catch ex As Exception
                MsgBoxCmn(emMesKind.Err, "配布ファイル作成時にエラーが発生しました。" & vbCrLf & "作成先のフォルダに対して書き込み権限を持っているか確認してください。")
                Return False
            End Try

            ' 配布ファイルを作成するとともに、インポート時の取り回し欠損に対する保険として、history内部にも保存
            System.IO.File.Copy(p_strSavePath, l_strHistoryPath)
        Catch lex As System.IO.PathTooLongException
            MsgBoxCmn(emMesKind.Err, "指定されたファイル名ではパスが長すぎるため処理ができません。" & vbCrLf & "より階層の浅い別フォルダへの出力をお試しください。")
            Return False
        End Try

        gLogger.WriteInfo4EndMethod()
        Return True
    End Function

    '現在のAdminKitConfigFolderフォルダ内容物から義務情報ファイルを生成
    Private Function CreateDistributionInfo(ByRef p_strCreator As String, ByRef p_strComment As String, ByRef p_strDistfilePath As String, ByVal p_dtCollection As DataTable, ByVal p_dtTemplate As DataTable) As Boolean
        ' Writes the XML into the config folder rather than the Work folder because CopyToWork
        ' clears the Work folder first; that method then copies the XML to the archive root and,
        ' with the other config files, into ConfigData, which is the copy GetDistributionInfo
        ' reads. Only security, IO and access errors become a message and False.
        gLogger.WriteInfo4StartMethod()
        Dim l_blnRet As Boolean = False

        Dim l_strCreator As String = p_strCreator
        Dim l_strComment As String = p_strComment
        ' Same yyyyMMddHHmmss form as the history file name, but from a separate Now call, so the
        ' two may differ by a second.
        Dim l_strCreateDate As String = Date.Now.ToString("yyyyMMddHHmmss")

        '配布ファイル内の各フォルダ・ファイル群の有無を調要素を生成
        Dim l_strTemp As String
        Const PRIVATE_TAG = "Private"
        ' Any template row, even one with an empty path, records Private; zero rows record None.
        If p_dtTemplate.Rows.Count > 0 Then
            l_strTemp = PRIVATE_TAG
        Else
            l_strTemp = DEFINITION_NONE_TAG
        End If
        '配布内含意確認 - コレクション
        Dim l_strColTemp As String
        Dim l_strAttTemp As String
        Const READONLY_TAG As String = "ReadOnly"
        If p_dtCollection.Rows.Count > 0 Then
            l_strColTemp = PRIVATE_TAG
            ' IIf evaluates both branches, but both are constants; the result is ReadOnly when
            ' checkReadOnly finds a read-only collection or subject file.
            l_strAttTemp = IIf(checkReadOnly(p_dtCollection), READONLY_TAG, DEFINITION_NONE_TAG)
        Else
            l_strColTemp = DEFINITION_NONE_TAG
            l_strAttTemp = DEFINITION_NONE_TAG
        End If

        Dim writer As XmlTextWriter = Nothing
        Try
            '該当のフォルダにxmlファイルが配置されるのが一番の望ましい状態だが、該当ファイルを作るというよりは
            'go-tsuho内部で作成するフォルダにファイルを用意している状態。

            'Configフォルダとは別に、一旦情報ファイルを作成するフォルダに対してxmlファイルを生成
            Dim l_strConfigInfo As String = Path.Combine(gSe.AdminKitConfigFolder, distributionInfo.FILENAME)

            '既存のxmlがある場合は消しておく
            File.Delete(l_strConfigInfo)
            ' File.Delete above does not throw when the file is absent, so the first run needs no
            ' special case.
            writer = New XmlTextWriter(File.CreateText(l_strConfigInfo))
            writer.Formatting = Formatting.Indented

            'Root
            writer.WriteStartDocument()
            ' Resulting layout: root ProDM_CONFIG with version, ProductVersion, createdate,
            ' creator, comment, configdata, template, gallery and Attributes children, each plain
            ' text.
            writer.WriteStartElement(distributionInfo.PRODMCONFIG_TAG)

            'Document
            writer.WriteElementString(distributionInfo.VERSION_TAG, gSe.ProDMVersion)
            writer.WriteElementString(distributionInfo.PRODUCT_VERSION_TAG, gSe.ProductVersion)
            writer.WriteElementString(distributionInfo.CREATETIME_TAG, l_strCreateDate)
            writer.WriteElementString(distributionInfo.CREATOR_TAG, l_strCreator)
            writer.WriteElementString(distributionInfo.COMMENT_TAG, l_strComment)

            'ConfigData
            writer.WriteElementString(distributionInfo.CONFIG_TAG, "User Folder")

            'Template
            writer.WriteElementString(distributionInfo.TEMPLATE_TAG, l_strTemp)

            'Gallery
            writer.WriteElementString(distributionInfo.COLLECTION_TAG, l_strColTemp)

            '属性
            writer.WriteElementString(distributionInfo.ATTRIBUTES_TAG, l_strAttTemp)

            writer.WriteEndElement()

            l_blnRet = True
        Catch ex As System.Security.SecurityException
            MsgBoxCmn(emMesKind.Err, "セキュリティエラーが発生しました。")
        Catch ex As System.IO.IOException
            MsgBoxCmn(emMesKind.Err, "IOエラーが発生しました。")
        Catch ex As System.UnauthorizedAccessException
            MsgBoxCmn(emMesKind.Err, "権限等エラーが発生しました。")
        Finally
            ' Closing flushes the XML to disk before CopyToWork copies it; other exception types
            ' propagate, but this Finally still closes the file.
            If writer IsNot Nothing Then
                writer.Close()
            End If
        End Try

        gLogger.WriteInfo4EndMethod()
        Return l_blnRet
    End Function

    ''' <summary>
    ''' 配布情報ファイルに取り込み対象（コレクション）が読み取り専用かを確認する
    ''' </summary>
    ''' <returns></returns>
    Private Function checkReadOnly(ByVal p_dtCollection As DataTable) As Boolean
        ' Returns True at the first read-only file found: first the collection file itself, then
        ' each existing subject file it references. Rows with an empty path skip the first check,
        ' and subject files that do not exist are ignored.
        gLogger.WriteInfo4StartMethod()

        'コレクションファイルの内容物を確認し、
        '入っているファイルが読み取り専用かを確認する関数
        ' True設定：　コレクション内の何れかが読み取り専用
        'False設定：　コレクション内のどれも読み取り専用ではない　
        '読み取り専用属性であればTrueとして返す
        Dim l_columnsOfEcf() As String
        For Each collectedFileRow As DataRow In p_dtCollection.Rows
            'コレクションファイルパス
            Dim l_strCollectionPath As String = collectedFileRow(Column.FilePath).ToString()

            '読み取り専用は読み込み不可な為、一旦チェックを行う。
            If Not String.IsNullOrEmpty(l_strCollectionPath) AndAlso (File.GetAttributes(l_strCollectionPath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                Return True
            End If

            '読み込み可能なコレクションファイル
            Dim l_strSubjectPath As String
            Dim l_strColumn As String
            l_columnsOfEcf = Nothing
            ' getPrivateProfile returns "0" when Count is missing, so the loop runs from 0 to -1
            ' and never executes; with Count 3 the keys 0, 1 and 2 are read.
            For l_intSubjectCount As Integer = 0 To CType(getPrivateProfile(ecf.IGRAFX_ECF_SUBJECT, ecf.IGRAFX_ECF_SUBJECT_COUNT, vbNullChar, l_strCollectionPath), Integer) - 1
                l_strColumn = getPrivateProfile(ecf.IGRAFX_ECF_SUBJECT, l_intSubjectCount, vbNullChar, l_strCollectionPath)
                '不純物除去処理
                If l_strColumn.IndexOf(".") = 0 Then
                    ' Drops one leading dot, so ".Sub" becomes "Sub", which is then used as the
                    ' section holding that subject's Path.
                    l_strColumn = l_strColumn.Substring(1)
                End If

                ' Grows the array one slot per subject; it stays Nothing when Count is zero, which
                ' the check below uses to skip the row.
                ReDim Preserve l_columnsOfEcf(l_intSubjectCount)
                l_columnsOfEcf(l_intSubjectCount) = l_strColumn
            Next

            If l_columnsOfEcf Is Nothing Then
                Continue For
            End If

            For l_intPointer As Integer = 0 To l_columnsOfEcf.Length - 1
                l_strSubjectPath = getPrivateProfile(l_columnsOfEcf(l_intPointer), ecf.IGRAFX_ECF_SUBJECT_PATH, vbNullChar, l_strCollectionPath)
                ' Relative paths resolve against the collection file's folder, e.g. s.sbj beside
                ' C:\x\c.ecf becomes C:\x\s.sbj.
                If Not Path.IsPathRooted(l_strSubjectPath) Then
                    l_strSubjectPath = Path.Combine(New FileInfo(l_strCollectionPath).DirectoryName, l_strSubjectPath)
                End If

                If Not File.Exists(l_strSubjectPath) Then
                    Continue For
                End If

                '対象のファイルに読み取り専用が含まれている
                If (File.GetAttributes(l_strSubjectPath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    Return True
                End If
            Next
        Next

        gLogger.WriteInfo4EndMethod()
        Return False
    End Function

    '各データソースからWorkフォルダに集約
    Private Function CopyToWork(ByVal p_dtCollection As DataTable, ByVal p_dtTemplate As DataTable) As Boolean
        ' Recreates the Work folder so nothing from an earlier create or load remains, then lays
        ' out the archive. These copies run without overwrite and are not caught, so a clash, such
        ' as two template rows with one file name, throws; the XML must already exist in the
        ' config folder, as CreateDistFile ensures.
        gLogger.WriteInfo4StartMethod()

        '作業用フォルダ存在チェック
        If Directory.Exists(gSe.AdminKitWorkFolder) Then
            FileControl.DeleteDirectory(gSe.AdminKitWorkFolder)
        End If
        '作業用フォルダ作成
        Directory.CreateDirectory(gSe.AdminKitWorkFolder)

        'DistributionInfo
        Dim l_strSourceFilePath As String
        Dim l_strDestFilePath As String
        '内容確認用xml　一旦ファイルは別に保存されているのでそこから引っ張ってくる
        l_strSourceFilePath = Path.Combine(gSe.AdminKitConfigFolder, distributionInfo.FILENAME)
        l_strDestFilePath = Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.FILENAME)
        File.Copy(l_strSourceFilePath, l_strDestFilePath)

        'その他情報は全てConfigフォルダから引っ張って指定する。
        'ConfigData
        Dim l_strFilePath As String
        Dim l_strDirPath As String = Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.CONFIG_DIR)
        Directory.CreateDirectory(l_strDirPath)
        ' Only files directly in the config folder are copied, not subfolders; this includes the
        ' XML just written, which is how it also lands under ConfigData.
        Dim l_strFiles As String() = Directory.GetFiles(gSe.AdminKitConfigFolder)
        For Each l_strFilePath In l_strFiles
            l_strDestFilePath = Path.Combine(l_strDirPath, Path.GetFileName(l_strFilePath))
            File.Copy(l_strFilePath, l_strDestFilePath)
        Next
        'Template
        Dim l_strTemplateDir As String = Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.TEMPLATE_DIR)
        Directory.CreateDirectory(l_strTemplateDir)
        For Each tempFileRow As DataRow In p_dtTemplate.Rows
            l_strFilePath = tempFileRow(Column.FilePath).ToString()
            ' Templates are copied flat by file name; rows with an empty FilePath are not skipped
            ' here, unlike in galleryCopyToWork.
            File.Copy(l_strFilePath, Path.Combine(l_strTemplateDir, Path.GetFileName(l_strFilePath)))
        Next
        'Gallery
        'Gallerydirectory作成
        Directory.CreateDirectory(Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.COLLECTION_DIR))
        'Galleryfile作成
        Dim galleryResult As Boolean = galleryCopyToWork(p_dtCollection)

        gLogger.WriteInfo4EndMethod()
        ' The result depends only on the gallery step; the earlier copies either succeed or throw.
        Return galleryResult
    End Function

    ''' <summary>
    ''' Copies each collection file into Gallery, gathers its subject files into the same folder,
    ''' and rewrites the Work copy's Path keys to bare file names so the packed collection finds its
    ''' subjects beside it. Repeated subject names, clashing Gallery file names and missing sources
    ''' each give a warning and False; a failed profile write throws.
    ''' </summary>
    Private Function galleryCopyToWork(ByVal p_dtCollection As DataTable) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim l_strCollectionDir As String
        Dim l_strcollectionFile As String
        Dim l_strDestFile As String
        Dim l_columnsOfEcf() As String
        Dim l_strFilePath As String
        Dim l_strColumn As String
        Dim l_intSubjectCount As Integer

        Dim l_blnWorkSuccess As Boolean = True
        '配布ファイルの排他ロック
        For Each collectedFileRow As DataRow In p_dtCollection.Rows
            'コレクションファイルパス
            l_strcollectionFile = collectedFileRow(Column.FilePath).ToString()
            'コレクション格納ディレクトリ
            l_strCollectionDir = Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.COLLECTION_DIR)

            If String.IsNullOrEmpty(l_strcollectionFile) Then
                Continue For
            End If

            'ファイル名が被らないよう注意して、コレクションを生成
            l_strDestFile = Path.Combine(l_strCollectionDir, l_strcollectionFile.Substring((l_strcollectionFile.LastIndexOf("\")) + 1))
            ' Overwrite is on, so two collection rows with the same file name in different folders
            ' leave one Gallery copy.
            File.Copy(l_strcollectionFile, l_strDestFile, True)
            '読み取り専用解除
            Dim l_fa As FileAttributes = File.GetAttributes(l_strDestFile)
            ' The Work copy must be writable for WritePrivateProfileString below; Xor removes just
            ' this bit because the If has confirmed it is set.
            If (l_fa And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                File.SetAttributes(l_strDestFile, l_fa Xor FileAttributes.ReadOnly)
            End If
            '非表示解除
            l_fa = File.GetAttributes(l_strDestFile)
            If (l_fa And FileAttributes.Hidden) = FileAttributes.Hidden Then
                File.SetAttributes(l_strDestFile, l_fa Xor FileAttributes.Hidden)
            End If

#Region "コレクション内で使用されているサブジェクトファイルの確認"
            Dim l_strSubjectPath As String
            l_columnsOfEcf = Nothing

            'ECFファイルの解析
            For l_intSubjectCount = 0 To CType(getPrivateProfile(ecf.IGRAFX_ECF_SUBJECT, ecf.IGRAFX_ECF_SUBJECT_COUNT, vbNullChar, l_strDestFile), Integer) - 1
                ' Reads the Work copy, which still matches the source file at this point.
                l_strColumn = getPrivateProfile(ecf.IGRAFX_ECF_SUBJECT, l_intSubjectCount, vbNullChar, l_strDestFile)
                '不純物除去処理
                If l_strColumn.IndexOf(".") = 0 Then
                    l_strColumn = l_strColumn.Substring(1)
                End If

                '配列のサイズ拡張
                ReDim Preserve l_columnsOfEcf(l_intSubjectCount)

                '同じ名称のサブジェクトの重複確認
                For l_intIndex As Integer = LBound(l_columnsOfEcf) To UBound(l_columnsOfEcf)
                    ' The new slot from ReDim Preserve is still Nothing, so the name is compared
                    ' only with names already stored. The array starts empty for each row.
                    If Not IsNothing(l_columnsOfEcf(l_intIndex)) Then
                        If l_strColumn.Equals(l_columnsOfEcf(l_intIndex)) Then
                            MsgBoxCmn(emMesKind.Warn, "配布ファイルに指定されたコレクションが同じ名称のサブジェクト（" & l_strColumn & "）を保持しています。" & vbCrLf & "重複したサブジェクト名を削除して、再度操作を実行してください。")
                            l_blnWorkSuccess = False
                            Return l_blnWorkSuccess
                        End If
                    End If
                Next

                l_columnsOfEcf(l_intSubjectCount) = l_strColumn

            Next
            If l_columnsOfEcf Is Nothing Then
                Continue For
            End If

            For l_intPointer As Integer = 0 To l_columnsOfEcf.Length - 1
                ' Paths come from the Work copy, but a relative one is resolved against the
                ' original collection's folder, since the subject files are not in Gallery yet.
                l_strFilePath = getPrivateProfile(l_columnsOfEcf(l_intPointer), ecf.IGRAFX_ECF_SUBJECT_PATH, vbNullChar, l_strDestFile)
                '相対パス解決
                If Path.IsPathRooted(l_strFilePath) Then
                    ' Only the file name is kept for the destination, so D:\a\s1.sbj and
                    ' D:\b\s1.sbj both map to Gallery\s1.sbj.
                    l_strSubjectPath = Path.Combine(l_strCollectionDir, New FileInfo(l_strFilePath).Name)
                Else
                    l_strFilePath = Path.Combine(New FileInfo(l_strcollectionFile).DirectoryName, l_strFilePath)
                    l_strSubjectPath = Path.Combine(l_strCollectionDir, New FileInfo(l_strFilePath).Name)
                End If

                'ファイルごとの重複確認
                If File.Exists(l_strSubjectPath) Then
                    ' Checked before copying, so a name already in Gallery, from this or an
                    ' earlier collection, or a collection file of that name, stops the build.
                    MsgBoxCmn(emMesKind.Warn, "指定されたコレクションファイルは、同じファイル名のサブジェクト(.sbj)ファイルを参照しています。" & vbCrLf & "コレクションファイルから参照するサブジェクトにはそれぞれ違う名前をつけてください。")
                    l_blnWorkSuccess = False
                    Return l_blnWorkSuccess
                End If

                '該当ファイルの取り込み元 実体の有無を調べる
                If Not File.Exists(l_strFilePath) Then
                    ' Tested after the name clash, so a clash is reported even when the source is
                    ' also missing.
                    MsgBoxCmn(emMesKind.Warn, "コレクションファイルから参照されているファイル(" & l_strFilePath & ")が見つけられません。" &
                              "該当のファイルが削除された、もしくはアクセスするのに十分な権限がないことなどが考えられます。ファイルを確認し、再度実行してください。")
                    l_blnWorkSuccess = False
                    Return l_blnWorkSuccess
                End If

                'Gallerydirectoryにサブジェクト集約
                File.Copy(l_strFilePath, l_strSubjectPath, True)

                'Workフォルダ内のコレクションファイル内のパス情報書き換え
                If WritePrivateProfileString(l_columnsOfEcf(l_intPointer), ecf.IGRAFX_ECF_SUBJECT_PATH, New FileInfo(l_strSubjectPath).Name, l_strDestFile) = 0 Then
                    '失敗
                    MsgBoxCmn(emMesKind.Warn, "ECFファイルの更新に失敗しました。")
                    ' WritePrivateProfileString returns zero on failure; nothing in this class
                    ' catches this exception, so it ends CreateDistFile.
                    Throw New Exception("ECFファイルの更新に失敗しました。")
                End If
            Next

#End Region

        Next

        gLogger.WriteInfo4EndMethod()
        Return l_blnWorkSuccess
    End Function

#Region "Warin DLL"

    '直に参照するのは禁止
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Shared Function GetPrivateProfileString( _
        ByVal lpAppName As String,
        ByVal lpKeyName As String,
        ByVal lpDefault As String,
        ByVal lpReturnedString As System.Text.StringBuilder,
        ByVal nSize As Integer,
        ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' CharSet.Auto selects the Unicode entry point on Windows NT-based systems.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileInt", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Shared Function GetPrivateProfileInt( _
        ByVal lpAppName As String,
        ByVal lpKeyName As String,
        ByVal nDefault As Integer,
        ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' Declared without CharSet, so its strings are marshalled as ANSI.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString")>
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String,
                                              ByVal lpKeyName As String,
                                              ByVal lpString As String,
                                              ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>Win32 API呼び出しのためのラッパー関数</summary>
    Private Function getPrivateProfile(ByVal p_str_ApplicationName As String,
                              ByVal p_str_KeyName As String,
                              ByVal p_str_Default As String,
                              ByVal p_str_FileName As String) As String
        ' Cuts the value at the first null character and at the first #, trims spaces, and removes
        ' every double quote and tab, so  "abc" # note  comes back as abc. A zero return, for a
        ' missing or empty key alike, yields the text "0", which callers rely on for a zero Count.
        gLogger.WriteInfo4StartMethod()

        ' Values longer than the 1024-character buffer come back truncated by the API.
        Dim ls_Param As New StringBuilder(1024)
        Dim lret_Value As String = String.Empty

        ' パラメータをWin32 APIに渡して処理
        Dim li_Ret As Integer = GetPrivateProfileString(p_str_ApplicationName,
                                                        p_str_KeyName,
                                                        p_str_Default,
                                                        ls_Param,
                                                        ls_Param.Capacity,
                                                        p_str_FileName)

        '読込み経過の文字列
        Dim lstr_Result As String = ls_Param.ToString

        If li_Ret = 0 Then
            'キー・項目未発見
            lret_Value = li_Ret.ToString
        Else
            '文字列より終端文字を除去し、始端・終端のダブル・クォーテーション、スペース、可変文字を除去
            lstr_Result = Mid$(lstr_Result, 1, InStr(lstr_Result + vbNullChar, vbNullChar) - 1)
            ' Everything from the first # on is dropped, so C:\a#b\s.sbj comes back as C:\a.
            If InStr(lstr_Result, "#") > 0 Then
                lstr_Result = Mid$(lstr_Result, 1, InStr(lstr_Result, "#") - 1)
            End If
            lstr_Result = Replace(Replace(Trim(lstr_Result), Chr(34), ""), vbTab, "")

            gLogger.WriteInfo4EndMethod()
            Return lstr_Result
        End If
        Return lret_Value
    End Function

#End Region

#Region "ファイル管理"


    'インスタンス化 緊急対応
    Public Sub New()
        ' Leaves _fileName as Nothing, so GetDistributionInfo, Load and LoadFile need the other
        ' constructor.
        gLogger.WriteInfo4StartMethod()
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' Stores the archive path the load methods unpack; the flag changes only the display name.
    ''' </summary>
    Public Sub New(ByVal p_str_fileName As String, Optional ByVal p_bool_isDefaultIgs As Boolean = False)
        gLogger.WriteInfo4StartMethod()
        _fileName = p_str_fileName
        _defaultIgs = p_bool_isDefaultIgs
        gLogger.WriteInfo4EndMethod()
    End Sub

    '配布ファイル名(ファイルパスを含む)
    Private _fileName As String

    'デフォルト配布ファイル関連
    Private _defaultIgs As Boolean = False                                  'デフォルト指定のフラグ
    Public Function IsDefaultIgs() As Boolean
        Return _defaultIgs
    End Function

    '配布ファイル名称取得(フルパス表記無し)
    Public Function GetDistributionFileShowName() As String
        gLogger.WriteInfo4StartMethod()
        ' Default archives show as "default"; others show the stored name unchanged, the same
        ' value GetDistributionFileFullPath returns.
        If IsDefaultIgs() = True Then                                       'デフォルト配布ファイルの場合
            Return "default"
        Else
            Return Me._fileName
        End If
    End Function

    '配布ファイル名称取得(フルパス表記あり)
    Public Function GetDistributionFileFullPath() As String
        gLogger.WriteInfo4StartMethod()
        Return Me._fileName
    End Function

    '''<summary>
    ''' 配布ファイルのセット用情報を出力する
    ''' </summary>
    ''' <return>distributionInfo</return>
    Private _distributionInfo As clsDistributionInfo                        '配布情報

    ''' <summary>
    ''' Unpacks the archive only on the first call and caches the parsed result; later calls return
    ''' the cached object even after the Work folder has been cleared or refilled.
    ''' </summary>
    Public Function GetDistributionInfo() As clsDistributionInfo
        gLogger.WriteInfo4StartMethod()

        Dim l_clsZipCtrl As New clsZipCtrl

        If Me._distributionInfo Is Nothing Then

            '作業用フォルダ存在チェック
            If Directory.Exists(gSe.AdminKitWorkFolder) Then
                ' Cleared first so files from another archive cannot mix with this one.
                FileControl.DeleteDirectory(gSe.AdminKitWorkFolder)
            End If

            l_clsZipCtrl.CompressPath = Path.GetDirectoryName(Me.GetDistributionFileFullPath)
            l_clsZipCtrl.FileName = Path.GetFileName(Me.GetDistributionFileFullPath)
            l_clsZipCtrl.ExtractPath = gSe.AdminKitWorkFolder

            l_clsZipCtrl.Extract()

            Me._distributionInfo = New clsDistributionInfo(Path.Combine(gSe.AdminKitWorkFolder, distributionInfo.CONFIG_DIR & Path.DirectorySeparatorChar & distributionInfo.FILENAME))
        End If

        gLogger.WriteInfo4EndMethod()
        Return Me._distributionInfo
    End Function


    ''' <summary>
    ''' Replaces the live config files with the archive's ConfigData folder. CanLoad runs with no
    ''' target, so any open config file aborts with False; read-only flags are cleared first so the
    ''' overwriting copy can replace those files.
    ''' </summary>
    Friend Function Load() As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim l_clsZipCtrl As New clsZipCtrl

        Dim l_dicFolder As New Dictionary(Of String, String)
        Dim l_distributionFilePath As String

        Dim l_blnReturn As Boolean = False

        ' 取込処理

        l_distributionFilePath = Me.GetDistributionFileFullPath

        If CanLoad() Then
            omitReadOnly(gSe.AdminKitConfigFolder)

            l_clsZipCtrl.CompressPath = Path.GetDirectoryName(l_distributionFilePath)
            l_clsZipCtrl.FileName = Path.GetFileName(l_distributionFilePath)
            l_clsZipCtrl.ExtractPath = gSe.AdminKitWorkFolder

            ' フォルダを指定して解凍
            l_dicFolder.Add("ConfigData", "")
            ' Only the ConfigData folder is requested from the archive.
            l_clsZipCtrl.ExtractFolder(l_dicFolder, True)

            ' 解凍されたConfigDataフォルダ直下の全てのファイルを、go-tsuho用ConfigデータディレクトリへCopy
            My.Computer.FileSystem.CopyDirectory(Path.Combine(gSe.AdminKitWorkFolder, "ConfigData"),
                                                 gSe.AdminKitConfigFolder,
                                                 True)

            l_blnReturn = True
        End If

        gLogger.WriteInfo4EndMethod()
        Return l_blnReturn
    End Function

    ''' <summary>
    ''' Clears just the read-only bit on each file directly in p_strDir, keeping other attributes;
    ''' an empty folder gives UBound -1, so the loop does not run.
    ''' </summary>
    Private Sub omitReadOnly(p_strDir As String)
        gLogger.WriteInfo4StartMethod()

        Dim a_files As String() = Directory.GetFiles(p_strDir)

        For i As Integer = LBound(a_files) To UBound(a_files)
            Dim l_fa As FileAttributes = File.GetAttributes(a_files(i))

            l_fa = l_fa And Not FileAttributes.ReadOnly    ' 読み取り専用フラグの解除
            File.SetAttributes(a_files(i), l_fa)
        Next

        gLogger.WriteInfo4EndMethod()
    End Sub


    ''' <summary>
    ''' Stops at the first checked config file IsOpen reports, warning in startup or import wording
    ''' by p_isStartApp. An empty target checks every file; otherwise only a case-insensitive name
    ''' match, e.g. "A.XML" matches a.xml. Returns True when no checked file is open, including for
    ''' an empty folder.
    ''' </summary>
    Public Shared Function CanLoad(Optional ByVal p_strTargetFileName As String = "", Optional ByVal p_isStartApp As Boolean = False) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim a_files As String() = Directory.GetFiles(gSe.AdminKitConfigFolder)

        Dim l_blnReturn As Boolean = True

        For Cnt As Integer = LBound(a_files) To UBound(a_files)
            If p_strTargetFileName = "" OrElse p_strTargetFileName.ToLower = Path.GetFileName(a_files(Cnt)).ToLower Then
                If IsOpen(a_files(Cnt)) Then
                    If p_isStartApp Then
                        MsgBoxCmn(emMesKind.Warn, "システムで使用するファイルが開かれているため起動できません。" & vbCrLf & "下記のファイルを閉じた後、再度起動してください。" + a_files(Cnt))
                    Else
                        MsgBoxCmn(emMesKind.Warn, "システムで使用するファイルが開かれているため、取り込みできません。" & vbCrLf & "下記のファイルを閉じた後、再度取り込み処理を実行してください。" & a_files(Cnt))
                    End If
                    l_blnReturn = False
                    Exit For
                End If
            End If
        Next

        gLogger.WriteInfo4EndMethod()
        Return l_blnReturn
    End Function

    ''' <summary>
    ''' Imports one entry: CanLoad checks only the config file with the same bare name, the entry is
    ''' found and extracted by the full p_strFileName, and the copy then expects it at
    ''' Work\ConfigData under its bare name, overwriting the live file. A missing entry gives a
    ''' warning and False.
    ''' </summary>
    Public Function LoadFile(ByVal p_strFileName As String) As Boolean
        gLogger.WriteInfo4StartMethod()

        Dim l_clsZipCtrl As New clsZipCtrl

        Dim l_dicFile As New Dictionary(Of String, String)
        Dim l_distributionFilePath As String
        Dim l_blnReturn As Boolean = False
        Dim l_strFileName As String

        l_distributionFilePath = Me.GetDistributionFileFullPath
        l_strFileName = Path.GetFileName(p_strFileName)

        If CanLoad(l_strFileName) Then
            ' All config files lose read-only here, not only the target.
            omitReadOnly(gSe.AdminKitConfigFolder)

            l_clsZipCtrl.CompressPath = Path.GetDirectoryName(l_distributionFilePath)
            l_clsZipCtrl.FileName = Path.GetFileName(l_distributionFilePath)
            l_clsZipCtrl.ExtractPath = gSe.AdminKitWorkFolder

            ' ファイルを指定して解凍
            If l_clsZipCtrl.existFileInArchive(p_strFileName) Then
                l_dicFile.Add(p_strFileName, "")
                l_clsZipCtrl.ExtractFile(l_dicFile, True)

                Dim l_strWorkFilePath As String = Path.Combine(gSe.AdminKitWorkFolder, "ConfigData", l_strFileName)
                Dim l_strDestFilePath As String = Path.Combine(gSe.AdminKitConfigFolder, l_strFileName)

                My.Computer.FileSystem.CopyFile(l_strWorkFilePath, l_strDestFilePath, True)
                l_blnReturn = True
            Else
                MsgBoxCmn(emMesKind.Warn, p_strFileName & "が配布ファイル内に見つかりません。")
            End If
        End If

        gLogger.WriteInfo4EndMethod()
        Return l_blnReturn
    End Function


#End Region

End Class
