'modWordInput: 按标识字符或颜色分离答案、删去首尾空段落、标记图片
Partial Public Class modWordInput

    ''' <summary>按答案标识字符 aKeys，从试题文档中分离出答案到答案文档；返回 >0 表示找到答案</summary>
    ''' 答案从标识字符起至本题末尾（组合题 cTiXh 如 "3-5"：各小题的答案至下一小题的题号，前加 "[n] "）。
    Private Shared Function z_FindDaFromKeys(ByVal oDocument_ti As Object, ByVal aKeys() As String, ByVal oDocument_da As Object, ByVal cTiXh As String) As Integer
        Dim nFound As Integer = 0, nXh1 As Integer = 0, nXh2 As Integer = 0
        ' A combined number such as "3-5" splits into two parts. For a single number both bounds
        ' stay 0, so the loop runs once with no label.
        Dim aTixhs() As String = z_SpliTiXh(cTiXh)
        If aTixhs IsNot Nothing AndAlso aTixhs.Length = 2 Then
            nXh1 = Val(aTixhs(0)) : nXh2 = Val(aTixhs(1))
        End If
        ' For "3-5", nXh takes 3, 4 and 5 with the labels "[1] ", "[2] " and "[3] ".
        For nXh As Integer = nXh1 To nXh2
            '第一个答案标识字符（aKeys(0) 不是标识）
            Dim cText As String = oDocument_ti.Range.Text, nStart As Integer = -1
            For i As Integer = 1 To aKeys.Length - 1
                Dim n As Integer = cText.IndexOf(aKeys(i))
                If n >= 0 AndAlso (nStart < 0 OrElse n < nStart) Then nStart = n
            Next
            ' The search stops when no key is found or when a key sits at position 0. nFound then
            ' returns the result of the earlier cuts.
            If nStart <= 0 Then Exit For
            Dim cLabel As String = If(nXh2 > 0, "[" & (nXh - nXh1 + 1).ToString & "] ", "")
            If nXh = nXh2 Then Return z_CutDaFromStart(oDocument_ti, nStart, oDocument_da, cLabel)
            ' For nXh 3, this looks for the paragraph starting with "4", searching from paragraph
            ' 1.
            Dim nEnd As Integer = z_GetRangeEnd_2(oDocument_ti, 1, (nXh + 1).ToString)
            If nEnd <= 0 Then Return z_CutDaFromStart(oDocument_ti, nStart, oDocument_da, cLabel)
            ' If the next number comes before the key, nothing is cut for this sub-question.
            If nEnd > nStart Then nFound = z_CutDaFromStart(oDocument_ti, nStart, nEnd, oDocument_da, cLabel)
        Next
        Return nFound
    End Function

    ''' <summary>从当前位置起查找答案颜色的字，返回其起点（≤0 表示未找到）；nEndCell 返回其终点</summary>
    Private Shared Function z_FindDaFromColor_Start(ByVal oActiveDoc1 As Object, ByVal arrColor() As Integer, ByRef nEndCell As Integer) As Integer
        Dim nStart As Integer = 0
        oActiveDoc1.Activate()
        ' Each colour from index 1 is searched from the document start. Wrap 0 stops each search
        ' at the end instead of wrapping, and the earliest hit across all colours is kept.
        For i As Integer = 1 To arrColor.Length - 1
            oActiveDoc1.Application.Selection.Start = 0
            oActiveDoc1.Application.Selection.End = 0
            oActiveDoc1.Application.Selection.Find.ClearFormatting()
            With oActiveDoc1.Application.Selection.Find
                .Text = ""
                .Format = True
                .Forward = True
                .Wrap = 0
                .Font.Color = arrColor(i)
            End With
            ' The earliest text in any of the colours starts the answer.
            If oActiveDoc1.Application.Selection.Find.Execute() Then
                If nStart <= 0 OrElse oActiveDoc1.Application.Selection.Start < nStart Then
                    nStart = oActiveDoc1.Application.Selection.Start
                    nEndCell = oActiveDoc1.Application.Selection.End
                End If
            End If
        Next
        ' The selection goes back to the start so later searches and cuts begin there.
        oActiveDoc1.Application.Selection.Start = 0
        oActiveDoc1.Application.Selection.End = 0
        Return nStart
    End Function

    ''' <summary>从 nStart 段起查找以题序号 cTiXh 开头的段落，返回其起点（≤0 表示未找到）</summary>
    Private Shared Function z_GetRangeEnd_2(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal cTiXh As String) As Integer
        ' The search covers paragraph nStart through the last paragraph.
        Dim nPara As Integer = z_GetTiParaNum(oActiveDoc1, oActiveDoc1.Paragraphs.Count, nStart, cTiXh)
        If nPara <= 0 Then Return 0
        Return oActiveDoc1.Paragraphs(nPara).Range.Start
    End Function

    ''' <summary>把 nStart～nEnd 的答案剪切到答案文档（前加 cLabel）；返回 1 表示已粘贴</summary>
    Private Shared Function z_CutDaFromStart(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal nEnd As Integer, ByVal oDocument2 As Object, ByVal cLabel As String) As Integer
        Dim nPaste As Integer = 0
        ' Up to the next sub-question: its preceding paragraph mark stays in the question, and the
        ' answer document gets a paragraph mark instead.
        Dim lNextPara As Boolean = nEnd < oActiveDoc1.Range.End AndAlso nEnd > nStart + 1
        If lNextPara Then nEnd -= 1
        ' Clearing first means the check after the cut sees only this cut. An empty or
        ' all-whitespace cut pastes nothing and returns 0.
        My.Computer.Clipboard.Clear()
        oActiveDoc1.Activate()
        oActiveDoc1.Application.Selection.Start = nStart
        oActiveDoc1.Application.Selection.End = nEnd
        oActiveDoc1.Application.Selection.Cut()
        If Clipboard.ContainsImage OrElse (Clipboard.ContainsText AndAlso Clipboard.GetText.Trim <> "") Then
            oDocument2.Activate()
            If cLabel <> "" Then
                oDocument2.Application.Selection.InsertAfter(cLabel)
                ' Collapsing the selection to its end makes the paste go after the label rather
                ' than replace it.
                oDocument2.Application.Selection.Start = oDocument2.Application.Selection.End
            End If
            oDocument2.Application.Selection.Paste()
            If lNextPara Then
                oDocument2.Application.Selection.InsertAfter(vbCr)
                oDocument2.Application.Selection.Start = oDocument2.Application.Selection.End
            End If
            nPaste = 1
        End If
        oActiveDoc1.Activate()
        Return nPaste
    End Function
    ''' <summary>把 nStart 起至文档末尾的答案剪切到答案文档</summary>
    Private Shared Function z_CutDaFromStart(ByVal oActiveDoc1 As Object, ByVal nStart As Integer, ByVal oDocument2 As Object, ByVal cLabel As String) As Integer
        ' Passing the document end makes lNextPara false, so no paragraph mark is added.
        Return z_CutDaFromStart(oActiveDoc1, nStart, oActiveDoc1.Range.End, oDocument2, cLabel)
    End Function

    ''' <summary>删除文档开头的空段落</summary>
    Private Shared Sub z_DeleEmptyPara_Top(ByVal oDoc As Object)
        ' Keeping Count above 1 leaves the last paragraph in place. Spaces, line breaks and the
        ' ideographic space ChrW(12288) all count as empty.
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
            ' Deleting the mark before the last paragraph merges that empty paragraph into the one
            ' above, because the document's own final mark cannot be deleted.
            oDoc.Range(oRange.Start - 1, oRange.Start).Delete()    '删除上一段的段落标记
        Loop
    End Sub

    ''' <summary>在提取的文本 cText 中标出文档所含图片</summary>
    ''' 图片在 Word 文档的文字中为 ChrW(1)，复制出的文字中没有：有图片时在 cText 末尾注明其数量
    Private Shared Sub z_AddImageId(ByVal oDoc As Object, ByRef cText As String)
        ' Each ChrW(1) in the Word range text is counted as one image.
        Dim nImage As Integer = CStr(oDoc.Range.Text).Count(Function(c) c = ChrW(1))
        If nImage > 0 Then cText = cText & vbCrLf & "[图片 " & nImage.ToString & "]"
    End Sub
End Class
