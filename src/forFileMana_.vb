'数据管理器的基类
Public Class forFileMana_
    Inherits Form
    Public Shared zo_FileMana_cur As forFileMana_
End Class
