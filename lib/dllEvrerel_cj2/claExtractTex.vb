'提取附件文件的文本; 共用一个 Word 程序实例 (后期绑定 "Word.Application")
Imports dllEvrerel_cj.Enums

Public Class claExtractTex
    Private Shared zo_WordApp As Object = Nothing

    '共用的 Word 程序; 不能启动 Word 时返回 Nothing
    Public Function z_GetWordApp() As Object
        If zo_WordApp Is Nothing Then
            Try
                zo_WordApp = CreateObject("Word.Application")
            Catch ex As Exception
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
    Public Function ExtractTex(ByVal cFile As String) As String
        Throw New NotImplementedException()
    End Function

    '关闭已打开的文档 oDoc (lSave 为 True 时先保存), 使文件 cFile 不再被占用
    Public Shared Sub z_ChecPrevFile(ByRef oDoc As Object, ByVal cFile As String, ByVal oApp As Object, ByVal lSave As Boolean)
        If oDoc Is Nothing Then Exit Sub
        Try
            If lSave Then oDoc.Save()
            oDoc.Close(0)
        Catch ex As Exception
        End Try
        oDoc = Nothing
    End Sub

    '退出共用的 Word 程序
    Public Shared Sub ReleaseApp()
        If zo_WordApp Is Nothing Then Exit Sub
        Try
            zo_WordApp.Quit(0)
        Catch ex As Exception
        End Try
        zo_WordApp = Nothing
    End Sub
End Class
