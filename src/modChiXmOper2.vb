'试卷生成(forWordTest)时的子项目记录操作
Public Module modChiXmOper2

    ''' <summary>
    ''' 为试卷中用到的试题 oWj1Row 添加一条“使用记录”（试卷标题 cTitle、日期 dDate、操作标识 nOperSign、序号 nXh）。
    ''' 返回 >0 成功。
    ''' </summary>
    Public Function z_AddWj1Row_sj(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, ByVal cTitle As String,
                                   ByVal dDate As Date, ByVal nOperSign As Long, ByVal nXh As Integer) As Integer
        Throw New NotImplementedException()
    End Function
End Module
