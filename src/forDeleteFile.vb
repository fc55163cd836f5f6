'删除数据管理器中选中的记录（废纸篓或彻底删除）
Imports dllEvrerel_cj.Enums

Public Class forDeleteFile
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' The currently open data manager may be absent, so a null manager is treated like an
        ' empty selection.
        Dim oManager As forFileMana_ = forFileMana_.zo_FileMana_cur
        Dim oSeleView As DataView = If(oManager Is Nothing, Nothing, oManager.GetSeleDtView())
        If oSeleView Is Nothing OrElse oSeleView.Count = 0 Then
            MessageBox.Show("数据管理器中没有选中的记录！", "删除数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim cBmc As String = oManager.wj5RowV("bmc").ToString.Trim
        ' Refuses when the table name is "998" or when the user's access level for this table is
        ' below XmModi. The check needs the library number from the manager's Wj8RowV.
        If cBmc = "998" OrElse modXxkCMStripAcce.GetXmQx(CInt(oManager.Wj8RowV("xxkbh")), cBmc) < XmAccessQx.XmModi Then
            MessageBox.Show("没有删除本" & dllEvrerel_cj2.claPubuni2.cMc_Xm & "记录的权限！", "删除数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' radiDelete checked means permanent deletion; otherwise the records go to the recycle
        ' bin.
        Dim cErr As String = modDeleteFile.z_DeleteFile(oManager, oSeleView, radiDelete.Checked)
        If cErr <> "" Then MessageBox.Show(cErr, "删除数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' The form closes whether or not deletion reported an error.
        z_close(1)
    End Sub
End Class
