'提取附件文件的文本; 共用一个 Word 程序实例 (后期绑定 "Word.Application")
Imports dllEvrerel_cj.Enums

Public Class claExtractTex
    ''' <summary>
    ''' Shared by every instance: the first successful z_GetWordApp call creates it, and it is then
    ''' reused until ReleaseApp quits it and clears the field.
    ''' </summary>
    Private Shared zo_WordApp As Object = Nothing

    '共用的 Word 程序; 不能启动 Word 时返回 Nothing
    Public Function z_GetWordApp() As Object
        If zo_WordApp Is Nothing Then
            Try
                zo_WordApp = CreateObject("Word.Application")
            Catch ex As Exception
                ' A failed start is not cached, so the next call tries to create Word again.
                zo_WordApp = Nothing
            End Try
        End If
        Return zo_WordApp
    End Function

    '打开指定类型文件的程序; 只支持 Word 文件
    Public Function z_GetSourceApp(ByVal nType As FileType) As Object
        If nType = FileType.FlagWord Then Return z_GetWordApp()
        Return Nothing
    End Function

    '文件的文本内容; 不能提取时返回 Nothing
    'Word 文件经 Word 程序读出; 网页去掉标记; .txt 直接读; 其他类型没有文本 ("")
    Public Function ExtractTex(ByVal cFile As String) As String
        If cFile Is Nothing OrElse Not IO.File.Exists(cFile) Then Return Nothing
        Dim cExt As String = IO.Path.GetExtension(cFile)
        Try
            Select Case dllEvrerel_cj.modEvrerelJudge.GetFileType(cExt)
                Case FileType.FlagWord
                    Dim oApp As Object = z_GetWordApp()
                    If oApp Is Nothing Then Return Nothing
                    ' The third positional argument of Documents.Open is ReadOnly, so the file is
                    ' opened read-only and the whole document body is read through Range.Text.
                    Dim oDoc As Object = oApp.Documents.Open(cFile, , True)
                    Dim cText As String = CStr(oDoc.Range.Text)
                    ' The text has already been copied, so the document is closed without saving
                    ' (lSave False) to release the file before returning.
                    z_ChecPrevFile(oDoc, cFile, oApp, False)
                    Return cText
                Case FileType.Html
                    Dim cHtml As String = IO.File.ReadAllText(cFile, System.Text.Encoding.Default)
                    ' Each tag is replaced by a space, not removed, so words on both sides of a
                    ' tag stay apart; character entities are left as they are.
                    Return System.Text.RegularExpressions.Regex.Replace(cHtml, "<[^>]*>", " ")
                Case Else
                    If cExt.ToLower = ".txt" Then Return IO.File.ReadAllText(cFile, System.Text.Encoding.Default)
                    Return ""
            End Select
        Catch ex As Exception
            ' Any failure while reading or in Word gives Nothing, the same result as a missing
            ' file, so callers cannot tell the two apart.
            Return Nothing
        End Try
    End Function

    '关闭已打开的文档 oDoc (lSave 为 True 时先保存), 使文件 cFile 不再被占用
    Public Shared Sub z_ChecPrevFile(ByRef oDoc As Object, ByVal cFile As String, ByVal oApp As Object, ByVal lSave As Boolean)
        If oDoc Is Nothing Then Exit Sub
        Try
            If lSave Then oDoc.Save()
            ' Close(0) closes without saving changes; errors are swallowed so the reference below
            ' is still cleared.
            oDoc.Close(0)
        Catch ex As Exception
        End Try
        ' oDoc is ByRef, so the caller's variable is cleared too.
        oDoc = Nothing
    End Sub

    '退出共用的 Word 程序
    Public Shared Sub ReleaseApp()
        If zo_WordApp Is Nothing Then Exit Sub
        Try
            ' Quit(0) exits without saving; the field is cleared even if Quit throws, so the next
            ' z_GetWordApp starts a new Word.
            zo_WordApp.Quit(0)
        Catch ex As Exception
        End Try
        zo_WordApp = Nothing
    End Sub
End Class
