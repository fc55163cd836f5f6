'信息库结构的升级检查
Public Module modUpdate

    ''' <summary>查询表 cTable 是否有字段 cZdmc 的 SQL：字段存在时返回非空的值</summary>
    Public Function z_CheckZdSql(ByVal cTable As String, ByVal cZdmc As String, ByVal nFlag As Integer) As String
        Return "Select COLUMN_NAME From INFORMATION_SCHEMA.COLUMNS Where TABLE_NAME='" & Replace(cTable, "'", "''") &
               "' AND COLUMN_NAME='" & Replace(cZdmc, "'", "''") & "'"
    End Function

    ''' <summary>启动后的后台线程：检查软件更新，有新版本时提示</summary>
    Public Sub z_AutoUpdate()
        Throw New NotImplementedException()
    End Sub
End Module
