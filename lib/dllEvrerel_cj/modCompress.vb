'附件打包: 压缩包 (.evrerel / .lihe) 用 zip 格式 (System.IO.Compression)
Imports System.IO
Imports System.IO.Compression

Public Module modCompress
    ''' <summary>把文件夹中符合 cSourPattern (如 "D:\a\*.*") 的文件压入 cZipFile; 返回文件数, &lt;=0 表示失败</summary>
    Public Function Compress(ByVal cZipFile As String, ByVal cSourPattern As String, ByVal nSearch As SearchOption, ByRef cErr As String) As Integer
        ' The pattern is split at its last separator. For "D:\a\*.*", nPo is 4, which gives the
        ' folder "D:\a" and the pattern "*.*".
        Dim nPo As Integer = cSourPattern.LastIndexOfAny(New Char() {"\"c, "/"c}) '程序的路径用 "\"
        ' With no separator, nPo is -1, so cDir becomes "" and the whole text becomes the pattern.
        ' The folder check then fails and 0 is returned.
        Dim cDir As String = cSourPattern.Substring(0, Math.Max(nPo, 0))
        Dim cPattern As String = cSourPattern.Substring(nPo + 1)
        If cPattern = "" Then cPattern = "*.*"
        If Not Directory.Exists(cDir) Then
            cErr = "文件夹不存在：" & cDir
            Return 0
        End If
        Dim aFiles() As String = Directory.GetFiles(cDir, cPattern, nSearch)
        Dim aRela(aFiles.Length - 1) As String
        For i As Integer = 0 To aFiles.Length - 1
            ' Each entry name is the file path minus the folder prefix. "D:\a\sub\x.txt" becomes
            ' "sub\x.txt", which keeps the subfolder layout inside the archive.
            aRela(i) = aFiles(i).Substring(cDir.Length).TrimStart("\"c, "/"c)
        Next
        Return Compress(cZipFile, aFiles, aRela, cErr)
    End Function

    ''' <summary>把文件 aSourFiles 以相对名 aRelaNames 压入 cZipFile; 返回文件数, &lt;=0 表示失败</summary>
    Public Function Compress(ByVal cZipFile As String, ByVal aSourFiles() As String, ByVal aRelaNames() As String, ByRef cErr As String) As Integer
        Try
            ' An existing archive is removed first because Create mode builds a new file rather
            ' than adding to one.
            If File.Exists(cZipFile) Then File.Delete(cZipFile)
            Dim cDir As String = Path.GetDirectoryName(cZipFile)
            If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
            Dim nCount As Integer = 0
            Using oZip As ZipArchive = ZipFile.Open(cZipFile, ZipArchiveMode.Create)
                For i As Integer = 0 To aSourFiles.Length - 1
                    Dim cRela As String = Path.GetFileName(aSourFiles(i))
                    ' Where the relative name is absent, past the end of aRelaNames, or empty, the
                    ' bare file name is used. Files from different folders can then collide inside
                    ' the archive.
                    If aRelaNames IsNot Nothing AndAlso i < aRelaNames.Length AndAlso aRelaNames(i) <> "" Then cRela = aRelaNames(i)
                    ' Zip entry names use forward slashes and no leading slash, so the archive
                    ' unpacks relative to the target folder.
                    oZip.CreateEntryFromFile(aSourFiles(i), cRela.Replace("\", "/").TrimStart("/"c))
                    nCount += 1
                Next
            End Using
            ' An empty file list still produces an empty archive and returns 0, which callers read
            ' as failure.
            Return nCount
        Catch ex As Exception
            cErr = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>把压缩包解到文件夹 cTargetPath (覆盖同名文件); 返回文件数, &lt;0 表示失败</summary>
    Public Function DeCompress(ByVal cZipFile As String, ByVal cTargetPath As String, ByVal nFlag As Integer) As Integer
        Try
            Dim nCount As Integer = 0
            Using oZip As ZipArchive = ZipFile.OpenRead(cZipFile)
                For Each oEntry As ZipArchiveEntry In oZip.Entries
                    Dim cTarget As String = Path.Combine(cTargetPath, oEntry.FullName.Replace("/", Path.DirectorySeparatorChar))
                    ' An entry with an empty Name is a folder entry, so only the folder is created
                    ' and nothing is counted.
                    If oEntry.Name = "" Then
                        Directory.CreateDirectory(cTarget)
                        Continue For
                    End If
                    ' Parent folders are created for each file because entries can come in any
                    ' order.
                    Directory.CreateDirectory(Path.GetDirectoryName(cTarget))
                    oEntry.ExtractToFile(cTarget, True)
                    nCount += 1
                Next
            End Using
            Return nCount
        Catch ex As Exception
            ' Any error returns -1. Files extracted before the error stay on disk.
            Return -1
        End Try
    End Function
End Module
