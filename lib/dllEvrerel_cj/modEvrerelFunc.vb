'记录附件清单 (wj1.filenames 字段) 的编码与解码
'filenames 每行一个文件: 文件名~,~字节数~,~最后修改时间 (yyyy-MM-dd HH:mm:ss), 行间以 vbCrLf 分隔
Imports System.IO

Public Module modEvrerelFunc
    ''' <summary>
    ''' This three-character separator splits the fields of each filenames line: name, size in
    ''' bytes, and modification time.
    ''' </summary>
    Private Const conFgf As String = "~,~"

    ''' <summary>一个文件的 filenames 行; cName 不为空时以它为文件名</summary>
    Public Function FInfoToFilenames(ByVal oFInfo As FileInfo, ByVal cName As String) As String
        If cName Is Nothing OrElse cName = "" Then cName = oFInfo.Name
        Dim nLen As Long = 0
        ' For a file that does not exist, the line records size 0 and the current time.
        Dim dTime As Date = Now
        If oFInfo.Exists Then
            nLen = oFInfo.Length
            dTime = oFInfo.LastWriteTime
        End If
        Return cName & conFgf & nLen.ToString & conFgf & dTime.ToString("yyyy-MM-dd HH:mm:ss")
    End Function

    ''' <summary>由文件的完整路径数组生成 filenames</summary>
    Public Function ArrToFilenames(ByVal aFiles() As String) As String
        If aFiles Is Nothing Then Return ""
        Dim aLines As New List(Of String)
        For Each cFile As String In aFiles
            If cFile Is Nothing OrElse cFile.Trim = "" Then Continue For
            aLines.Add(FInfoToFilenames(New FileInfo(cFile), ""))
        Next
        Return String.Join(vbCrLf, aLines.ToArray)
    End Function

    Private Function z_Lines(ByVal oFilenames As Object) As String()
        If oFilenames Is Nothing OrElse oFilenames Is DBNull.Value Then Return New String() {}
        ' Both CRLF and bare LF are accepted as line breaks, and empty lines are dropped. Null or
        ' DBNull gives no lines.
        Return CStr(oFilenames).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function z_Part(ByVal cLine As String, ByVal nIndex As Integer) As String
        Dim aPart() As String = cLine.Split(New String() {conFgf}, StringSplitOptions.None)
        ' A missing field yields "", so a line holding only a name has size 0 and no parseable
        ' time.
        If nIndex < aPart.Length Then Return aPart(nIndex).Trim
        Return ""
    End Function

    ''' <summary>filenames 中的文件名数组; 无文件时为 Nothing</summary>
    Public Function FilenamesToNameArr(ByVal oFilenames As Object) As String()
        Dim aNames As New List(Of String)
        For Each cLine As String In z_Lines(oFilenames)
            Dim cName As String = z_Part(cLine, 0)
            If cName <> "" Then aNames.Add(cName)
        Next
        If aNames.Count = 0 Then Return Nothing
        Return aNames.ToArray
    End Function

    ''' <summary>filenames 中全部文件的大小之和 (KB)</summary>
    Public Function FilenamesToWjcc(ByVal oFilenames As Object) As Integer
        Dim nSum As Long = 0
        For Each cLine As String In z_Lines(oFilenames)
            ' Val turns a missing or non-numeric size into 0. Summing in Long avoids overflow
            ' before the conversion to KB.
            nSum += CLng(Val(z_Part(cLine, 1)))
        Next
        Return modSxAutoValue.z_ByteToKB(nSum)
    End Function

    ''' <summary>filenames 中某文件的最后修改时间; 没有该文件时为 1900-01-01</summary>
    Public Function FilenamesToTime(ByVal cName As String, ByVal oFilenames As Object) As Date
        For Each cLine As String In z_Lines(oFilenames)
            ' Names are matched case-insensitively against the trimmed cName. A line whose time
            ' does not parse is skipped, and the search continues with the next line.
            If String.Compare(z_Part(cLine, 0), cName.Trim, True) = 0 Then
                Dim dTime As Date
                If Date.TryParse(z_Part(cLine, 2), dTime) Then Return dTime
            End If
        Next
        ' 1900-01-01 is the value used when the name is absent or none of its times parse.
        Return #1/1/1900#
    End Function
End Module
