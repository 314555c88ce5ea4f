Imports System.IO
Imports System.IO.Compression

''' <summary>
''' 配布ファイル(.igb = zip)の圧縮・展開
''' </summary>
Public Class clsZipCtrl
    ''' <summary>展開時: zipのあるフォルダ / 圧縮時: 圧縮するフォルダ</summary>
    Public Property CompressPath As String
    ''' <summary>zipファイル名</summary>
    Public Property FileName As String
    ''' <summary>展開時: 展開先フォルダ / 圧縮時: zipを作るフォルダ</summary>
    Public Property ExtractPath As String

    ''' <summary>
    ''' CompressPathの中身(フォルダ名は含めない)をExtractPath\FileNameに圧縮する
    ''' </summary>
    Public Sub Compress()
        gLogger.WriteInfo4StartMethod()
        ' The zip is written into ExtractPath, not CompressPath, so the two properties swap roles
        ' between compressing and extracting.
        Dim strZipPath As String = Path.Combine(ExtractPath, FileName)
        ' CreateFromDirectory throws if the destination file exists, so an old zip is deleted
        ' first.
        If File.Exists(strZipPath) Then File.Delete(strZipPath)
        ' includeBaseDirectory False puts the folder's contents at the root of the zip.
        ZipFile.CreateFromDirectory(CompressPath, strZipPath, CompressionLevel.Optimal, False)
        gLogger.WriteInfo4EndMethod()
    End Sub

    ''' <summary>
    ''' 全エントリを展開する
    ''' </summary>
    Public Sub Extract()
        ' The predicate accepts every entry, and existing files are always overwritten.
        extractEntries(Function(p_strEntry) True, True)
    End Sub

    ''' <summary>
    ''' 指定フォルダ(キー)配下のエントリを展開する
    ''' </summary>
    Public Sub ExtractFolder(ByVal p_dicFolder As Dictionary(Of String, String), ByVal p_blOverwrite As Boolean)
        ' A key matches only when followed by "/": key "img" selects "img/a.png" but not
        ' "images/a.png". TrimEnd lets "img", "img/" and "img\" act alike. Dictionary values are
        ' not used.
        extractEntries(Function(p_strEntry) p_dicFolder.Keys.Any(Function(k) p_strEntry.StartsWith(toEntryName(k).TrimEnd("/"c) & "/", StringComparison.OrdinalIgnoreCase)), p_blOverwrite)
    End Sub

    ''' <summary>
    ''' 指定ファイル(キー)のエントリを展開する
    ''' </summary>
    Public Sub ExtractFile(ByVal p_dicFile As Dictionary(Of String, String), ByVal p_blOverwrite As Boolean)
        ' Entries are matched by exact full path, case-insensitive, after backslashes in the key
        ' become "/".
        extractEntries(Function(p_strEntry) p_dicFile.Keys.Any(Function(k) String.Equals(p_strEntry, toEntryName(k), StringComparison.OrdinalIgnoreCase)), p_blOverwrite)
    End Sub

    ''' <summary>
    ''' zip内にエントリが存在するか
    ''' </summary>
    Public Function existFileInArchive(ByVal p_strEntry As String) As Boolean
        ' Reads the same archive path that extraction uses, CompressPath\FileName.
        Using objZip As ZipArchive = ZipFile.OpenRead(Path.Combine(CompressPath, FileName))
            Return objZip.Entries.Any(Function(e) String.Equals(toEntryName(e.FullName), toEntryName(p_strEntry), StringComparison.OrdinalIgnoreCase))
        End Using
    End Function

    Private Sub extractEntries(ByVal p_fncTarget As Func(Of String, Boolean), ByVal p_blOverwrite As Boolean)
        gLogger.WriteInfo4StartMethod()
        ' The destination folder is created even when no entry matches the predicate.
        Directory.CreateDirectory(ExtractPath)
        Using objZip As ZipArchive = ZipFile.OpenRead(Path.Combine(CompressPath, FileName))
            For Each objEntry As ZipArchiveEntry In objZip.Entries
                Dim strEntry As String = toEntryName(objEntry.FullName)
                If Not p_fncTarget(strEntry) Then Continue For
                ' Zip entry names use "/", which is turned into the platform separator before it
                ' is joined to ExtractPath.
                Dim strDest As String = Path.Combine(ExtractPath, strEntry.Replace("/"c, Path.DirectorySeparatorChar))
                ' Names ending in "/" are directory entries, so only the folder is created.
                If strEntry.EndsWith("/") Then
                    Directory.CreateDirectory(strDest)
                ElseIf p_blOverwrite OrElse Not File.Exists(strDest) Then
                    ' The parent folder is created because a zip may have no directory entries.
                    ' ExtractToFile then overwrites, since whether to write was already decided by
                    ' p_blOverwrite.
                    Directory.CreateDirectory(Path.GetDirectoryName(strDest))
                    objEntry.ExtractToFile(strDest, True)
                End If
            Next
        End Using
        gLogger.WriteInfo4EndMethod()
    End Sub

    Private Shared Function toEntryName(ByVal p_strName As String) As String
        Return p_strName.Replace("\"c, "/"c)
    End Function
End Class
