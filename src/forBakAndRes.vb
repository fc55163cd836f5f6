'信息库的备份与恢复：完全备份、只备份附件、差异备份（到该库的备份文件夹 bfklj），及从备份恢复
Imports dllEvrerel_cj2.modGloba2

Public Class forBakAndRes
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Lists each library name in shaWJ8_v order, so list index i is the same as row i of shaWJ8_v.
    ''' The other handlers rely on this.
    ''' </summary>
    Private Sub forBakAndRes_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lisXxk.Items.Clear()
        If shaWJ8_v Is Nothing Then Exit Sub
        For Each oWj8RowV As DataRowView In shaWJ8_v
            lisXxk.Items.Add(oWj8RowV("xxkmc").ToString.Trim)
            ' Selects the library whose xxkbh matches the current one.
            If CInt(oWj8RowV("xxkbh")) = dllEvrerel_cj2.claPubuni2.CurXxkbh Then lisXxk.SelectedIndex = lisXxk.Items.Count - 1
        Next
        ' If no row matched the current library, the first library is selected so that a folder is
        ' always filled in.
        If lisXxk.SelectedIndex < 0 AndAlso lisXxk.Items.Count > 0 Then lisXxk.SelectedIndex = 0
    End Sub

    '备份文件夹：该库的 bfklj；没有时为数据集文件夹下的 备份\信息库名称
    Private Sub lisXxk_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lisXxk.SelectedIndexChanged
        If lisXxk.SelectedIndex < 0 Then Exit Sub
        Dim oWj8RowV As DataRowView = shaWJ8_v(lisXxk.SelectedIndex)
        Dim cBfklj As String = oWj8RowV("bfklj").ToString.Trim
        ' Example: with an empty bfklj and a library named A, the folder becomes
        ' shaDataConllPath\备份\A.
        If cBfklj = "" Then cBfklj = dllEvrerel_cj.modGlobal.shaDataConllPath & "\备份\" & oWj8RowV("xxkmc").ToString.Trim
        CjFolderBrowser1.texDirectory.Text = cBfklj
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If lisXxk.SelectedIndex < 0 Then MessageBox.Show("请选择信息库！", "提示") : Exit Sub
        ' A trailing backslash is trimmed so that appended names such as \Slwl_wj.sdf get a single
        ' separator: "D:\bak\" becomes "D:\bak".
        Dim cFolder As String = CjFolderBrowser1.texDirectory.Text.Trim.TrimEnd("\"c)
        If cFolder = "" Then MessageBox.Show("请选择备份文件夹！", "提示") : Exit Sub
        Dim oWj8RowV As DataRowView = shaWJ8_v(lisXxk.SelectedIndex)
        ' Full backup gives 0, attachments only gives 1, differential gives 2, and any other
        ' choice (restore) gives 3.
        Dim nOper As Integer = If(radiBackAll.Checked, 0, If(radiBackFj.Checked, 1, If(radiBackDiff.Checked, 2, 3)))
        If nOper = 3 Then
            If Not IO.File.Exists(cFolder & "\Slwl_wj.sdf") Then MessageBox.Show("备份文件夹中没有备份库！", "提示") : Exit Sub
            If MessageBox.Show("以备份库的内容替换信息库‘" & lisXxk.Text & "’的全部数据及附件？", "提示", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Dim cErr As String = z_BakOrRes(oWj8RowV, cFolder, nOper)
        Me.Cursor = Cursors.Default
        If cErr <> "" Then MessageBox.Show(cErr, "备份与恢复 --有误") : Exit Sub
        ' Runs only after a successful restore, because the restored library can have different
        ' data tables.
        If nOper = 3 Then My.Forms.MainMdiForm.z_ShowXxkNew() '恢复后数据表可能不同，重建主界面的数据表菜单
        MessageBox.Show(If(nOper = 3, "恢复", "备份") & "完成！", "提示")
        z_close(1)
    End Sub

    ''' <summary>
    ''' 信息库 oWj8RowV 与备份文件夹 cFolder：nOper 0 完全备份，1 只备份附件，2 差异备份（没有备份库或备份时间时完全备份），
    ''' 3 从备份恢复。备份库后 cFolder 记为该库的备份文件夹（bfklj），开始的时间记为备份时间（bfrq）。
    ''' 返回错误信息，成功时为 ""
    ''' </summary>
    Public Shared Function z_BakOrRes(ByVal oWj8RowV As DataRowView, ByVal cFolder As String, ByVal nOper As Integer) As String
        ' A four-slot log array passed to the claDatumBusi backup and restore helpers.
        Dim arrLog() As String = {"", "", "", ""}
        ' Taken before any copying, so the recorded bfrq is the time the backup started.
        Dim tStart As Date = Now
        Dim cErr As String = "--NO"
        If nOper = 3 Then Return claDatumBusi.RestoreMdfSjk(oWj8RowV, cFolder, arrLog, True)
        IO.Directory.CreateDirectory(cFolder)
        ' An attachments-only backup returns here, so bfklj and bfrq are not updated for it.
        If nOper = 1 Then Return claDatumBusi.BackupAllFj(oWj8RowV, cFolder & "\Slwl_fj", arrLog)
        ' A differential backup needs both an earlier backup time and an existing backup library
        ' in cFolder. Otherwise cErr stays "--NO" and a full backup follows.
        If nOper = 2 AndAlso oWj8RowV("bfrq") IsNot DBNull.Value AndAlso IO.File.Exists(cFolder & "\Slwl_wj.sdf") Then
            cErr = claDatumBusi.BackUpMdfDiff(oWj8RowV, cFolder)
        End If
        ' A full backup also runs when the differential backup returns an error.
        If cErr <> "" Then cErr = claDatumBusi.BackupMdfSjk(oWj8RowV, cFolder, arrLog, 0)
        If cErr <> "" Then Return cErr

        Dim cXxkbh As String = CInt(oWj8RowV("xxkbh")).ToString
        ' The database stores the folder as converted by GetXxkljInit, and bfrq is stored as text.
        claDatumBusi.ChangeJlTable("Update wj8 Set bfklj= ? Where xxkbh=" & cXxkbh, claDatumBusi.GetXxkljInit(cFolder))
        claDatumBusi.ChangeJlTable("Update wj8 Set bfrq= ? Where xxkbh=" & cXxkbh, dllCommon_cj.namDates.DateToStr_s(tStart))
        ' The in-memory row takes the raw folder and start time. AcceptChanges marks these values
        ' as unchanged, so the row does not show them as pending edits.
        oWj8RowV.Row("bfklj") = cFolder : oWj8RowV.Row("bfrq") = tStart
        oWj8RowV.Row.AcceptChanges()
        Return ""
    End Function
End Class
