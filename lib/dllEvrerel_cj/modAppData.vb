'附件的预览与文本 (数据管理器、组卷窗口的附件预览)
Public Module modAppData

    ''' <summary>记录附件 cFjName 的本地预览文件 (Web 信息库时先下载; dLm 为附件的修改时间, 用于判断缓存是否过期)</summary>
    Public Function z_GetPreviewFile(ByVal oWj8RowV As DataRowView, ByVal oWaitMess As Label, ByVal oWj1Row As DataRow, _
                                     ByVal cFjName As String, ByVal dLm As Date) As String
        Throw New NotImplementedException()
    End Function

    ''' <summary>记录附件 cFjName 的文本 (wj1_&lt;bmc&gt;c.wbnr_1c)</summary>
    Public Function z_GetFjText(ByVal oWj8RowV As DataRowView, ByVal oWaitMess As Label, ByVal oWj1Row As DataRow, _
                                ByVal oWj1cTable As DataTable, ByVal cFjName As String) As String
        Throw New NotImplementedException()
    End Function
End Module
