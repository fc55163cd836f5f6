'系统设置：‘信息库’的称呼、主界面背景图片、功能菜单（forSystemSe_b）
Public Class forSystemSet
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forSystemSet_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        texMcXxk.Text = dllEvrerel_cj2.claPubuni2.cMc_Xxk
        CjFileBrowser1.texFile.Text = dllEvrerel_cj2.claPubuni2.MainPicFile
    End Sub

    Private Sub butMenuSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butMenuSet.Click
        Dim ofSystemSe_b As New forSystemSe_b
        ofSystemSe_b.ShowDialog()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim cPicFile As String = CjFileBrowser1.texFile.Text.Trim
        If texMcXxk.Text.Trim = "" Then MessageBox.Show("称呼不能为空！", "提示") : Exit Sub
        ' The file check is skipped when the path is empty or unchanged. An empty path clears the
        ' background, and an unchanged path does not block saving a new name.
        If cPicFile <> "" AndAlso cPicFile <> dllEvrerel_cj2.claPubuni2.MainPicFile AndAlso Not IO.File.Exists(cPicFile) Then MessageBox.Show("图片文件不存在！", "提示") : Exit Sub
        dllEvrerel_cj2.claPubuni2.cMc_Xxk = texMcXxk.Text.Trim
        ' The image is reloaded only when the path has changed.
        If cPicFile <> dllEvrerel_cj2.claPubuni2.MainPicFile Then
            dllEvrerel_cj2.claPubuni2.MainPicFile = cPicFile
            My.Forms.MainMdiForm.Panel1.BackgroundImage = If(cPicFile <> "", Image.FromFile(cPicFile), Nothing)
        End If
        ' Saving happens after both values are set, and the main form's titles are refreshed after
        ' that.
        dllEvrerel_cj2.claPubuni2.SavePubunit()
        My.Forms.MainMdiForm.z_XxkFl_mc()
        z_close(1)
    End Sub
End Class
