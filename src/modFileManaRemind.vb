'数据记录的到期提醒（主界面 Timer1 及‘近期信息窗’）
Public Module modFileManaRemind

    ''' <summary>提醒线程（z_RemindWj1View）运行时为 False，结束后为 True</summary>
    Public zl_Remind As Boolean = True
    ''' <summary>待提醒的记录</summary>
    Public zo_RemiWj1V As DataView = Nothing

    ''' <summary>自动提醒的间隔秒数：0 及以下为不提醒，1 为只提醒一次</summary>
    Public Function z_IsAutoRun() As Integer
        Throw New NotImplementedException()
    End Function

    ''' <summary>提醒设置表（含 xxkbh 列）；nFlag 为读取方式</summary>
    Public Function z_GetTbFromFile(ByVal nFlag As Integer) As DataTable
        Throw New NotImplementedException()
    End Function

    ''' <summary>线程入口：按提醒设置读取待提醒的记录到 zo_RemiWj1V，结束时 zl_Remind = True</summary>
    Public Sub z_RemindWj1View()
        Throw New NotImplementedException()
    End Sub

    ''' <summary>显示‘近期信息窗’（forFileManaRemind）：nFlag 1 由定时器，2 由菜单</summary>
    Public Sub z_FileManaRemind(ByVal nFlag As Integer)
        Throw New NotImplementedException()
    End Sub
End Module
