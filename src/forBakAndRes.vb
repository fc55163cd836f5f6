'信息库的备份与恢复
Public Class forBakAndRes
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
