'删除数据记录
Public Module modDeleteFile
    ''' <summary>视图中全部记录的 rqsj</summary>
    Public Function z_GetRqsjArr(ByVal oDtView As DataView) As String()
        ' An empty view gives an upper bound of -1, which yields a zero-length array rather than
        ' an error.
        Dim aRqsj(oDtView.Count - 1) As String
        For i As Integer = 0 To oDtView.Count - 1
            aRqsj(i) = oDtView(i)("rqsj").ToString.Trim
        Next
        Return aRqsj
    End Function

    ''' <summary>
    ''' 数据管理器 oManager 中选中的记录 oSeleView 移到‘废纸篓’（wjfl='zzzzzz'），lDelete 时彻底删除（包括附件文件夹）；
    ''' 随后重新读取表格的记录（或从表格中去掉）。返回错误信息（"" 为无误）。
    ''' </summary>
    Public Function z_DeleteFile(ByVal oManager As forFileMana_, ByVal oSeleView As DataView, ByVal lDelete As Boolean) As String
        ' The keys are read before anything changes, so the same rqsj list drives the soft-delete
        ' update and the later removal from the grid.
        Dim aRqsj() As String = z_GetRqsjArr(oSeleView), cErr As String
        If lDelete Then
            'Wj1DelFromTb 删除所给视图的表中的全部记录：只交给它选中记录的副本
            cErr = claDatumBusi.Wj1DelFromTb(oManager.Wj8RowV, oSeleView.ToTable.DefaultView, oManager.zo_WaitMess)
        Else
            ' Soft deletion moves records to the wastebasket category rather than removing rows.
            Dim cSql As String = "Update wj1_" & oManager.wj5RowV("bmc").ToString.Trim & " Set wjfl='zzzzzz' Where rqsj= ?"
            ' The same statement is repeated once per rqsj, so each command is paired with exactly
            ' one parameter in aRqsj.
            Dim aSql(aRqsj.Length - 1) As String
            For i As Integer = 0 To aSql.Length - 1
                aSql(i) = cSql
            Next
            cErr = claDatumBusi.ChangeTable(oManager.Wj8RowV, aSql, aRqsj, dllEvrerel_cj.Enums.DatumOperDetail.Modify)
        End If
        ' The wait message is hidden whether or not cErr reports an error.
        dllEvrerel_cj.modNoWaitMess.NoShow(oManager.zo_WaitMess)
        ' The full data manager reloads its grid from the database. Other manager forms only drop
        ' the affected rows by rqsj.
        If TypeOf oManager Is forFileManager Then
            CType(oManager, forFileManager).NewGridView()
        Else
            oManager.DelSeleDtView(aRqsj, False)
        End If
        Return cErr
    End Function
End Module
