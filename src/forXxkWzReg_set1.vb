''' <summary>
''' A dialog that shows two text values in two boxes under a title supplied by the caller.
''' Confirming goes on to z_close(1) only when both trimmed boxes are non-empty; otherwise it shows
''' a message naming both labels.
''' </summary>
Public Class forXxkWzReg_set1
    Inherits dllEvrerel_cj2.for_Mod1

    Public Sub New(ByVal cTitle As String, ByVal cWzName As String, ByVal cWzPath As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.Text = cTitle
        Me.CjTextBox1.Text = cWzName
        Me.CjTextBox2.Text = cWzPath
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        If Me.CjTextBox1.Text.Trim = "" OrElse Me.CjTextBox2.Text.Trim = "" Then
            MessageBox.Show("‘" & Me.CjLabel1.Text & "’或‘" & Me.CjLabel2.Text & "’不能为空值。", "提示", MessageBoxButtons.OK)
            Exit Sub
        End If
        Call z_close(1)
    End Sub
End Class
