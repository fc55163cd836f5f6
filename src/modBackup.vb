'退出时的自动备份
Public Module modBackup
    ''' <summary>按信息库 oWj8RowV 的备份设置进行自动备份；返回错误信息，成功或无需备份时为 ""</summary>
    Public Function z_AutoBackUp(ByVal oWj8RowV As DataRowView) As String
        Throw New NotImplementedException()
    End Function
End Module
