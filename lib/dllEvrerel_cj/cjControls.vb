'dllEvrerel_cj 的基本控件: 各窗体设计器中使用的标准控件的派生类
Public Class cjLabel
    Inherits Label
End Class

Public Class cjTextBox
    Inherits TextBox
End Class

Public Class cjButton
    Inherits Button
End Class

Public Class cjPanel
    Inherits Panel
End Class

Public Class cjComboBox
    Inherits ComboBox
End Class

Public Class cjRadioButton
    Inherits RadioButton
End Class

Public Class cjCheckBox
    Inherits CheckBox
End Class

Public Class cjNumeric
    Inherits NumericUpDown
End Class

Public Class cjGridView
    Inherits DataGridView
End Class

Public Class cjEditBox
    Inherits RichTextBox
End Class

Public Class cjTabCtrl
    Inherits TabControl
End Class

Public Class cjSplitCont
    Inherits SplitContainer
End Class

Public Class cjTreeMult
    Inherits TreeView
End Class
