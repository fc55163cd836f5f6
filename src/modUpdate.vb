'信息库结构的升级检查
Public Module modUpdate

    ''' <summary>查询表 cTable 是否有字段 cZdmc 的 SQL：字段存在时返回非空的值</summary>
    Public Function z_CheckZdSql(ByVal cTable As String, ByVal cZdmc As String, ByVal nFlag As Integer) As String
        Return "Select COLUMN_NAME From INFORMATION_SCHEMA.COLUMNS Where TABLE_NAME='" & Replace(cTable, "'", "''") &
               "' AND COLUMN_NAME='" & Replace(cZdmc, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' 启动后的后台线程：向更新服务器（当前文件夹的 LiheUpdatePath.ini）查询；有新版本（返回下载链接）时
    ''' 提示下载，下载后运行更新文件。连接不上更新服务器时不作声。
    ''' </summary>
    Public Sub z_AutoUpdate()
        Dim cLink As String
        Try
            cLink = claDatumBusi.z_GetUpdateLink()
        Catch ex As Exception
            Exit Sub
        End Try
        If cLink Is Nothing OrElse cLink.Trim = "" Then Exit Sub
        My.Forms.MainMdiForm.Invoke(New Action(Of String)(AddressOf z_DownUpdate), cLink.Trim)
    End Sub

    '提示并下载、运行更新文件（主界面的线程）
    Private Sub z_DownUpdate(ByVal cLink As String)
        If MessageBox.Show("有新版本的‘" & claPubuni2.MainCaption & "’，现在下载并更新吗？", "软件更新", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Dim cTarget As String = modGlobal.shaDataConllPath & "\Temp\" & IO.Path.GetFileName(cLink)
        Dim cErr As String = claDatumBusi.z_DownUpdateFile(cLink, cTarget)
        If cErr IsNot Nothing AndAlso cErr <> "" Then
            MessageBox.Show("下载更新文件有误：" & vbCrLf & cErr, "软件更新")
        Else
            Process.Start(cTarget)
        End If
    End Sub
End Module
