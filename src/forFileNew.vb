'新增数据：在当前信息库的数据表中添加一条记录（字段编辑器见 mod_NewFile_st）
Public Class forFileNew
    Inherits dllEvrerel_cj2.for_NewFile

    Private Sub forFileNew_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Throw New NotImplementedException()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
