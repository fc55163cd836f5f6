'清理（压缩）信息库
Public Class forPackTable
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
