'本程序的组合控件
Public Class cjXxkFlCombo
    Inherits UserControl
End Class
Public Class cjXxkCombo
    Inherits UserControl
End Class
Public Class cjCombCMStrip
    Inherits UserControl
End Class
Public Class cjXxkXmCombo
    Inherits UserControl
End Class
Public Class cjLabel_a
    Inherits UserControl
End Class
Public Class cjDhtmlBrowse
    Inherits UserControl
End Class
