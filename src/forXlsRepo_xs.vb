' Declares a designer-maintained partial form class that inherits from dllEvrerel_cj2.for_Mod1 and
' holds its child controls as WithEvents fields, plus three parallel groups of state. The groups
' carry the suffixes 1, 2 and 3 and hold DataViews, selection arrays and name arrays. Instance
' field initializers run before the constructor body, in declaration order. They build the
' temporary folder path, fill several arrays from helper functions, create the context menu and
' capture the current time. The constructor then calls InitializeComponent to create the controls.
' Dispose releases the components container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call and only if it was ever
        ' created; the finalizer path skips it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these fields WithEvents lets Handles clauses bind to them, and assigning a new
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents CombYbmc2 As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel18 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel3 As dllEvrerel_cj.cjPanel
    Friend WithEvents radBtRowMul2 As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radBtRowOne2 As dllEvrerel_cj.cjRadioButton
    Friend WithEvents CjLabel3 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel15 As dllEvrerel_cj.cjPanel
    Friend WithEvents radBtRowMul3 As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radBtRowOne3 As dllEvrerel_cj.cjRadioButton
    Friend WithEvents CjLabel19 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CjPanel4 As dllEvrerel_cj.cjPanel
    Friend WithEvents butYbEdit3 As dllEvrerel_cj.cjButton
    Friend WithEvents CombYbmc3 As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel5 As dllEvrerel_cj.cjPanel
    Friend WithEvents butTjSele2 As dllEvrerel_cj.cjButton
    Friend WithEvents texTjSele2 As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel9 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel16 As dllEvrerel_cj.cjPanel
    Friend WithEvents butTjSele3 As dllEvrerel_cj.cjButton
    Friend WithEvents texTjSele3 As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel20 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel21 As dllEvrerel_cj.cjLabel
    Friend WithEvents comXssl As dllEvrerel_cj.cjComboBox
    Friend WithEvents panXssl As dllEvrerel_cj.cjPanel
    Friend WithEvents comXspx As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel22 As dllEvrerel_cj.cjLabel
    ''' <summary>
    ''' This is a standard NumericUpDown, unlike the cjNumeric fields declared further down.
    ''' </summary>
    Friend WithEvents numXssl As System.Windows.Forms.NumericUpDown
    Friend WithEvents CjLabel23 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel17 As dllEvrerel_cj.cjPanel
    Friend WithEvents butKmSele2 As dllEvrerel_cj.cjButton
    Friend WithEvents texKmSele2 As dllEvrerel_cj.cjTextBox
    Friend WithEvents comHzSele1 As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel13 As dllEvrerel_cj.cjLabel
    Friend WithEvents butBjfw As dllEvrerel_cj.cjButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents panN1_1 As System.Windows.Forms.Panel
    Friend WithEvents numN1_1 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel16 As dllEvrerel_cj.cjLabel
    Friend WithEvents panN2_1 As System.Windows.Forms.Panel
    Friend WithEvents numN2_1 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel24 As dllEvrerel_cj.cjLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents panN2_2 As System.Windows.Forms.Panel
    Friend WithEvents numN2_2 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel25 As dllEvrerel_cj.cjLabel
    Friend WithEvents panN1_2 As System.Windows.Forms.Panel
    Friend WithEvents numN1_2 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel26 As dllEvrerel_cj.cjLabel
    Friend WithEvents panN3_2 As System.Windows.Forms.Panel
    Friend WithEvents numN3_2 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel27 As dllEvrerel_cj.cjLabel
    Friend WithEvents panN3_1 As System.Windows.Forms.Panel
    Friend WithEvents numN3_1 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjLabel28 As dllEvrerel_cj.cjLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    Private zo_WaitMess As System.Windows.Forms.Label
    ''' <summary>
    ''' The path is built once, when the instance is created, so later changes to shaDataConllPath
    ''' do not affect it.
    ''' </summary>
    Private zc_YbTmpPath0 As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Temp\ExcelMod"

    Private zo_Wj8RowV As DataRowView
    Private zn_IntXxkbh As Integer = 0
    Private zc_IntBmc As String = ""
    Private zc_IntWjfl As String = "01"
    ''' <summary>
    ''' This depends on initializer order: zc_IntWjfl is already "01" here, but declared above it
    ''' this field would start as Nothing.
    ''' </summary>
    Private zc_Wjfl As String = zc_IntWjfl

    Private zc_Bmc_ks As String = ""
    Private za_Bmc_ks() As String
    Private za_Km_BXm() As String
    Private za_Km_Bmc() As String

    ''' <summary>
    ''' These helper calls run before InitializeComponent, so they must not touch any control field,
    ''' all of which are still Nothing.
    ''' </summary>
    Private za_TjItems1(,) As String = z_arrTjItems_12()
    Private za_TjItems3(,) As String = z_arrTjItems_3()

    Private zo_FlCMStrip As claFlCMStrip = Nothing

    ''' <summary>
    ''' This starts as a two-element array holding two empty strings.
    ''' </summary>
    Private za_NoFlFw() As Object = New Object() {"", ""}

    ''' <summary>
    ''' The menu is created during construction, and because the field is WithEvents, any Handles
    ''' zo_YbSetStrip clause attaches to this instance.
    ''' </summary>
    Private WithEvents zo_YbSetStrip As ContextMenuStrip = YbSetStrip()

    ''' <summary>
    ''' The starting value of -1 keeps it apart from every valid zero-based index.
    ''' </summary>
    Private zn_YbStripIndex As Integer = -1

    ''' <summary>
    ''' The time is taken once, at construction, not each time it is read.
    ''' </summary>
    Private zt_TimeNow As Date = Now

    Private Const conZdmc_Bjmc As String = "WJ1_Cflmc"
    Private Const conZdmc_Fsdj As String = "WJ1_CFsdj"

    ''' <summary>
    ''' State for the first group; zn_KmIndex1 and zn_HzIndex1 start at -1, and za_FsdjVal1 stays
    ''' Nothing until assigned.
    ''' </summary>
    Private zo_Wj1bView1 As DataView
    Private zo_Wj1dView1 As DataView
    Private za_SxZdmc1(,) As String
    Private za_TjSele1() As Boolean
    Private zn_KmIndex1 As Integer = -1
    Private zn_HzIndex1 As Integer = -1
    Private za_FsdjMc1() As String = z_arrFsdjMc1()
    Private za_FsdjVal1() As Integer
    Private za_KmBXm1() As String = Nothing
    Private za_KmBmc1() As String = Nothing
    Private zl_Pingyu1 As Boolean = False

    Private zo_Wj1bView2 As DataView
    Private zo_Wj1dView2 As DataView
    Private za_SxZdmc2_tmp(,) As String
    Private za_HzkmBmc2() As String
    Private za_TjSele2() As Boolean
    Private za_FsdjMc2() As String = z_arrFsdjMc2()
    Private za_FsdjVal2() As Integer
    Private za_KmBXm2() As String = Nothing
    Private za_KmBmc2() As String = Nothing

    ''' <summary>
    ''' The third group holds no name or value arrays like the first two groups, but it adds
    ''' za_Ksbh3.
    ''' </summary>
    Private zo_Wj1bView3 As DataView
    Private zo_Wj1dView3 As DataView
    Private za_SxZdmc_tmp3(,) As String
    Private za_Ksbh3() As String
    Private za_HzkmBmc3() As String
    Private za_TjSele3() As Boolean

    ''' <summary>
    ''' When this body runs, every field initializer above has already run, so InitializeComponent
    ''' can rely on those values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
