'输出数据管理器中的记录及其附件到文件夹
Public Class forFilesOut
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
