'打开编辑过的附件（JL.sdf 的 OpenFj 表，由 claDatumBusi.OpenFjAdd 写入）的核查
Imports System.IO
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modEvrerelJudge

Public Module modCheckOpenFj
    ''' <summary>
    ''' 核查 OpenFj 中记录的附件：仍被占用的留待下次；修改时间已不同于 xgrq 的存回信息库
    '''（网络信息库上传 TempWebModify 中的副本），并更新记录的附件清单（filenames）及附件内容表（wj1_&lt;bmc&gt;c）；
    ''' 处理过的记录从 OpenFj 删除
    ''' </summary>
    Public Sub CheckOpenFj()
        ' With no database list loaded, no OpenFj row can be matched to a database, so rows are
        ' left for a later call.
        If modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        Dim oTable As DataTable = claDatumBusi.GetJlTable("OpenFj", "Select * From OpenFj")
        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then Exit Sub
        Dim oExtractTex As New claExtractTex
        For Each oRow As DataRow In oTable.Rows
            ' If the row's database is no longer in the list, cFile stays "" and the row is
            ' deleted below without saving anything.
            Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, CInt(oRow("xxkbh")))
            Dim cFile As String = ""
            If oWj8RowV IsNot Nothing Then cFile = z_OpenFjPath(oWj8RowV, oRow)
            If cFile <> "" Then
                ' A file still held open keeps its OpenFj row, so it is checked again on the next
                ' call.
                If z_IsInUse(cFile) Then Continue For
                ' Both times go through DateToStr_s, so the comparison happens at the precision of
                ' that text form rather than on raw Date values.
                If DateToStr_s(File.GetLastWriteTime(cFile)) <> DateToStr_s(CDate(oRow("xgrq"))) Then
                    ' If saving back fails, the row is kept so the save is retried later.
                    If z_SaveBack(oWj8RowV, oRow("bmc").ToString.Trim, oRow("rqsj").ToString.Trim, cFile, oExtractTex) <> "" Then Continue For
                End If
            End If
            ' This line is reached when the file is unchanged, missing, or saved back
            ' successfully. Any of these ends tracking for the row.
            claDatumBusi.ChangeJlTable("Delete From OpenFj Where UniqueKey= ?", oRow("UniqueKey").ToString)
        Next
    End Sub

    '附件现在的位置（文件名不分大小写，OpenFj 中为大写）；找不到时为 ""
    Private Function z_OpenFjPath(ByVal oWj8RowV As DataRowView, ByVal oRow As DataRow) As String
        Dim cRqsj As String = oRow("rqsj").ToString.Trim
        Dim cFolder As String
        ' For web databases the edited copy is kept under TempWebModify\<xxkbh>\<rqsj> in the data
        ' collection folder. For local databases it lives in the record's attachment folder.
        If IsWebPath(oWj8RowV("xxklj").ToString) Then
            cFolder = modGlobal.shaDataConllPath & "\TempWebModify\" & oRow("xxkbh").ToString & "\" & cRqsj
        Else
            cFolder = claDatumBusi.GetLjwjJ(oWj8RowV, oRow("bmc").ToString.Trim, cRqsj)
        End If
        If Not Directory.Exists(cFolder) Then Return ""
        For Each cFile As String In Directory.GetFiles(cFolder)
            ' Both names are upper-cased, so the match ignores case. The first file that matches
            ' is returned.
            If Path.GetFileName(cFile).ToUpper = oRow("wjmc").ToString.Trim.ToUpper Then Return cFile
        Next
        Return ""
    End Function

    '文件仍被打开（不能独占）
    Private Function z_IsInUse(ByVal cFile As String) As Boolean
        Try
            ' Opening with FileShare.None fails with an IOException while another process still
            ' holds the file.
            Using oStream As New FileStream(cFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '修改过的附件存回信息库；返回错误信息（"" 为成功）
    Private Function z_SaveBack(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                                ByVal cFile As String, ByVal oExtractTex As claExtractTex) As String
        Dim cName As String = Path.GetFileName(cFile)
        Dim lWeb As Boolean = IsWebPath(oWj8RowV("xxklj").ToString)
        If lWeb Then
            Dim cErr As String = claDatumBusi.z_UpLoadFile(oWj8RowV, cBmc, cRqsj, cFile, cName, GetFileType(Path.GetExtension(cFile)) = FileType.Html)
            ' An upload failure returns before the attachment list and content table are touched.
            ' The OpenFj row therefore survives for a retry.
            If cErr IsNot Nothing AndAlso cErr <> "" Then Return cErr
        End If

        '记录的附件清单中该文件的大小和修改时间
        Dim cTbName As String = "wj1_" & cBmc
        Dim cWhere As String = " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
        Dim oView As DataView = claDatumBusi.GetXmTbView(cTbName, oWj8RowV, "Select filenames From " & cTbName & cWhere)
        If oView IsNot Nothing AndAlso oView.Count > 0 Then
            ' filenames holds one CRLF-separated line per attachment, with the name to the left of
            ' "~,~".
            Dim aLine() As String = oView(0)("filenames").ToString.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To aLine.Length - 1
                Dim cLineName As String = dllCommon_cj.namStrings.GetFgfLeft(aLine(i), "~,~").Trim
                ' Only the matching line is rebuilt from the file's current size and time. The
                ' name is kept as it is spelled in the list.
                If cLineName.ToUpper = cName.ToUpper Then aLine(i) = FInfoToFilenames(New FileInfo(cFile), cLineName)
            Next
            ' If the record is not found, the list is left alone, but the content table is still
            ' updated below.
            claDatumBusi.ChangeTable(oWj8RowV, "Update " & cTbName & " Set filenames= ?" & cWhere, String.Join(vbCrLf, aLine))
        End If

        claDatumBusi.Wj1cUpdate(oWj8RowV, cBmc, cRqsj, cFile, oExtractTex)
        ' The web copy in TempWebModify is deleted only after the upload and the table updates, so
        ' a failed upload leaves it in place.
        If lWeb Then File.Delete(cFile)
        Return ""
    End Function
End Module
