'输入文件：把文件夹中的文件作为记录（及其附件）加入信息库
Public Class forFilesIn
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Throw New NotImplementedException()
    End Sub
End Class
