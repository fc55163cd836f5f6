' Holds the designer-side half of a form derived from for_Mod1: its Dispose override and the
' fields and constants that the class's other members share. No data is loaded here, so every
' view, table, row and array field starts as Nothing.
Imports dllBase0
Imports dllBase1
Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are freed only on an explicit Dispose, never from the finalizer path,
        ' and only if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on every path, after this form's own components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Private zo_WaitMess As Label

    Private zo_Wj1View1 As DataView     '基本库选中的文件
    Private zo_Wj1View2 As DataView   '抽取试题库显示的数据视图
    Private zo_wj1cTable As DataTable  '存放抽取试题的表 
    Private zo_Wj8RowV1 As DataRowView     '在试卷库中 选中的试卷 行
    Private zo_Wj1bView_tk As DataView    '在searh中设定的条件 筛选出来的试题视图
    ''' <summary>
    ''' Both string arrays stay Nothing until assigned, so indexing them earlier throws.
    ''' </summary>
    Private za_Txmc() As String     '试题名称的的数组
    Private za_Wj1Ctx() As String    '试题的在控件中的aspx文件
    Private zc_Wjfl As String  '试题资源(如果 在searh中设定了文件类型 则为 Search文件类型 否则为 空

    Private zo_SearRow As DataRow  '在高级检索中 使用
    Private zo_SCondiView As DataView
    Private zo_SCondiVie_c As DataView
    Private zn_wj1ViewCount As Int32


    Private Const conStjFName_pre As String = "试题卷.DOC"
    Private Const conDajFName_pre As String = "答案卷.DOC"


    Private Const conTestModFolder As String = "TestMod"

    Private Const conTiNum_max As Integer = 200


    Private zo_Wj8RowV2 As DataRowView     '在试卷库中 选中的文件 对应的数据行视图
    Private zo_Wj1Row2 As DataRow
    Private zo_Wj5RowV2 As DataRowView

    ''' <summary>
    ''' Protected, unlike the private fields, so derived forms can reach these two.
    ''' </summary>
    Protected zo_Wj1bView2 As DataView
    Protected zo_DhtmlEdit As cjDhtmlBrowse

    ''' <summary>
    ''' This rectangular array is unallocated until assigned.
    ''' </summary>
    Private za_OutSeleSet(,) As Integer
    Private zn_SjfwIndex As Integer
    Private zc_Bmc_jx As String

End Class
