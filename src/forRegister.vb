'软件注册：显示本机识别码，输入注册码
Public Class forRegister
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forRegister_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        texSbm.Text = dllEvrerel_cj.claZchm.GetZCHM1()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
