'自动赋值的字段 (wj1 中由本软件填写的栏目)
'约定: 普通字段 (由用户输入) 为 0; 下列字段标识由本软件专用于自动赋值:
'  WJ1_C99 记录填写者(13)  WJ1_C98 记录关键字(11)  WJ1_C97 Word文件名(12)
'  WJ1_I97 文件大小(21)    WJ1_I99 排序号(22)      WJ1_I98 使用次数(23)
'  WJ1_T99 更新时间(31)    WJ1_T98 修改时间(32)    WJ1_Tad 编写时间(36)
Public Module modSxAutoValue

    Public Enum enuAutoValueSx
        No = 0                '普通字段 (用户输入、可编辑)
        ssNone = 0
        cWjzbb = 0
        CanEdit = 0
        Cc_Crer = 0
        顺序手工设置值 = 0
        WjCrer = 13           '记录填写者 (当前用户名)
        TiWjdjType = 13
        wordWjm = 12          'Word 文件名
        tikbh = 21            '文件大小 (KB)
        Zdbh = 22             '排序号
        Gxrq = 31             '更新时间
    End Enum

    Private ReadOnly za_AutoZd As String() = {"WJ1_C99", "WJ1_C98", "WJ1_C97", "WJ1_I97", "WJ1_I99", "WJ1_I98", "WJ1_T99", "WJ1_T98", "WJ1_Tad"}
    Private ReadOnly za_AutoVal As Integer() = {13, 11, 12, 21, 22, 23, 31, 32, 36}

    ''' <summary>字段的自动赋值种类; 普通字段为 0 (No)</summary>
    Public Function GetEnuValue(ByVal cSxzd As String) As enuAutoValueSx
        If cSxzd Is Nothing Then Return enuAutoValueSx.No
        For i As Integer = 0 To za_AutoZd.Length - 1
            If String.Compare(za_AutoZd(i), cSxzd.Trim, True) = 0 Then Return CType(za_AutoVal(i), enuAutoValueSx)
        Next
        Return enuAutoValueSx.No
    End Function

    ''' <summary>字段的自动赋值种类 (cSxmc 为字段名称, 种类只由字段标识 cSxzd 决定)</summary>
    Public Function GetEnuValue(ByVal cSxmc As String, ByVal cSxzd As String) As enuAutoValueSx
        Return GetEnuValue(cSxzd)
    End Function

    ''' <summary>存放某种自动值的字段标识</summary>
    Public Function AutoValSxZd(ByVal enValue As enuAutoValueSx, ByVal oPara As Object) As String
        Dim nIndex As Integer = Array.IndexOf(za_AutoVal, CInt(enValue))
        If nIndex < 0 Then Return ""
        Return za_AutoZd(nIndex)
    End Function

    ''' <summary>字节数换算为 KB (不足 1KB 的部分进为 1KB)</summary>
    Public Function z_ByteToKB(ByVal nByte As Long) As Integer
        If nByte <= 0 Then Return 0
        Return CInt((nByte + 1023) \ 1024)
    End Function
End Module
