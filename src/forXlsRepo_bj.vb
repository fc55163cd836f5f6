' Designer half of a form derived from for_Mod1, holding per-instance state for three report query
' sets, suffixed 1, 2 and 3, each with its own DataViews and selected class keys, sets 1 and 2
' also with filter arrays. Field initializers run before the constructor body, so the temp path,
' context menu and timestamp are set before InitializeComponent builds the controls.
Imports dllEvrerel_cj
Imports dllEvrerel_cj.modUtility
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.modControls


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing if the designer never created it, so it is
        ' checked first; the base Dispose runs either way.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

#Region "初始设置"
    ' 定义必要的变量
    Private zo_WaitMess As Label

    Private zc_YbTmpPath0     As String = shaDataConllPath & "\Temp\ExcelMod" ' 定义一个错误的路径，避免zc_YbPath可能为空白

    Private zo_Wj8RowV As DataRowView
    Private zn_IntXxkbh As Integer = 0
    Private zc_Bmc_bj As String = ""
    Private za_Km_BXm() As String            ' 必考科目项目名
    Private za_Km_Bmc() As String               ' 科目报名列表
    Private za_Bjkey() As String = Nothing
    Private za_Bjmc() As String = Nothing

    ' 设置 ContextMenuStrip 属性
    Private WithEvents zo_YbSetStrip As ContextMenuStrip = modCMStripCrea.YbSetStrip
    Private zn_YbStripIndex As Integer = -1

    ''' <summary>
    ''' Captured once, when the form instance is constructed; nothing here refreshes it.
    ''' </summary>
    Private zt_TimeNow As DateTime = Now ' 时间戳

    Private Const conInt As Integer = 1234567890

    ' 初始化查询条件
    Private zo_Wj1bView1 As DataView
    Private zo_Wj1dView1 As DataView
    Private za_BjSeleKeys1() As String
    Private za_FsdjVal1() As Integer
    ' 筛选条件
    Private za_TjItems1(,) As String = modXlsRepo.z_arrTjItems_bj1
    Private za_TjSele1() As Boolean
    Private za_KmBXm1() As String = Nothing               ' 必选科目 
    Private za_KmBmc1() As String = Nothing               ' 报名科目 

    Private zo_Wj1bView2 As DataView
    Private zo_Wj1dView2 As DataView
    Private za_HzkmBmc2() As String
    Private za_BjSeleKeys2() As String
    Private za_FsdjVal2() As Integer
    ' 筛选条件
    Private za_TjItems2(,) As String = modXlsRepo.z_arrTjItems_bj2
    Private za_TjSele2() As Boolean
    Private za_KmBXm2() As String = Nothing               ' 必选科目  
    Private za_KmBmc2() As String = Nothing               ' 报名科目 

    Private zo_Wj1dView3 As DataView
    Private za_HzkmBmc3() As String
    Private za_BjSeleKeys3() As String
#End Region

#Region "定义常量"
    Private Const zc_Zdmc_Pmbh As String = "WJ1_IPmbh"
    Private Const zc_Ksbh_pre As String = "WJ1_I_"

#End Region

End Class
