'数组工具: 字符串与数组、数组与文本文件之间的转换
Imports System.IO
Imports System.Text

Public Module namArrays

    ''' <summary>
    ''' 把多行文本（以回车换行分隔）拆成数组。lSpace=True 保留空行（按位置取值时用），False 去掉空行。
    ''' Nothing、DBNull 或空串返回 Nothing。
    ''' </summary>
    Public Function StrToArr(ByVal oStr As Object, ByVal lSpace As Boolean) As String()
        If oStr Is Nothing OrElse IsDBNull(oStr) Then Return Nothing
        Dim cText As String = CStr(oStr)
        If cText = "" Then Return Nothing
        ' vbCrLf is listed first, so a CR LF pair counts as one break. Mixed endings still split:
        ' "a\r\nb\nc" gives {"a","b","c"}.
        Dim aLines() As String = cText.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        If Not lSpace Then
            ' Whitespace-only lines count as empty. "a\r\n  \r\nb" becomes {"a","b"}.
            aLines = aLines.Where(Function(c) c.Trim <> "").ToArray
        End If
        ' Text made only of blank lines, with lSpace False, ends here as Nothing, the same as
        ' empty input.
        If aLines.Length <= 0 Then Return Nothing
        Return aLines
    End Function

    ''' <summary>
    ''' 把数组各项以回车换行连接为一个字符串（StrToArr 的逆操作）。lSpace=False 时跳过空项。
    ''' </summary>
    Public Function ArrToStr(ByVal aArr() As String, ByVal lSpace As Boolean) As String
        If aArr Is Nothing OrElse aArr.Length <= 0 Then Return ""
        ' Nothing items become "", so the Trim in the filter and String.Join never meet a null.
        Dim aItems As IEnumerable(Of String) = aArr.Select(Function(c) If(c, ""))
        If Not lSpace Then aItems = aItems.Where(Function(c) c.Trim <> "")
        Return String.Join(vbCrLf, aItems.ToArray)
    End Function

    ''' <summary>
    ''' 以分隔符 cFgf 拆分字符串，如 "a,b,c" -> {"a","b","c"}。Nothing 或空串返回 Nothing。
    ''' </summary>
    Public Function StriToArra(ByVal cStri As String, ByVal cFgf As String) As String()
        If cStri Is Nothing OrElse cStri = "" Then Return Nothing
        ' With no separator the whole string is one item, e.g. ("abc", "") gives {"abc"}.
        If cFgf Is Nothing OrElse cFgf = "" Then Return New String() {cStri}
        ' StringSplitOptions.None keeps empty items, so "a,,b" gives {"a","","b"} and ArraToStri
        ' rebuilds the same text.
        Return cStri.Split(New String() {cFgf}, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' 以分隔符 cFgf 连接数组各项（StriToArra 的逆操作）。Nothing 返回 ""。
    ''' </summary>
    Public Function ArraToStri(ByVal aArr() As String, ByVal cFgf As String) As String
        If aArr Is Nothing OrElse aArr.Length <= 0 Then Return ""
        Return String.Join(If(cFgf, ""), aArr)
    End Function

    ''' <summary>
    ''' 读文本文件的各行。lSpace=True 保留空行。文件不存在或为空时返回 Nothing。
    ''' 编码按文件头识别，无文件头时按 UTF-8。
    ''' </summary>
    Public Function FileToArr(ByVal cFile As String, ByVal lSpace As Boolean) As String()
        If cFile Is Nothing OrElse Not File.Exists(cFile) Then Return Nothing
        Dim cText As String
        ' The True argument lets a byte-order mark choose the encoding. UTF-8 is used only when
        ' there is no mark.
        Using oReader As New StreamReader(cFile, Encoding.UTF8, True)
            cText = oReader.ReadToEnd
        End Using
        Return StrToArr(cText, lSpace)
    End Function

    ''' <summary>
    ''' 把数组逐项作为一行写入文本文件（UTF-8）。lAppend=True 时追加到文件末尾。
    ''' </summary>
    Public Sub ArrToFile(ByVal aArr() As String, ByVal cFile As String, ByVal lAppend As Boolean)
        Dim oSb As New StringBuilder
        If aArr IsNot Nothing Then
            For Each cLine As String In aArr
                ' Every item, including the last, ends with a line break. A later call with
                ' lAppend=True therefore starts on a new line.
                oSb.Append(cLine).Append(vbCrLf)
            Next
        End If
        z_WriteText(oSb.ToString, cFile, lAppend)
    End Sub

    ''' <summary>
    ''' 二维数组：每行写为文件的一行，各列以 Tab 连接（单列数组即每项一行）。
    ''' </summary>
    Public Sub ArrToFile(ByVal aArr(,) As String, ByVal cFile As String, ByVal lAppend As Boolean)
        Dim oSb As New StringBuilder
        If aArr IsNot Nothing Then
            ' Dimension 0 gives the rows and dimension 1 the columns. A 2x3 array writes two lines
            ' of three Tab-separated values each.
            For i As Integer = 0 To aArr.GetLength(0) - 1
                For j As Integer = 0 To aArr.GetLength(1) - 1
                    If j > 0 Then oSb.Append(vbTab)
                    oSb.Append(aArr(i, j))
                Next
                oSb.Append(vbCrLf)
            Next
        End If
        z_WriteText(oSb.ToString, cFile, lAppend)
    End Sub

    Private Sub z_WriteText(ByVal cText As String, ByVal cFile As String, ByVal lAppend As Boolean)
        Dim cDir As String = Path.GetDirectoryName(cFile)
        ' A bare file name gives an empty directory, so nothing is created and the file goes to
        ' the current directory.
        If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
        If lAppend Then
            File.AppendAllText(cFile, cText, Encoding.UTF8)
        Else
            File.WriteAllText(cFile, cText, Encoding.UTF8)
        End If
    End Sub

End Module
