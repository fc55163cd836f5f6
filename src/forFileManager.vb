'数据管理器
Public Class forFileManager
    Inherits forFileMana_
End Class
