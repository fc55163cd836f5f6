'快捷菜单的创建
Public Module modCMStripCrea

    ''' <summary>Excel 样板的操作菜单；前 4 项的位置固定（z_YbEnable 按位置设置可用）</summary>
    Public Function YbSetStrip() As ContextMenuStrip
        Dim oStrip As New ContextMenuStrip
        For Each cText As String In New String() {"打开", "更新当前样板", "改名", "删除", "添加为新样板"}
            oStrip.Items.Add(New ToolStripMenuItem(cText))
        Next
        Return oStrip
    End Function
End Module
