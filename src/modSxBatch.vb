'批处理(forSxBatch)的数据操作
Public Module modSxBatch

    ''' <summary>批处理的记录：IsSeleF 时为数据管理器中选中的记录，否则为其全部记录</summary>
    Public Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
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
        Throw New NotImplementedException()
    End Function
End Module
