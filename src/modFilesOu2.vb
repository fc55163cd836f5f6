'Excel 样板文件：样板名称、样板存放的文件名、临时文件
Public Module modFilesOu2

    ''' <summary>样板的本地临时文件：cDir\cYbmc.xls</summary>
    Public Function z_GetTempYbFile(ByVal cDir As String, ByVal cYbmc As String) As String
        ' The name is used as given. Characters not allowed in file names surface only when the
        ' file is created.
        Return cDir & "\" & cYbmc & ".xls"
    End Function

    ''' <summary>编号为 nYbbh 的样板在附件文件夹中的文件名</summary>
    Public Function z_GetYbName(ByVal nYbbh As Integer) As String
        ' Example: template 5 is stored as "Yb5.xls".
        Return "Yb" & nYbbh.ToString & ".xls"
    End Function

    ''' <summary>样板名称是否可用：不空、不与 oWj1dView 中已有的重名</summary>
    Public Function z_IsOk_Ybmc(ByVal oWj1dView As DataView, ByVal cYbmc As String, ByVal nFlag As Integer) As Boolean
        If cYbmc Is Nothing OrElse cYbmc.Trim = "" Then
            MessageBox.Show("样板名称不能为空！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        For Each oRowV As DataRowView In oWj1dView
            ' The comparison is on trimmed text and is case-sensitive, checked against every row
            ' in the view.
            If oRowV("ybmc").ToString.Trim = cYbmc.Trim Then
                MessageBox.Show("样板名称‘" & cYbmc.Trim & "’已存在！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>样板改名：本地临时文件 cDir\cYbmcOld.xls 改为 cDir\cYbmcNew.xls（无临时文件时不需改）</summary>
    Public Function z_YbmcChange(ByVal cYbmcNew As String, ByVal cYbmcOld As String, ByVal cDir As String) As Boolean
        Dim cOld As String = z_GetTempYbFile(cDir, cYbmcOld), cNew As String = z_GetTempYbFile(cDir, cYbmcNew)
        ' With no local temporary file there is nothing to rename, which counts as success.
        If Not IO.File.Exists(cOld) Then Return True
        Try
            ' File.Move fails if the new name already exists. The message is shown and False is
            ' returned, leaving the old file in place.
            IO.File.Move(cOld, cNew)
        Catch ex As Exception
            MessageBox.Show("不能更改文件名：" & vbCrLf & cOld & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>在样板表(wj1d)视图中添加一行：新的最大样板编号、唯一键、表编码</summary>
    Public Function z_AddNewRow(ByVal oWj1dView As DataView, ByVal cBmc As String) As DataRowView
        Dim nYbbh As Integer = 0
        For Each oRow As DataRow In oWj1dView.Table.Rows
            ' Deleted rows are skipped because their current values cannot be read, and null
            ' numbers are ignored. Existing numbers 1, 2 and 5 give a new number of 6; an empty
            ' table gives 1.
            If oRow.RowState <> DataRowState.Deleted AndAlso oRow("ybbh") IsNot DBNull.Value Then nYbbh = Math.Max(nYbbh, CInt(oRow("ybbh")))
        Next
        Dim oRowV As DataRowView = oWj1dView.AddNew()
        oRowV("ybbh") = nYbbh + 1
        oRowV("uniquekey") = dllEvrerel_cj.modUniqueId.UniqueStr()
        oRowV("bmc") = cBmc
        ' EndEdit commits the row started by AddNew into the underlying table.
        oRowV.EndEdit()
        Return oRowV
    End Function
    '样板文件上传后: web 信息库由上传在服务器上维护; 本地信息库是直接复制的, 在此把该文件 (cRelaLjwjPath 为
    'Slwl_fj\Ljwj_<bmc>\<样板文件名>) 记入信息库的修改记录, 差异备份时一并复制
    Public Sub ReportOper(ByVal oWj8RowV As DataRowView, ByVal cLocalFile As String, ByVal cRelaLjwjPath As String)
        ' Web databases are skipped entirely.
        If dllEvrerel_cj.modEvrerelJudge.IsWebPath(oWj8RowV("xxklj")) Then Exit Sub
        Dim aPart() As String = cRelaLjwjPath.Split("\"c)
        ' The second-to-last path part must begin with "Ljwj_". For "Slwl_fj\Ljwj_001\Yb3.xls",
        ' cBmc is "001" and "Yb3.xls" is passed as the last argument to GetLjwjJ. A shorter path
        ' makes the indexing throw.
        Dim cBmc As String = aPart(aPart.Length - 2).Substring("Ljwj_".Length)
        modAutoBackup_s.FjOperate(oWj8RowV, claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, aPart(aPart.Length - 1)), _
                                  dllEvrerel_cj.Enums.DatumOperDetail.Copy_File_23)
    End Sub
End Module
