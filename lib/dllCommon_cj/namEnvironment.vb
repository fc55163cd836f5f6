'运行环境工具: 进程内唯一的数值
Public Module namEnvironment

    Private zn_LastLong As Long = 0
    Private zn_LastInt As Integer = 0
    Private ReadOnly zo_Lock As New Object

    ''' <summary>
    ''' 唯一的长整数（取自当前时间的刻度，逐次递增）。调用方以它为基数再加序号 0,1,2… 生成一批键，
    ''' 所以相邻两次的返回值至少相差 1000000。
    ''' </summary>
    Public Function UniqueLong() As Long
        SyncLock zo_Lock
            Dim n As Long = Now.Ticks
            ' The clock is used unless it is under 1000000 ticks past the last value. Fast calls
            ' or a clock set back still get strictly increasing values with that gap.
            If n < zn_LastLong + 1000000 Then n = zn_LastLong + 1000000
            zn_LastLong = n
            Return n
        End SyncLock
    End Function

    ''' <summary>唯一的正整数（当天的毫秒数加日序，逐次递增），用于临时文件名等。</summary>
    Public Function UniqueInt() As Integer
        SyncLock zo_Lock
            Dim dNow As Date = Now
            ' For day 45, 45 Mod 20 = 5, giving 5*86400000 plus milliseconds of the day. The
            ' largest possible sum, 19*86400000+86399999, still fits an Integer.
            Dim n As Integer = CInt((dNow.DayOfYear Mod 20) * 86400000L + CLng(dNow.TimeOfDay.TotalMilliseconds))
            ' Two calls in the same millisecond get consecutive values instead of equal ones.
            If n <= zn_LastInt Then n = zn_LastInt + 1
            zn_LastInt = n
            Return n
        End SyncLock
    End Function

End Module
