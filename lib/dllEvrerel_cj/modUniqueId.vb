'唯一关键字 (rqsj、uniquekey 等): 由时间刻度生成, 按时间先后排序
Public Module modUniqueId

    ''' <summary>由一个长整数 (通常为 namEnvironment.UniqueLong() 加序号) 生成关键字: yyyyMMddHHmmssfffffff</summary>
    Public Function UniqueStr2(ByVal nUnique As Long) As String
        If nUnique >= 0 AndAlso nUnique <= Date.MaxValue.Ticks Then
            Return New Date(nUnique).ToString("yyyyMMddHHmmssfffffff")
        End If
        Return Math.Abs(nUnique).ToString("D21")
    End Function

    ''' <summary>一个新的唯一关键字</summary>
    Public Function UniqueStr() As String
        Return UniqueStr2(dllCommon_cj.namEnvironment.UniqueLong())
    End Function
End Module
