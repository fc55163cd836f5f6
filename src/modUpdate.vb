'信息库结构的升级检查
Public Module modUpdate

    ''' <summary>查询表 cTable 是否有字段 cZdmc 的 SQL：字段存在时返回非空的值</summary>
    Public Function z_CheckZdSql(ByVal cTable As String, ByVal cZdmc As String, ByVal nFlag As Integer) As String
        ' Single quotes are doubled so that a name containing ' stays inside the SQL literal. The
        ' query returns one row holding the column name when the column exists and no rows
        ' otherwise.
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
            ' Any exception while asking for the link, such as an unreachable server, ends the
            ' check without a message.
            cLink = claDatumBusi.z_GetUpdateLink()
        Catch ex As Exception
            Exit Sub
        End Try
        If cLink Is Nothing OrElse Not z_IsNewer(cLink, Application.ProductVersion) Then Exit Sub
        '主界面（My.Forms 的缺省实例按线程各有一个，故从打开的窗口中找）
        Dim oMain As MainMdiForm = Application.OpenForms.OfType(Of MainMdiForm)().FirstOrDefault()
        If oMain Is Nothing Then Exit Sub
        ' Invoke runs z_DownUpdate on the main form's thread and blocks this background thread
        ' until the prompt and the download finish.
        oMain.Invoke(New Action(Of String)(AddressOf z_DownUpdate), cLink.Trim)
    End Sub

    ''' <summary>更新文件链接中的版本：文件名中的 "数字.数字[.数字[.数字]]"（如 SchoolAll_1.0.0.2.exe）；没有时为 Nothing</summary>
    Public Function z_LinkVersion(ByVal cLink As String) As Version
        ' Only the file name is searched, so digits in the folders of the link are ignored. The
        ' first match wins, so "App_2.10.exe" gives 2.10.
        Dim oMatch As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(IO.Path.GetFileName(cLink.Trim), "\d+(\.\d+){1,3}")
        If Not oMatch.Success Then Return Nothing
        Return New Version(oMatch.Value)
    End Function

    ''' <summary>更新链接 cLink 的版本是否比版本 cVersion（如运行的 Application.ProductVersion）新</summary>
    Public Function z_IsNewer(ByVal cLink As String, ByVal cVersion As String) As Boolean
        Dim oVersion As Version = z_LinkVersion(cLink)
        ' Versions compare part by part as numbers, so 2.10 is newer than 2.9. New Version throws
        ' if cVersion is not a valid version string.
        Return oVersion IsNot Nothing AndAlso oVersion > New Version(cVersion)
    End Function

    '提示并下载、运行更新文件（主界面的线程）
    Public Sub z_DownUpdate(ByVal cLink As String)
        If MessageBox.Show("有新版本的‘" & claPubuni2.MainCaption & "’，现在下载并更新吗？", "软件更新", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        ' The file is saved under its link file name in the Temp subfolder of shaDataConllPath.
        Dim cTarget As String = modGlobal.shaDataConllPath & "\Temp\" & IO.Path.GetFileName(cLink)
        Dim cErr As String = claDatumBusi.z_DownUpdateFile(cLink, cTarget)
        ' A Nothing or empty error text means the download succeeded.
        If cErr IsNot Nothing AndAlso cErr <> "" Then
            MessageBox.Show("下载更新文件有误：" & vbCrLf & cErr, "软件更新")
        Else
            dllEvrerel_cj2.modOpenFile.OpenFileID(cTarget)    '运行更新文件
        End If
    End Sub
End Module
