'修改数据：编辑数据管理器的当前记录（非模式窗口）
Public Class forFileProperty
    Inherits dllEvrerel_cj2.for_NewFile

    Private Sub forFileProperty_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Throw New NotImplementedException()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
