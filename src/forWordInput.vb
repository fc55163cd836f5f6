' Designer-side part of a form derived from for_Mod1: the constructor builds the controls, Dispose
' releases the component container before the base form, and fields hold the input controls, a
' temporary folder path, a late-bound Word application and a helper instance.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class forWordInput
    Inherits dllEvrerel_cj2.for_Mod1

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso skips the container when it is Nothing or when disposing is False, so managed
        ' components are released only on explicit disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents comDaPosition As dllEvrerel_cj.cjComboBox
    Friend WithEvents panDaId As dllEvrerel_cj.cjPanel
    Friend WithEvents labDaNote As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents texNoteId As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel7 As dllEvrerel_cj.cjLabel
    Friend WithEvents butSuperSet As dllEvrerel_cj.cjButton
    Friend WithEvents butExamFiles As dllEvrerel_cj.cjButton
    Friend WithEvents panRepeat As dllEvrerel_cj.cjPanel
    Friend WithEvents radiBmc As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiXxk As dllEvrerel_cj.cjRadioButton

    Private zo_WaitMess As Windows.Forms.Label
    ''' <summary>
    ''' Built once per instance from shaDataConllPath, so later changes to that path do not move
    ''' this folder.
    ''' </summary>
    Private zc_TempPath As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\WordInput_tmp"  '试题导入临时文件夹
    ''' <summary>
    ''' Typed As Object, so Word is reached through late binding; it stays Nothing until assigned.
    ''' </summary>
    Private zo_WordApp As Object = Nothing

    '========================================================大改工程
    Private Const zc_WordSoftErr As String = "Word软件意外关闭，如果经常发生此问题，可能是Word软件版本与本软件不匹配！。"
#Disable Warning IDE0052 ' 删除未读的私有成员
    Private zo_forWordInpu_xd As forWordInpu_xd = Nothing
#Enable Warning IDE0052 ' 删除未读的私有成员
End Class
