'输出数据记录的附件
Public Module modFilesOut
    ''' <summary>把视图 oDtView 中记录的附件复制到文件夹 cTarget（后台线程执行）</summary>
    Public Sub z_OutputFj(ByVal oWj8RowV As DataRowView, ByVal oDtView As DataView, ByVal cTarget As String)
        Throw New NotImplementedException()
    End Sub
End Module
