'检查软件更新
Public Class forCheckUpdate
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forCheckUpdate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        labVersion.Text = "当前版本：" & Application.ProductVersion
        butConfirm.Text = "检查"
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
