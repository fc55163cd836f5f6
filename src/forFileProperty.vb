'修改数据：编辑数据管理器的当前记录（非模式窗口）
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums

Public Class forFileProperty
    Inherits dllEvrerel_cj2.for_NewFile

    ''' <summary>
    ''' Becomes True when z_CheckWjnrQx returns 0 for the loaded row. It drives whether panBz is
    ''' shown and whether butConfirm_Click writes the wjzy column back.
    ''' </summary>
    Private zl_Wjnr As Boolean          '可访问记录的文件内容（备注 wjzy）
    ''' <summary>
    ''' Added to SpliBottom.Panel1 only at the end of Load, so it appears only after the record has
    ''' passed the permission check and been read.
    ''' </summary>
    Private WithEvents butWjnrQx As New Button With {.Text = "文件标识", .Location = New Point(3, 11), .Size = New Size(72, 23)}

    Private Sub forFileProperty_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The edited record is the row behind the manager's current grid row. The manager's
        ' library row, table row and field view are copied into this form only when such a row
        ' exists.
        Dim oManager As forFileMana_ = forFileMana_.zo_FileMana_cur, oRowV As DataRowView = Nothing
        If oManager IsNot Nothing AndAlso oManager.CjWj1Grid1.CurrentRow IsNot Nothing Then oRowV = TryCast(oManager.CjWj1Grid1.CurrentRow.DataBoundItem, DataRowView)
        If oRowV IsNot Nothing Then
            wj8RowV = oManager.Wj8RowV : zo_Wj5RowV = oManager.wj5RowV : wj1bView = oManager.wj1bView
        End If
        Dim cBmc As String = If(oRowV Is Nothing, "", oRowV("bmc").ToString.Trim)
        ' Closes when there is no current row, when the table row's bmc is "998", or when the
        ' user's access to the library and table is below XmModi.
        If oRowV Is Nothing OrElse zo_Wj5RowV("bmc").ToString.Trim = "998" OrElse _
                modXxkCMStripAcce.GetXmQx(CInt(wj8RowV("xxkbh")), cBmc) < XmAccessQx.XmModi Then
            MessageBox.Show("没有可修改的当前记录（或没有修改权限）！", "修改数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The close is queued with BeginInvoke so it runs after this Load handler returns,
            ' rather than closing the form while it is still loading.
            Me.BeginInvoke(New MethodInvoker(Sub() z_close(0)))
            Exit Sub
        End If
        ' Re-reads the record from the database by its rqsj rather than editing the grid's copy.
        ' Single quotes in rqsj are doubled to keep the SQL literal intact.
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_" & cBmc, wj8RowV, "Select * From wj1_" & cBmc & _
                " Where rqsj='" & oRowV("rqsj").ToString.Trim.Replace("'", "''") & "'")
        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then
            MessageBox.Show("读取记录有误！", "修改数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.BeginInvoke(New MethodInvoker(Sub() z_close(0)))
            Exit Sub
        End If
        wj1Row = oTable.Rows(0)
        Me.Text = "修改数据 － " & DataBase.Wj1Title(wj1Row)
        forFileNew.z_LoadEditors(Me, True)
        ' Rechecked after each successful 文件标识 dialog, so panBz can appear without reopening the
        ' form.
        zl_Wjnr = modXxkCMStripAcce.z_CheckWjnrQx(wj1Row, True) = 0
        panBz.Visible = zl_Wjnr
        SpliBottom.Panel1.Controls.Add(butWjnrQx)
    End Sub

    '‘文件标识’：受限用户输入标识后可访问文件内容；有权限的用户可查看、变更标识
    Private Sub butWjnrQx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butWjnrQx.Click
        Dim oForm As New forWjnrQx(wj1Row)
        If oForm.ShowDialog(Me) = DialogResult.OK Then
            ' The record's rqsj is added to the shared za_WjnrQx_rqsj list before the access check
            ' is run again.
            modXxkCMStripAcce.za_WjnrQx_rqsj.Add(wj1Row("rqsj").ToString.Trim)
            zl_Wjnr = modXxkCMStripAcce.z_CheckWjnrQx(wj1Row, True) = 0
            panBz.Visible = zl_Wjnr
        End If
        oForm.Dispose()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If Not forFileNew.z_EditorsToRow(Me, Nothing, Nothing) Then Exit Sub
        '文件内容（wjzy）只在可访问时保存
        Dim cSet As String = DataBase.UpdateFdValExpe(wj1Row, ",rqsj,filenames," & If(zl_Wjnr, "", "wjzy,"))
        Dim nRet As Integer = 1
        ' The record is matched by its rqsj, passed as the parameter value for "?".
        If cSet <> "" Then nRet = claDatumBusi.ChangeTable(wj8RowV, "Update wj1_" & wj1Row("bmc").ToString.Trim & " Set " & cSet & " Where rqsj= ?", wj1Row("rqsj").ToString.Trim)
        If nRet <= 0 Then
            MessageBox.Show("保存修改有误！", "修改数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Accepting changes only after a successful update keeps the row marked as modified if the
        ' write fails.
        wj1Row.AcceptChanges()
        forFileNew.z_FrashManager(Me)
        z_close(1)
    End Sub
End Class
