'文件与文件夹操作: 按 DatumOperDetail 的代码复制、移动、删除、重命名
Imports System.IO
Imports dllEvrerel_cj.Enums

Public Module modFileSystem

    ''' <summary>
    ''' 文件操作; 成功返回 "", 否则返回出错信息 (lShowErr 时并显示).
    ''' 21 删除文件, 22 删除文件夹, 23 复制文件 (cSource 为文件夹时复制文件夹), 24 复制文件夹 (内容复制到 cTarget), 25 移动文件, 26 移动文件夹,
    ''' 27 文件改名, 28 文件夹改名 (cTarget 只是新名称), 29/30 删除文件/文件夹到回收站, 31 清空文件夹.
    ''' </summary>
    Public Function FileSysOperation(ByVal cSource As String, ByVal cTarget As String, _
                                     ByVal nDetail As DatumOperDetail, ByVal lShowErr As Boolean) As String
        Dim cErr As String = ""
        Try
            Select Case nDetail
                Case DatumOperDetail.Delete_File_21
                    ' Deleting a missing file or folder is not an error. The result is simply "".
                    If File.Exists(cSource) Then z_DeleteFile(cSource)
                Case DatumOperDetail.Delete_FileFolder_22
                    If Directory.Exists(cSource) Then z_DeleteDir(cSource)
                Case DatumOperDetail.Copy_File_23
                    ' A folder source is copied as a folder. Exit Select stops the file copy below
                    ' from running on it.
                    If Directory.Exists(cSource) Then z_CopyDir(cSource, cTarget) : Exit Select
                    z_MakeParent(cTarget)
                    File.Copy(cSource, cTarget, True)
                Case DatumOperDetail.Copy_FileFolder_24
                    z_CopyDir(cSource, cTarget)
                Case DatumOperDetail.Cut_File_25
                    z_MakeParent(cTarget)
                    ' File.Move fails when the target exists, so the target is deleted first, with
                    ' its attributes reset so read-only files can go too.
                    If File.Exists(cTarget) Then z_DeleteFile(cTarget)
                    File.Move(cSource, cTarget)
                Case DatumOperDetail.Cut_FileFolder_26
                    ' A folder move is a copy followed by a delete. Files already in cTarget are
                    ' merged or overwritten rather than rejected.
                    z_CopyDir(cSource, cTarget)
                    z_DeleteDir(cSource)
                Case DatumOperDetail.RenameFile
                    ' cTarget is only the new name and is combined with the source's own folder.
                    Dim cNew As String = Path.Combine(Path.GetDirectoryName(cSource), cTarget)
                    ' The case-insensitive comparison lets a rename that only changes letter case
                    ' go ahead even though the "existing" file is the source itself.
                    If String.Compare(cNew, cSource, True) <> 0 AndAlso File.Exists(cNew) Then Throw New IOException("文件已存在：" & cNew)
                    File.Move(cSource, cNew)
                Case DatumOperDetail.ChangeItemKey
                    ' Trailing separators are removed first so GetDirectoryName returns the parent
                    ' folder. "D:\a\b\" with the name "c" becomes "D:\a\c".
                    Dim cNew As String = Path.Combine(Path.GetDirectoryName(cSource.TrimEnd("\"c, "/"c)), cTarget)
                    If Directory.Exists(cNew) Then Throw New IOException("文件夹已存在：" & cNew)
                    Directory.Move(cSource, cNew)
                Case DatumOperDetail.DelFileRecycle
                    If File.Exists(cSource) Then _
                        FileIO.FileSystem.DeleteFile(cSource, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                Case DatumOperDetail.DelItemRecycle
                    If Directory.Exists(cSource) Then _
                        FileIO.FileSystem.DeleteDirectory(cSource, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                ' The folder's contents are removed while the folder itself is kept.
                Case DatumOperDetail.DeleteAllFilesInPath
                    If Directory.Exists(cSource) Then
                        For Each cFile As String In Directory.GetFiles(cSource)
                            z_DeleteFile(cFile)
                        Next
                        For Each cDir As String In Directory.GetDirectories(cSource)
                            z_DeleteDir(cDir)
                        Next
                    End If
                Case Else
                    ' Codes outside this list do nothing and only produce this message.
                    cErr = "FileSysOperation: 不支持的操作代码 " & CInt(nDetail).ToString
            End Select
        Catch ex As Exception
            ' Exceptions become the returned message, so callers must test for a non-empty result
            ' rather than catch anything.
            cErr = ex.Message
        End Try
        If cErr <> "" AndAlso lShowErr Then
            MessageBox.Show(cErr & vbCrLf & cSource & vbCrLf & cTarget, "FileSysOperation --出错", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return cErr
    End Function

    ''' <summary>删除一个文件或文件夹 (临时文件夹), 出错不提示</summary>
    Public Function FileSysOperation(ByVal cSource As String) As String
        If cSource Is Nothing OrElse cSource = "" Then Return ""
        ' No error dialog is shown, and a path that is neither a file nor a folder returns "".
        If Directory.Exists(cSource) Then Return FileSysOperation(cSource, "", DatumOperDetail.Delete_FileFolder_22, False)
        Return FileSysOperation(cSource, "", DatumOperDetail.Delete_File_21, False)
    End Function

    ''' <summary>文件夹中全部文件 (含子文件夹) 相对于该文件夹的路径; 没有时为 Nothing</summary>
    Public Function GetRelaFiles(ByVal cFolder As String) As String()
        If cFolder Is Nothing OrElse Not Directory.Exists(cFolder) Then Return Nothing
        ' The root gets a trailing backslash so the cut leaves no leading separator. With root
        ' "D:\f\", "D:\f\s\a.txt" becomes "s\a.txt".
        Dim cRoot As String = cFolder.Replace("/", "\").TrimEnd("\"c) & "\"
        Dim aFiles() As String = Directory.GetFiles(cFolder, "*", SearchOption.AllDirectories)
        If aFiles.Length = 0 Then Return Nothing
        Dim aRela(aFiles.Length - 1) As String
        For i As Integer = 0 To aFiles.Length - 1
            Dim cFile As String = aFiles(i).Replace("/", "\")
            If cFile.StartsWith(cRoot, StringComparison.OrdinalIgnoreCase) Then
                aRela(i) = cFile.Substring(cRoot.Length)
            Else
                ' A file outside the root prefix, for example under a differently written path,
                ' keeps only its bare name.
                aRela(i) = Path.GetFileName(cFile)
            End If
        Next
        ' The sort is ordinal and case-insensitive, so the result is stable across calls
        ' regardless of disk enumeration order.
        Array.Sort(aRela, StringComparer.OrdinalIgnoreCase)
        Return aRela
    End Function

    ''' <summary>网页文件的附属文件夹 ("名称_files" 或 "名称.files"); 没有时为 ""</summary>
    Public Function GetHtmChildWjj(ByVal cHtmlFile As String) As String
        If cHtmlFile Is Nothing OrElse cHtmlFile = "" Then Return ""
        ' For "D:\p\page.htm" the base is "D:\p\page". "page_files" is checked before
        ' "page.files".
        Dim cBase As String = Path.Combine(Path.GetDirectoryName(cHtmlFile), Path.GetFileNameWithoutExtension(cHtmlFile))
        For Each cItem As String In New String() {"_files", ".files"}
            If Directory.Exists(cBase & cItem) Then Return cBase & cItem
        Next
        Return ""
    End Function

    ''' <summary>
    ''' 与文件同名开头的附属文件夹 (名称后接 "_"、"."、"-") 的清单: 第一行为文件夹名, 其后为其中文件的相对路径;
    ''' 没有时为 ""
    ''' </summary>
    Public Function GetPrevAndChild(ByVal cFile As String) As String
        If cFile Is Nothing OrElse cFile = "" Then Return ""
        Dim cDir As String = Path.GetDirectoryName(cFile)
        Dim cBase As String = Path.GetFileNameWithoutExtension(cFile)
        If cDir Is Nothing OrElse Not Directory.Exists(cDir) Then Return ""
        For Each cSub As String In Directory.GetDirectories(cDir)
            Dim cName As String = Path.GetFileName(cSub)
            ' The folder name must begin with the base name and then have "_", "." or "-" right
            ' after it. For base "report", "report_files" and "report-2" match, but "reports" does
            ' not.
            If cName.Length > cBase.Length AndAlso cName.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) _
                AndAlso "_.-".IndexOf(cName(cBase.Length)) >= 0 Then
                Dim aRela() As String = GetRelaFiles(cSub)
                ' The first matching folder that contains files wins, in the order GetDirectories
                ' returns them. Empty folders are passed over.
                If aRela IsNot Nothing Then Return cName & vbCrLf & String.Join(vbCrLf, aRela)
            End If
        Next
        Return ""
    End Function

    Private Sub z_MakeParent(ByVal cFile As String)
        Dim cDir As String = Path.GetDirectoryName(cFile)
        If cDir IsNot Nothing AndAlso cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
    End Sub

    Private Sub z_DeleteFile(ByVal cFile As String)
        ' Attributes are reset first because File.Delete fails on read-only files.
        File.SetAttributes(cFile, FileAttributes.Normal)
        File.Delete(cFile)
    End Sub

    Private Sub z_DeleteDir(ByVal cDir As String)
        ' Only file attributes are reset, across all subfolders, before the recursive delete.
        For Each cFile As String In Directory.GetFiles(cDir, "*", SearchOption.AllDirectories)
            File.SetAttributes(cFile, FileAttributes.Normal)
        Next
        Directory.Delete(cDir, True)
    End Sub

    '复制文件夹的全部内容到 cTarget (覆盖同名文件)
    Private Sub z_CopyDir(ByVal cSource As String, ByVal cTarget As String)
        ' A missing source throws, and FileSysOperation turns that into its error message.
        If Not Directory.Exists(cSource) Then Throw New DirectoryNotFoundException("文件夹不存在：" & cSource)
        If Not Directory.Exists(cTarget) Then Directory.CreateDirectory(cTarget)
        For Each cFile As String In Directory.GetFiles(cSource)
            File.Copy(cFile, Path.Combine(cTarget, Path.GetFileName(cFile)), True)
        Next
        For Each cDir As String In Directory.GetDirectories(cSource)
            ' Each subfolder is copied recursively into the folder of the same name under the
            ' target, so the whole tree is reproduced.
            z_CopyDir(cDir, Path.Combine(cTarget, Path.GetFileName(cDir)))
        Next
    End Sub
End Module
