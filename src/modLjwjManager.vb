'附件(Ljwj)的样板文件
Public Module modLjwjManager

    ''' <summary>附件样板的文件夹</summary>
    Public Function z_GetFjybPath() As String
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\_Fjyb"
    End Function

    ''' <summary>某种附件样板的文件名（如 "Word文档.doc"）</summary>
    Public Function z_GetFjybFName(ByVal cYbName As String) As String
        Return cYbName
    End Function
End Module
