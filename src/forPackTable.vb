'清理（压缩）当前信息库（claPubuni2.CurXxkbh）的数据库文件
Imports System.Data.SqlServerCe

Public Class forPackTable
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, dllEvrerel_cj2.claPubuni2.CurXxkbh)
        ' Web libraries are refused because compacting needs the local database file in xxklj.
        If oWj8RowV Is Nothing OrElse dllEvrerel_cj.modEvrerelJudge.IsWebPath(oWj8RowV("xxklj").ToString) Then
            MessageBox.Show("当前没有本地信息库！", "提示") : Exit Sub
        End If
        ' Compact with a Nothing connection string compacts the database file in place, keeping
        ' the same path.
        Using oEngine As New SqlCeEngine("Data Source=" & oWj8RowV("xxklj").ToString.Trim & "\Slwl_wj.sdf")
            oEngine.Compact(Nothing)
        End Using
        MessageBox.Show("清理完成！", "提示")
        z_close(1)
    End Sub
End Class
