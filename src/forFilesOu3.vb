'输入（复制）记录时，目标中已有同一记录：选择处理方式
Public Class forFilesOu3
    Inherits dllEvrerel_cj2.for_Mod1

    Public Sub New(ByVal cRqsj As String)
        InitializeComponent()
        ' Cancel is hidden, so the user must pick one of the options.
        labNote.Text = "记录（" & cRqsj & "）已存在，如何处理？"
        butCancel.Visible = False
    End Sub

    ''' <summary>选择的处理方式：1 跳过，2 覆盖，3 改名后添加，4 停止</summary>
    Public Function z_GetSeleVal() As Integer
        ' The checks run in order Cover, Rename, Stop. When none of these is checked, the result
        ' falls back to 1 (skip).
        If radiCover.Checked Then Return 2
        If radiRename.Checked Then Return 3
        If radiStop.Checked Then Return 4
        Return 1
    End Function

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
