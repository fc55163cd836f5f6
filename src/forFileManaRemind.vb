'近期信息窗：列出到期提醒的记录（以默认实例使用）
Public Class forFileManaRemind
    ''' <summary>窗口的打开状态；NoOpen 为未打开</summary>
    Public zn_Opera As dllEvrerel_cj.Enums.Opera = dllEvrerel_cj.Enums.Opera.NoOpen

    Private Sub forFileManaRemind_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        zn_Opera = dllEvrerel_cj.Enums.Opera.NoOpen
    End Sub
End Class
