'批处理(forSxBatch)的数据操作
Public Module modSxBatch

    ''' <summary>批处理的记录：IsSeleF 时为数据管理器中选中的记录，否则为其全部记录</summary>
    Public Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
        ' Rows come in SelectedRows order when IsSeleF, otherwise in the view's current sort and
        ' filter order.
        Dim aRows As New List(Of DataRow)
        If IsSeleF Then
            For Each oGridRow As DataGridViewRow In oForFileMana.CjWj1Grid1.SelectedRows
                aRows.Add(CType(oGridRow.DataBoundItem, DataRowView).Row)
            Next
        Else
            For Each oRowV As DataRowView In oForFileMana.wj1View
                aRows.Add(oRowV.Row)
            Next
        End If
        Return aRows.ToArray
    End Function

    ''' <summary>
    ''' 把记录 aRows 的类别改为 cWjfl（保存到信息库）；aRqsj_del 返回不再属于当前视图的记录的 rqsj。
    ''' 返回 >0 成功。
    ''' </summary>
    Public Function z_SaveFl(ByVal cWjfl As String, ByVal oWaitMess As Label, ByVal oForFileMana As forFileMana_,
                             ByVal aRows() As DataRow, ByRef aRqsj_del() As String) As Integer
        If cWjfl Is Nothing OrElse cWjfl.Trim = "" Then
            MessageBox.Show("没有选择要变更到的‘类别’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        ' A comma means more than one category was picked; only a single category code is
        ' accepted.
        If cWjfl.IndexOf(",") >= 0 Then
            MessageBox.Show("只能选择一个‘类别’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If
        If aRows Is Nothing OrElse aRows.Length = 0 Then Return 0

        Dim oWj8RowV As DataRowView = oForFileMana.Wj8RowV
        ' Server time serves both as a connectivity check and as the one wj1mtime stamp written to
        ' every changed record.
        Dim cRecEvent As String = CStr(claDatumBusi.GetServPara(oWj8RowV("xxklj").ToString.Trim, dllEvrerel_cj.Enums.ServerPara.Sypcs_ServerTime))   ' 服务器时间
        ' A missing server time aborts before any record is touched.
        If cRecEvent Is Nothing Then
            MessageBox.Show("网络不通！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return 0
        End If
        dllEvrerel_cj.modNoWaitMess.ShowMess("变更分类 ... ", oWaitMess)

        Dim aComm As New List(Of String), aPara As New List(Of String), aModi As New List(Of DataRow)
        Dim cCurBmc As String = oForFileMana.wj5RowV("bmc").ToString.Trim, oXmAccessQx As dllEvrerel_cj.Enums.XmAccessQx
        For Each oWj1Row As DataRow In aRows
            Dim cBmc As String = oWj1Row("bmc").ToString.Trim
            ' In table 001 each record's rights come from its own project (bmc); elsewhere the
            ' current table's XmQx_i applies to all records.
            If cCurBmc = "001" Then
                oXmAccessQx = modXxkCMStripAcce.GetXmQx(CInt(oWj8RowV("xxkbh")), cBmc)   ' 所在项目的访问权限
            Else
                oXmAccessQx = CType(CInt(oForFileMana.wj5RowV("XmQx_i")), dllEvrerel_cj.Enums.XmAccessQx)
            End If
            ' Records the user may not modify are skipped and counted as unchanged in the final
            ' message.
            If Not dllEvrerel_cj.modEvrerelJudge.IsCanModi(oXmAccessQx, oWj8RowV, oWj1Row) Then Continue For
            ' One Update per record on its own wj1_ table; rqsj quotes are doubled, and the
            ' category goes in as the parameter at the same index in aPara.
            aComm.Add("Update wj1_" & cBmc & " Set wj1mtime='" & cRecEvent & "', wjfl= ? Where rqsj='" & oWj1Row("rqsj").ToString.Trim.Replace("'", "''") & "'")
            aPara.Add(cWjfl.Trim)
            aModi.Add(oWj1Row)
        Next

        If aComm.Count > 0 Then
            ' All commands are sent in one ChangeTable call; an error message returns 0 before any
            ' local row is changed.
            Dim cErr As String = claDatumBusi.ChangeTable(oWj8RowV, aComm.ToArray, aPara.ToArray, dllEvrerel_cj.Enums.DatumOperDetail.Modi)
            If cErr <> "" Then
                dllEvrerel_cj.modNoWaitMess.NoShow(oWaitMess)
                MessageBox.Show("变更分类有误：" & vbCrLf & cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
        End If

        '表格中的记录：改为新的类别；不再属于当前类别的，由调用者从视图中去掉
        Dim aDel As New List(Of String)
        If aRqsj_del IsNot Nothing Then aDel.AddRange(aRqsj_del)
        Dim cViewWjfl As String = oForFileMana.zc_Wjfl.Trim
        For Each oWj1Row As DataRow In aModi
            ' Detached or deleted rows are not updated locally but still count as changed, since
            ' their Update was sent.
            If oWj1Row.RowState = DataRowState.Detached OrElse oWj1Row.RowState = DataRowState.Deleted Then Continue For
            oWj1Row("wjfl") = cWjfl.Trim
            If oWj1Row.Table.Columns.Contains("wj1mtime") Then oWj1Row("wj1mtime") = CDate(cRecEvent)
            ' AcceptChanges keeps these local edits from showing as pending changes.
            oWj1Row.AcceptChanges()
            ' Prefix match: with view category "01", a new "0102" stays and "02" is listed for
            ' removal; an empty view category removes nothing. Incoming aRqsj_del entries are
            ' kept.
            If cViewWjfl <> "" AndAlso Not cWjfl.Trim.StartsWith(cViewWjfl) Then aDel.Add(oWj1Row("rqsj").ToString.Trim)
        Next
        aRqsj_del = aDel.ToArray
        dllEvrerel_cj.modNoWaitMess.NoShow(oWaitMess)

        Dim cMess As String = "‘变更分类’操作完毕！" & vbCrLf & vbCrLf & "变更分类的记录数为: " & aModi.Count.ToString
        If aModi.Count < aRows.Length Then
            cMess &= vbCrLf & "用户对有些文档没有修改权限，因此有 " & (aRows.Length - aModi.Count).ToString & " 个文档没有被变更！"
        End If
        MessageBox.Show(cMess & vbCrLf, "提示", MessageBoxButtons.OK)
        ' Returns 1 even when no record could be changed because of rights.
        Return 1
    End Function
End Module
