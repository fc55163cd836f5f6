'modWordInput 缺少的成员（其他部分调用，各部分均未定义）
Partial Public Class modWordInput

    ''' <summary>按答案标识字符 aKeys，从试题文档中分离出答案到答案文档；返回 >0 表示找到答案</summary>
    Private Shared Function z_FindDaFromKeys(ByVal oDocument_ti As Object, ByVal aKeys() As String, ByVal oDocument_da As Object, ByVal cTiXh As String) As Integer
        Throw New NotImplementedException()
    End Function

    ''' <summary>从当前位置起查找答案颜色的字，返回其起点（≤0 表示未找到）；nEndCell 返回其终点</summary>
    Private Shared Function z_FindDaFromColor_Start(ByVal oActiveDoc1 As Object, ByVal arrColor() As Integer, ByRef nEndCell As Integer) As Integer
        Throw New NotImplementedException()
    End Function

    ''' <summary>从 nStart 段起查找以题序号 cTiXh 开头的段落，返回其起点（≤0 表示未找到）</summary>
    Private Shared Function z_GetRangeEnd_2(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal cTiXh As String) As Integer
        Throw New NotImplementedException()
    End Function

    ''' <summary>把 nStart～nEnd 的答案剪切到答案文档（前加 cLabel）；返回 1 表示已粘贴</summary>
    Private Shared Function z_CutDaFromStart(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal nEnd As Integer, ByVal oDocument2 As Object, ByVal cLabel As String) As Integer
        Throw New NotImplementedException()
    End Function
    ''' <summary>把 nStart 起至文档末尾的答案剪切到答案文档</summary>
    Private Shared Function z_CutDaFromStart(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal oDocument2 As Object, ByVal cLabel As String) As Integer
        Return z_CutDaFromStart(oActiveDoc1, nStart, oActiveDoc1.Content.End, oDocument2, cLabel)
    End Function

    ''' <summary>删除文档开头的空段落</summary>
    Private Shared Sub z_DeleEmptyPara_Top(ByVal oDoc As Object)
        Do While oDoc.Paragraphs.Count > 1
            Dim oRange As Object = oDoc.Paragraphs(1).Range
            If CStr(oRange.Text).Trim(New Char() {vbCr, vbLf, " "c, ChrW(12288)}) <> "" Then Exit Do
            oRange.Delete()
        Loop
    End Sub

    ''' <summary>删除文档末尾的空段落</summary>
    Private Shared Sub z_DeleEmptyPara_End(ByVal oDoc As Object)
        Do While oDoc.Paragraphs.Count > 1
            Dim oRange As Object = oDoc.Paragraphs(oDoc.Paragraphs.Count).Range
            If CStr(oRange.Text).Trim(New Char() {vbCr, vbLf, " "c, ChrW(12288)}) <> "" Then Exit Do
            oDoc.Range(oRange.Start - 1, oRange.Start).Delete()    '删除上一段的段落标记
        Loop
    End Sub

    ''' <summary>在提取的文本 cText 中标出文档所含图片</summary>
    Private Shared Sub z_AddImageId(ByVal oDoc As Object, ByRef cText As String)
        Throw New NotImplementedException()
    End Sub
End Class
