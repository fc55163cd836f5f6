'输出数据记录的附件
Public Module modFilesOut
    ''' <summary>把视图 oDtView 中记录的附件复制（Web 信息库为下载）到文件夹 cTarget 下各记录的文件夹 &lt;rqsj&gt;（后台线程执行）</summary>
    Public Sub z_OutputFj(ByVal oWj8RowV As DataRowView, ByVal oDtView As DataView, ByVal cTarget As String)
        Dim cErr As String = ""
        For Each oRowV As DataRowView In oDtView
            ' Records without attachments are skipped, and no folder is created for them.
            If oRowV("filenames").ToString.Trim = "" Then Continue For
            Dim cErr1 As String = claDatumBusi.LjwjJtoLocal(oRowV.Row, oWj8RowV, cTarget & "\" & oRowV("rqsj").ToString.Trim)
            ' Errors are collected per rqsj and the loop continues. At the end, a single note goes
            ' to the thread window; flag 1 means no message box is shown.
            If cErr1 <> "" Then cErr &= oRowV("rqsj").ToString.Trim & "：" & cErr1 & vbCrLf
        Next
        If cErr <> "" Then z_EndShowDia("输出附件有误：" & vbCrLf & cErr, 1)
    End Sub
End Module
