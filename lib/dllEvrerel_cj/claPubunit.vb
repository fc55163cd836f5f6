'界面的公用设置: 字体
Public Class claPubunit
    ''' <summary>程序使用的字体名称</summary>
    Public Shared cjFontType As String = Control.DefaultFont.Name
    ''' <summary>程序使用的字号</summary>
    Public Shared cjFontSize As Single = 9.0!
End Class
