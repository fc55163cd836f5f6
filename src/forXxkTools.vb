'信息库工具：修复数据库、信息库属性及字段设置、删除信息库、以样板建项目
Imports System.Data.SqlServerCe

Public Class forXxkTools
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>修复 SQL Server Compact 数据库文件 cSdfFile；返回错误信息，成功时为 ""</summary>
    Public Shared Function z_RepareSjk_sdf(ByVal cSdfFile As String) As String
        Try
            '修复时数据库不能打开着（JL.sdf 的共用连接以后自动重新打开）
            If dllEvrerel_cj.modGlobal.zo_JLConnObj IsNot Nothing Then dllEvrerel_cj.modGlobal.zo_JLConnObj.Close()
            Using oEngine As New SqlCeEngine("Data Source=" & claDatumBusi.LocaConnPara_jh(cSdfFile))
                oEngine.Repair(Nothing, RepairOption.RecoverCorruptedRows)
            End Using
            Return ""
        Catch ex As Exception
            Return "修复数据库‘" & cSdfFile & "’有误：" & vbCrLf & ex.Message
        End Try
    End Function

    Private Sub forXxkTools_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        butConfirm.Visible = False
        butCancel.Text = "关闭"
        lisXxk.Items.Clear()
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            lisXxk.Items.Add(oWj8RowV("xxkmc").ToString.Trim)
        Next
    End Sub

    Private Sub butTools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butRepair.Click, butProperty.Click, butFields.Click, butDelete.Click, butTemplate.Click
        Throw New NotImplementedException()
    End Sub
End Class
