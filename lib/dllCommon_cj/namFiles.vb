'文件工具
Imports System.IO
Imports System.Text

Public Module namFiles

    ''' <summary>文件内容转为 Base64 字符串；文件不存在或读取出错时返回 Nothing。</summary>
    Public Function FileToBase64(ByVal cFile As String) As String
        Try
            ' The check is inside the Try, so read errors such as a denied file also end as
            ' Nothing.
            If cFile Is Nothing OrElse Not File.Exists(cFile) Then Return Nothing
            Return Convert.ToBase64String(File.ReadAllBytes(cFile))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>把字节数组写为文件（覆盖），需要时建立目录。成功返回 True。</summary>
    Public Function BinaryToFile(ByVal oBytes() As Byte, ByVal cFile As String) As Boolean
        Try
            Dim cDir As String = Path.GetDirectoryName(cFile)
            If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
            ' A Nothing array writes an empty file instead of failing.
            File.WriteAllBytes(cFile, If(oBytes, New Byte() {}))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>把文本写入文件（UTF-8），lAppend=True 时追加。成功返回 True。</summary>
    Public Function StrToFile(ByVal cText As String, ByVal cFile As String, ByVal lAppend As Boolean) As Boolean
        Try
            Dim cDir As String = Path.GetDirectoryName(cFile)
            ' The directory is created the same way in BinaryToFile, so deep target paths work on
            ' first write.
            If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
            If lAppend Then
                ' A Nothing text writes or appends nothing but still creates the file if it is
                ' missing.
                File.AppendAllText(cFile, If(cText, ""), Encoding.UTF8)
            Else
                File.WriteAllText(cFile, If(cText, ""), Encoding.UTF8)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 不与已有文件重名的文件名：文件不存在时原样返回，否则在扩展名前加 (1)、(2)…
    ''' </summary>
    Public Function UniqueFile(ByVal cFile As String) As String
        ' Directories are checked too, so the returned name never collides with a folder of that
        ' name.
        If Not File.Exists(cFile) AndAlso Not Directory.Exists(cFile) Then Return cFile
        Dim cDir As String = Path.GetDirectoryName(cFile)
        Dim cName As String = Path.GetFileNameWithoutExtension(cFile)
        Dim cExt As String = Path.GetExtension(cFile)
        Dim n As Integer = 1
        Dim cNew As String
        Do
            ' For "a.txt" the candidates are "a(1).txt", "a(2).txt" and so on, until one is free.
            cNew = Path.Combine(cDir, cName & "(" & n.ToString & ")" & cExt)
            If Not File.Exists(cNew) AndAlso Not Directory.Exists(cNew) Then Return cNew
            n += 1
        Loop
    End Function

    ''' <summary>
    ''' 检查文件是否被其他程序占用。被占用时提示关闭后重试；全部可用返回 True，用户放弃返回 False。
    ''' 不存在的文件算作可用。
    ''' </summary>
    Public Function z_ChecFileFree(ByVal aFiles() As String) As Boolean
        If aFiles Is Nothing Then Return True
        For Each cFile As String In aFiles
            If cFile Is Nothing OrElse cFile = "" Then Continue For
            ' The file is checked again after every Retry. A file deleted meanwhile counts as free
            ' and ends the loop.
            Do While File.Exists(cFile) AndAlso Not z_IsFileFree(cFile)
                ' Any answer other than Retry, including closing the box, returns False, and the
                ' remaining files are not checked.
                If MessageBox.Show("文件正被其他程序打开：" & vbCrLf & cFile & vbCrLf & vbCrLf _
                        & "请先关闭该文件，再按【重试】。", "提示", _
                        MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) <> DialogResult.Retry Then
                    Return False
                End If
            Loop
        Next
        Return True
    End Function

    Private Function z_IsFileFree(ByVal cFile As String) As Boolean
        Try
            ' Opening for read-write with FileShare.None fails if any other handle is open. A
            ' read-only file also fails this way, so it counts as busy.
            Using oFs As New FileStream(cFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 名称是否合法。nFlag=0：文件名（不能含 \ / : * ? " &lt; &gt; | 及控制字符）；
    ''' nFlag=1：路径（不能含 * ? " &lt; &gt; | 及控制字符，":" 只能在盘符后）。
    ''' 不能为空，首尾不能是空格。lShowMess=True 时不合法则提示原因。
    ''' </summary>
    Public Function FNameOk(ByVal cName As String, ByVal nFlag As Integer, ByVal lShowMess As Boolean) As Boolean
        Dim cMess As String = ""
        Dim cWord As String = If(nFlag = 1, "路径", "名称")
        ' Path mode allows \ / and : because they form the path itself. Name mode forbids all
        ' three.
        Dim cBad As String = If(nFlag = 1, "*?""<>|", "\/:*?""<>|")

        If cName Is Nothing OrElse cName.Trim = "" Then
            cMess = "‘" & cWord & "’不能为空。"
        ElseIf cName <> cName.Trim Then
            cMess = "‘" & cWord & "’的首尾不能是空格。"
        Else
            For Each c As Char In cName
                ' Code points below 32 are control characters. The message shows "(控制字符)" because
                ' they cannot be displayed.
                If AscW(c) < 32 OrElse cBad.IndexOf(c) >= 0 Then
                    cMess = "‘" & cWord & "’中不能含有字符 " & If(AscW(c) < 32, "(控制字符)", c.ToString) & " 。" _
                        & vbCrLf & "不能使用的字符有：" & cBad
                    Exit For
                End If
            Next
            ' A colon is allowed only at index 1, right after a drive letter. "C:\a" passes, while
            ' "C:\a:b" or "ab:c" fail.
            If cMess = "" AndAlso nFlag = 1 AndAlso cName.LastIndexOf(":"c) > 1 Then
                cMess = "‘路径’中的 : 只能用在盘符之后。"
            End If
            ' Names made only of dots and spaces, such as "." or "..", are rejected in name mode.
            If cMess = "" AndAlso nFlag <> 1 AndAlso cName.Trim(New Char() {"."c, " "c}) = "" Then
                cMess = "‘名称’不能只由点组成。"
            End If
        End If

        If cMess = "" Then Return True
        If lShowMess Then
            MessageBox.Show(cName & vbCrLf & vbCrLf & cMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return False
    End Function

End Module
