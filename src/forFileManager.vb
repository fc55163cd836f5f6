'数据管理器（以默认实例 My.Forms.forFileManager 使用）
Public Class forFileManager
    Inherits forFileMana_

    ''' <summary>主界面“处理”菜单及其工具按钮，随数据管理器的打开/关闭而可用/不可用</summary>
    Private Sub z_DealMenuEnable(ByVal lEnable As Boolean)
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        oMain.TMDeal.Enabled = lEnable
        For Each oItem As ToolStripItem In New ToolStripItem() {oMain.TB2XSYS, oMain.TB2WJSX, oMain.TB2LJWJ, _
                oMain.TB2Delete, oMain.TB2Batch, oMain.TB2FilesOut, oMain.TB2BookMark}
            oItem.Enabled = lEnable
        Next
    End Sub

    ''' <summary>打开检索条件 cSearUnique（"--NO" 为当前信息库的全部记录）的记录</summary>
    Public Sub z_Open(ByVal cSearUnique As String)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>重新读取当前数据表（类别）的记录并显示在表格中</summary>
    Public Sub NewGridView()
        Throw New NotImplementedException()
    End Sub

    ''' <summary>重新读取‘书签’（998）的记录</summary>
    Public Sub z_FrashSq()
        Throw New NotImplementedException()
    End Sub

    Private Sub forFileManager_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        z_DealMenuEnable(True)
    End Sub

    Private Sub forFileManager_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        z_DealMenuEnable(False)
    End Sub
End Class
