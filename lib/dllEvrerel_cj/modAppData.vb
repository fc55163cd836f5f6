'附件的预览与文本 (数据管理器、组卷窗口的附件预览)
Imports System.IO

Public Module modAppData

    ''' <summary>Web 信息库中记录的附件文件夹的网址 (wj8 行, bmc, rqsj): 程序的 claDatumBusi.GetLjwjJ_url, 与其他 Web 操作同一地址</summary>
    Public zo_LjwjJ_url As Func(Of DataRowView, String, String, String)

    ''' <summary>记录附件 cFjName 的本地预览文件 (Web 信息库时先下载; dLm 为附件的修改时间, 用于判断缓存是否过期)</summary>
    Public Function z_GetPreviewFile(ByVal oWj8RowV As DataRowView, ByVal oWaitMess As Label, ByVal oWj1Row As DataRow, _
                                     ByVal cFjName As String, ByVal dLm As Date) As String
        Dim cRqsj As String = oWj1Row("rqsj").ToString.Trim
        ' The preview copy lives under the data collection's Temp\Preview folder, one subfolder
        ' per rqsj value. Two records with the same rqsj and the same attachment name therefore
        ' share one cached file.
        Dim cPreview As String = shaDataConllPath & "\Temp\Preview\" & cRqsj & "\" & cFjName
        '预览副本与附件同一修改时间时不再复制或下载
        If File.Exists(cPreview) AndAlso Math.Abs((File.GetLastWriteTime(cPreview) - dLm).TotalSeconds) < 2 Then Return cPreview
        modNoWaitMess.ShowMess("读取附件 " & cFjName & " ...", oWaitMess)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(cPreview))
            Dim cXxklj As String = oWj8RowV("xxklj").ToString.Trim
            ' cXxklj is first resolved by z_XxkPath, so a "folder:subpath" value becomes a real
            ' folder before the attachment path is built from the table name bmc and rqsj.
            Dim cFjPath As String = z_XxkPath(cXxklj) & "\Slwl_fj\Ljwj_" & oWj1Row("bmc").ToString.Trim & "\" & cRqsj & "\" & cFjName
            If modEvrerelJudge.IsWebPath(cXxklj) Then
                Using oClient As New Net.WebClient
                    ' The URL comes from the delegate zo_LjwjJ_url, which must be assigned before
                    ' a web library is used. Backslashes are turned into forward slashes so the
                    ' whole address is a valid URL.
                    oClient.DownloadFile((zo_LjwjJ_url(oWj8RowV, oWj1Row("bmc").ToString.Trim, cRqsj) & "/" & cFjName).Replace("\", "/"), cPreview)
                End Using
            Else
                ' A missing local attachment returns "" without touching the cache. The Finally
                ' block still hides the wait message.
                If Not File.Exists(cFjPath) Then Return ""
                File.Copy(cFjPath, cPreview, True)
            End If
            ' Stamping the copy with dLm is what lets the freshness check above recognise it on
            ' the next call.
            File.SetLastWriteTime(cPreview, dLm)
            Return cPreview
        Catch ex As Exception
            ' Any failure, such as a download or copy error, gives "". z_FileText then treats that
            ' as no text.
            Return ""
        Finally
            modNoWaitMess.NoShow(oWaitMess)
        End Try
    End Function

    ''' <summary>记录附件 cFjName 的文本: oWj1cTable (rqsj_1c, wjmc_1c, wbnr_1c) 中已有的; 否则本地信息库 wj1_&lt;bmc&gt;c.wbnr_1c,
    ''' 没有时取附件文件的文本 (RTF 格式的 Word 文档、文本文件); 取得的文本记入 oWj1cTable</summary>
    Public Function z_GetFjText(ByVal oWj8RowV As DataRowView, ByVal oWaitMess As Label, ByVal oWj1Row As DataRow, _
                                ByVal oWj1cTable As DataTable, ByVal cFjName As String) As String
        Dim cRqsj As String = oWj1Row("rqsj").ToString.Trim
        ' The in-memory table is checked first. rqsj must match exactly, while the attachment name
        ' is compared case-insensitively.
        For Each oRow1c As DataRow In oWj1cTable.Rows
            If oRow1c("rqsj_1c").ToString.Trim = cRqsj AndAlso String.Equals(oRow1c("wjmc_1c").ToString.Trim, cFjName, StringComparison.OrdinalIgnoreCase) Then
                Return oRow1c("wbnr_1c").ToString
            End If
        Next
        Dim cText As String = Nothing
        Dim cXxklj As String = oWj8RowV("xxklj").ToString.Trim
        If Not modEvrerelJudge.IsWebPath(cXxklj) Then
            Dim oConn As Common.DbConnection
            ' The database file depends on the record's DaType_n: Access libraries open
            ' Slwl_wj.mdf, and all other types open Slwl_wj.sdf. Web libraries skip the database
            ' entirely.
            If Val(oWj8RowV("DaType_n").ToString) = Enums.SjkTYpe.Access Then
                oConn = DatumDea_m.GetConnectObj(z_XxkPath(cXxklj) & "\Slwl_wj.mdf")
            Else
                oConn = DatumDea_s.GetConnectObj(z_XxkPath(cXxklj) & "\Slwl_wj.sdf")
            End If
            Using oConn
                Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, "Select wbnr_1c From wj1_" & oWj1Row("bmc").ToString.Trim & "c Where rqsj_1c=? AND wjmc_1c=?" _
                                                               , "wj1c", New Object() {cRqsj, cFjName})
                If oTable IsNot Nothing AndAlso oTable.Rows.Count > 0 Then cText = oTable.Rows(0)("wbnr_1c").ToString
            End Using
        End If
        ' Both a missing row and an empty stored text fall through to reading the attachment
        ' itself. The modification time passed along is 1900-01-01 when the name is not listed in
        ' filenames.
        If cText Is Nothing OrElse cText = "" Then cText = z_FileText(z_GetPreviewFile(oWj8RowV, oWaitMess, oWj1Row, cFjName _
                                                        , FilenamesToTime(cFjName, oWj1Row("filenames"))))
        ' The result is cached even when it is empty. A later call for the same rqsj and name
        ' returns that cached row instead of reading the file again.
        oWj1cTable.Rows.Add(cRqsj, cFjName, cText)
        Return cText
    End Function

    '文件的文本: RTF (Word 文档) 经 RichTextBox 取文字, 其他文件按文本读出 (含 0 字符的二进制文件为 "")
    Private Function z_FileText(ByVal cFile As String) As String
        If cFile = "" OrElse Not File.Exists(cFile) Then Return ""
        ' The file is read with the system default encoding. RTF is detected only by its leading
        ' "{\rtf" text.
        Dim cText As String = File.ReadAllText(cFile, System.Text.Encoding.Default)
        If cText.StartsWith("{\rtf") Then
            Using oRtf As New RichTextBox
                oRtf.Rtf = cText
                Return oRtf.Text
            End Using
        End If
        ' A NUL character is taken as a sign of binary content, so such files yield no text.
        If cText.IndexOf(ChrW(0)) >= 0 Then Return ""
        Return cText
    End Function

    '本地信息库的文件夹: "文件夹:子路径" 或文件夹
    Private Function z_XxkPath(ByVal cXxklj As String) As String
        Dim nPo As Integer = cXxklj.LastIndexOf(":")
        ' The colon must sit past index 3, so a drive colon is not taken as the separator.
        ' "D:\Data:sub" has its last colon at 7 and gives "D:\Data\sub", while "D:\Data" has its
        ' last colon at 1 and is returned unchanged.
        If nPo > 3 Then Return cXxklj.Substring(0, nPo).Trim & "\" & cXxklj.Substring(nPo + 1).Trim
        Return cXxklj
    End Function
End Module
