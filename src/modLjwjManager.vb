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

    ''' <summary>把记录（cBmc, cRqsj）的附件 aFNames 复制到文件夹 cTargetF（后台线程执行）</summary>
    Public Sub z_FjCopy(ByVal cTargetF As String, ByVal cBmc As String, ByVal cRqsj As String, _
                        ByVal aFNames() As String, ByVal oWj8RowV As DataRowView)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' 附件管理：按 oLjwjTable 的改动及新加的文件 cAddFiles_jh（aTempNewFj 为临时文件）更新记录 oWj1Row 的附件；
    ''' IsMove 为剪切，IsChanYhmc 时更新修改人（后台线程执行时 oFileManagerForm 为 Nothing）
    ''' </summary>
    Public Sub z_FjManga(ByVal oFileManagerForm As forFileMana_, ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, _
                         ByVal oLjwjTable As DataTable, ByVal cAddFiles_jh As String, ByVal aTempNewFj() As String, _
                         ByVal IsMove As Boolean, ByVal nFlag As Integer, ByVal IsChanYhmc As Boolean)
        Throw New NotImplementedException()
    End Sub
End Module
