'dllEvrerel_cj2 的组合控件
Public Class cjWjdj
    Inherits UserControl
End Class
Public Class cjTreeItemsEdit
    Inherits UserControl
End Class
Public Class cjFileBrowser
    Inherits UserControl
End Class
Public Class cjCombItemsEdit
    Inherits UserControl
End Class
Public Class cjPageOper
    Inherits UserControl
End Class
Public Class cjFolderBrowser
    Inherits UserControl
End Class
Public Class cjFjTextView
    Inherits UserControl
End Class
Public Class claExtractTex
End Class
Public Class for_NewFile
    Inherits Form
End Class
Public Class forCommMess
    Inherits Form
End Class
Public Class forCommRadio
    Inherits Form
End Class
