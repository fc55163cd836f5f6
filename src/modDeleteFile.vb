'删除数据记录
Public Module modDeleteFile
    ''' <summary>视图中全部记录的 rqsj</summary>
    Public Function z_GetRqsjArr(ByVal oDtView As DataView) As String()
        Dim aRqsj(oDtView.Count - 1) As String
        For i As Integer = 0 To oDtView.Count - 1
            aRqsj(i) = oDtView(i)("rqsj").ToString.Trim
        Next
        Return aRqsj
    End Function
End Module
