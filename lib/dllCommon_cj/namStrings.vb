'字符串工具: 按分隔符(分隔符 = fgf)取左右部分
Public Module namStrings

    ''' <summary>第一个分隔符左边的文本；无分隔符或参数为 Nothing 时返回 ""。</summary>
    Public Function GetFgfLeft(ByVal cStri As String, ByVal cFgf As String) As String
        Dim n As Integer = z_FgfPos(cStri, cFgf, False)
        If n < 0 Then Return ""
        ' The text before the first match, e.g. ("a~,~b~,~c","~,~") gives "a".
        Return cStri.Substring(0, n)
    End Function

    ''' <summary>第一个分隔符右边的文本；无分隔符时返回 ""。如 ("a~,~b~,~c","~,~") -> "b~,~c"。</summary>
    Public Function GetFgfRight(ByVal cStri As String, ByVal cFgf As String) As String
        Dim n As Integer = z_FgfPos(cStri, cFgf, False)
        If n < 0 Then Return ""
        ' The skip is the separator length, not 1, so multi-character separators are removed
        ' entirely.
        Return cStri.Substring(n + cFgf.Length)
    End Function

    ''' <summary>最后一个分隔符左边的文本；无分隔符时返回 ""。</summary>
    Public Function GetLastFgfLeft(ByVal cStri As String, ByVal cFgf As String) As String
        Dim n As Integer = z_FgfPos(cStri, cFgf, True)
        If n < 0 Then Return ""
        ' With ("a~,~b~,~c","~,~") the last match is at index 4, giving "a~,~b".
        Return cStri.Substring(0, n)
    End Function

    ''' <summary>最后一个分隔符右边的文本；无分隔符时返回 ""。</summary>
    Public Function GetLastFgfRight(ByVal cStri As String, ByVal cFgf As String) As String
        Dim n As Integer = z_FgfPos(cStri, cFgf, True)
        If n < 0 Then Return ""
        ' The same input gives "c", the text after the last separator.
        Return cStri.Substring(n + cFgf.Length)
    End Function

    '分隔符的位置（区分大小写），找不到返回 -1
    Private Function z_FgfPos(ByVal cStri As String, ByVal cFgf As String, ByVal lLast As Boolean) As Integer
        ' An empty separator counts as not found; IndexOf("") would return 0. All four functions
        ' then return "".
        If cStri Is Nothing OrElse cFgf Is Nothing OrElse cFgf = "" Then Return -1
        If lLast Then
            ' Ordinal comparison is case-sensitive and culture-independent, so each separator
            ' matches only its exact characters.
            Return cStri.LastIndexOf(cFgf, StringComparison.Ordinal)
        Else
            Return cStri.IndexOf(cFgf, StringComparison.Ordinal)
        End If
    End Function

End Module
