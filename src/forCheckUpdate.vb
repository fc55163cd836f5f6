'检查软件更新
Public Class forCheckUpdate
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forCheckUpdate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        labVersion.Text = "当前版本：" & Application.ProductVersion
        ' The same button first runs the check. Its label is changed to "检查" (check) here.
        butConfirm.Text = "检查"
    End Sub

    '向更新服务器查询最新版本，与运行的版本比较；有新版本时提示下载
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim cLink As String = claDatumBusi.z_GetUpdateLink()
        ' A null link covers both an unreachable network and a bad update address in
        ' LiheUpdatePath.ini.
        If cLink Is Nothing Then
            texNote.Text = "网络不通，或更新网址（LiheUpdatePath.ini）有误，不能检查更新。"
        ElseIf Not modUpdate.z_IsNewer(cLink, Application.ProductVersion) Then
            texNote.Text = "当前版本（" & Application.ProductVersion & "）已是最新版本。"
        Else
            texNote.Text = "有新版本：" & modUpdate.z_LinkVersion(cLink).ToString & vbCrLf & cLink
            ' Starts the download only after the new version and link are shown in texNote.
            modUpdate.z_DownUpdate(cLink)
        End If
    End Sub
End Class
