'信息库及其项目分类的快捷菜单
Public Module modXxkCMStripCrea
    Public Class claXxkCMStrip
        Inherits ContextMenuStrip
    End Class
    Public Class claXmFlCMStrip
        Inherits ContextMenuStrip
    End Class
    Public Class claFlCMStrip
        Inherits ContextMenuStrip
    End Class
End Module
