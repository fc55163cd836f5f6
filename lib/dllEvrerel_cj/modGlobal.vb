'全局变量: 数据集、程序文件夹、显示比例等
Imports System.Data.SqlServerCe

Public Module modGlobal
    ''' <summary>当前数据集的文件夹 (含 JL.sdf、Temp\、PriPara\ 等)</summary>
    Public shaDataConllPath As String = ""
    ''' <summary>当前数据集的名称 (显示在主窗口标题中)</summary>
    Public shaDataConllName As String = ""
    ''' <summary>程序 (安装) 文件夹: model_sdf 等</summary>
    Public shaDefaultPath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    ''' <summary>版本标志</summary>
    Public shaInsideVersion As Enums.InsideVersion
    ''' <summary>显示比例 (百分数): 100 为正常, 110 以上为大字体</summary>
    Public shaSysSizeLarge As Integer = 100
    ''' <summary>数据管理器打开的查询条件 (SearRecno.UniqueKey); "--NO" 为无</summary>
    Public shaSearUnique As String = "--NO"
    ''' <summary>JL.sdf 的共用连接</summary>
    Public zo_JLConnObj As SqlCeConnection

    ''' <summary>由控件的实际宽度与设计宽度之比得到显示比例 (百分数)</summary>
    Public Function z_SysSizeLarge(ByVal oCtrl As Control, ByVal nDesignWidth As Integer) As Integer
        If oCtrl Is Nothing OrElse nDesignWidth <= 0 Then Return 100
        Dim nSize As Integer = CInt(Math.Round(oCtrl.Width * 100.0# / nDesignWidth))
        If nSize < 100 Then nSize = 100
        Return nSize
    End Function
End Module
