'本程序的组合控件
Public Class cjLabel_a
    Inherits UserControl
End Class
