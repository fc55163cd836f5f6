'本程序的组合控件
''' <summary>主界面上的信息库名称标签（MainMdiForm 的 Panel1 中，名为 "MFormXxkList_" &amp; 序号）</summary>
Public Class cjLabel_a
    Inherits UserControl
    Public WithEvents Label1 As New Label With {.AutoSize = True, .BackColor = Color.Transparent, .Cursor = Cursors.Hand}

    Public Sub New()
        Me.BackColor = Color.Transparent
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Label1)
    End Sub

    '点击名称等同点击标签本身
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label1.Click
        Me.OnClick(e)
    End Sub
End Class
