'软件（网站）未注册时的容量提示
Public Class forRegPrompt
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>cNote 为提示内容；bCanForce 为 False 时只有“确定”一个按钮</summary>
    Public Sub New(ByVal cNote As String, ByVal bCanForce As Boolean)
        InitializeComponent()
        texNote.Text = cNote
        ' Cancel is shown only when bCanForce is True, giving the caller a way to tell the two
        ' choices apart by the dialog result.
        butCancel.Visible = bCanForce
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
