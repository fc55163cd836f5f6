' Locates where each question and its answer part begin and end in a Word document, working
' through late-bound Range and Paragraph objects, and checks that an answer marker is present.
' z_GetRangeEnd walks forward paragraph by paragraph from a question's start. It uses
' z_FindIdInde_tx, z_FindIdInde_ti and z_FindNoTi to spot the next type heading, question number
' or section heading, and uses z_SpliTiXh with z_GetTiParaNum to jump to the last question of a
' numbered span. The shared fields za_LinkChr, za_SuperPara and zl_ChecCell_tx steer that scan.
' Both check functions return an empty string when they succeed and a message naming the question
' otherwise.
Imports System.Runtime.InteropServices.Marshal
Partial Public Class modWordInput
    ''' <summary>
    ''' 通过检查每题的第一个有字符的段落，判断是否有指定的颜色出现，从而检查字体颜色是否输入正确
    ''' </summary>
    ''' <param name="oDocument_test">需要检查的题所在的Word文档</param>
    ''' <param name="cTiFgf">题的分隔符，用于将提取的内容分割成不同的题</param>
    ''' <param name="aDaColor">题库内需要检查的字体颜色</param>
    ''' <param name="nStart1">需要检查的起始字符</param>
    ''' <param name="nEnd1">需要检查的结束字符</param>
    ''' <param name="cTiNum">题号</param>
    ''' <returns>返回错误信息</returns>
    Private Shared Function z_ChecTiFgf_color(ByVal oDocument_test As Object, ByVal cTiFgf As String, _
                                  ByVal aDaColor As Integer(), ByVal nStart1 As Integer, ByVal nEnd1 As Integer, _
                                  ByVal cTiNum As String) As String
        Dim cerror, cLine1, [cChar] As String
        Dim nLen1 As Integer
        Dim nParaNum, nColor_tx, nCharNum, nAsc As Integer
        Dim oRange1, oParaRange_tx As Object
        Dim bHaveColor As Boolean
        Dim nCellNum As Integer
        Dim oParagraph As Object

        z_ChecTiFgf_color = ""
        oRange1 = oDocument_test.Range(nStart1, nEnd1)
        bHaveColor = False
        oParaRange_tx = Nothing
        ' When aDaColor(0) is 1, whole paragraphs are tested first, from the last one down to the
        ' second, each compared by its paragraph-wide Font.Color.
        If aDaColor(0) = 1 Then
            nLen1 = oRange1.Paragraphs.Count
            For nParaNum = nLen1 To 2 Step -1
                nColor_tx = oRange1.Paragraphs(nParaNum).Range.Font.Color
                ' A paragraph reporting -16777216 is passed over, so it can neither match nor stop
                ' the scan.
                If nColor_tx = -16777216 Then Continue For
                ' Index 0 of aDaColor is the mode flag, so colors start at index 1; for example
                ' {1, 255, 65280} tests 255 and then 65280.
                For nCharNum = 1 To aDaColor.Length - 1
                    If nColor_tx = aDaColor(nCharNum) Then
                        bHaveColor = True
                        Exit For
                    End If
                Next
                If bHaveColor Then Exit For
            Next
            ' If no paragraph matched, fall back to word-level checks on the last non-blank
            ' paragraph, searching from the end; if every paragraph is blank, oParaRange_tx stays
            ' Nothing and the message is returned.
            If bHaveColor = False Then
                For nParaNum = nLen1 To 1 Step -1
                    cLine1 = oRange1.Paragraphs(nParaNum).Range.Text
                    cLine1 = cLine1.Trim
                    If cLine1 <> "" Then
                        oParaRange_tx = oRange1.Paragraphs(nParaNum).Range.Words
                        Exit For
                    End If
                Next
            End If
        Else
            ' Without the flag, every word of the whole range is checked.
            oParaRange_tx = oRange1.Words
        End If
        ' This is skipped when the paragraph pass already succeeded, because oParaRange_tx is then
        ' still Nothing.
        If Not oParaRange_tx Is Nothing Then
            Dim oText_tx As Object
            ' Colors form the outer loop, so the first listed color is sought across all words
            ' before the next color is tried.
            For nParaNum = 1 To aDaColor.Length - 1
                nColor_tx = aDaColor(nParaNum)
                For Each oText_tx In oParaRange_tx
                    nAsc = AscW(oText_tx.Text)
                    ' Words whose first character is a carriage return, line feed or form feed are
                    ' never counted as answer text.
                    If nAsc <> 13 AndAlso nAsc <> 10 AndAlso nAsc <> 12 Then
                        If oText_tx.Font.Color = nColor_tx Then
                            [cChar] = oText_tx.Text
                            nLen1 = [cChar].Length
                            nAsc = AscW(oText_tx.Text)
                            bHaveColor = True
                            Exit For
                        End If
                    End If
                Next
                If bHaveColor Then Exit For
            Next
        End If
        If Not bHaveColor Then
            z_ChecTiFgf_color = "在第" & cTiNum & "题中没有找到答案部分，可能是题标识有误，或答案颜色标识有误。"
        End If
    End Function
    ''' <summary>
    ''' 通过检查每题第一行的内容，判断是否有相关的字符串，从而判断正文所在的位置
    ''' </summary>
    ''' <param name="oDocument_test">需要检查的题所在的Word文档</param>
    ''' <param name="aDaKeys">需要检查的字符串数组</param>
    ''' <param name="nStart1">需要检查的起始字符</param>
    ''' <param name="nEnd1">需要检查的结束字符</param>
    ''' <param name="cTiNum">题号</param>
    ''' <returns>返回错误信息</returns>
    Private Shared Function z_ChecTiFgf_stri(ByVal oDocument_test As Object, ByVal aDaKeys As String(), _
                                                    ByVal nStart1 As Integer, ByVal nEnd1 As Integer, _
                                                    ByVal cTiNum As String) As String
        Dim cerror, cLine1 As String
        Dim nNum As Integer
        Dim oRange1 As Object

        z_ChecTiFgf_stri = ""
        oRange1 = oDocument_test.Range(nStart1, nEnd1)
        cLine1 = oRange1.Text
        cLine1 = cLine1.Trim
        ' Keys start at index 1, so aDaKeys(0) is never searched.
        For nNum = 1 To aDaKeys.Length - 1
            If cLine1.IndexOf(aDaKeys(nNum)) >= 0 Then Exit For
        Next
        ' After a completed For loop the counter equals aDaKeys.Length, so reaching this point
        ' means no key occurred; an array of length 1 or less always yields the message.
        If nNum >= aDaKeys.Length Then
            z_ChecTiFgf_stri = "在第" & cTiNum & "题中没有找到答案部分，可能是题标识有误，或答案标识有误。"
        End If
    End Function
    ''' <summary>
    ''' 在每题的第一行提取题的名称
    ''' </summary>
    ''' <param name="cLine1">第一行的内容</param>
    ''' <param name="nTxIndex">第一行中题名称的起始位置</param>
    ''' <param name="nFs_tx">名称的分数</param>
    ''' <returns>返回题名称，如果字符长度大于60，返回前60个字符</returns>
    Private Shared Function z_GetTxmc(ByVal cLine1 As String, ByVal nTxIndex As Integer, _
                                      ByRef nFs_tx As Integer) As String

        ' The score is read from the trimmed line while the name is cut from the untrimmed one, so
        ' nTxIndex must be an offset into cLine1 exactly as passed.
        nFs_tx = z_GetFs_tx(cLine1.Trim)
        z_GetTxmc = cLine1.Substring(nTxIndex)
        dllEvrerel_cj2.modGloba2.CheckChar(z_GetTxmc, 0)
        ' For example, a 75-character name is cut to its first 60 characters.
        If z_GetTxmc.Length <= 60 Then
            Return z_GetTxmc
        Else
            Return z_GetTxmc.Substring(0, 60)
        End If
    End Function
    ''' <summary>
    ''' 通过对题或题干的检查，得到第一个要分析的字符串的位置
    ''' </summary>
    ''' <param name="oRange1">包含题或题干的Range对象</param>
    ''' <param name="cTiFgf">题分隔符或题干符，如果是固定长度，指定的长度的字符串，如果是自定义分隔符，需要检查是否存在这个分隔符</param>
    ''' <returns>要分析的字符串的第一个字符所在的位置</returns>
    Private Shared Function z_GetRangeStart(ByVal oRange1 As Object, ByVal cTiFgf As String) As Integer
        Dim cLine1 As String
        Dim nIndex As Integer

        z_GetRangeStart = 0
        ' Val reads a leading number, so "3" or "5x" select numbered mode, and the text then
        ' starts at the range start itself.
        If cTiFgf = "0" OrElse Val(cTiFgf) > 0 Then
            z_GetRangeStart = oRange1.Start
        Else
            cLine1 = oRange1.Text
            nIndex = cLine1.IndexOf(cTiFgf)
            ' Skips past the separator: range start 100 with a 3-character separator found at
            ' offset 0 gives 103. If the separator is absent, IndexOf is -1 and the result is
            ' Start plus separator length minus 1.
            z_GetRangeStart = oRange1.Start + (nIndex + cTiFgf.Length)
        End If
    End Function
    ''' <summary>
    ''' 找到题的项所在的最后一个段落的结束位置，也可以是某题的项的前一段的结束位置
    ''' </summary>
    ''' <param name="oDocument_test">要遍历的Word文档</param>
    ''' <param name="nTiParaNum_max">最大的段落位置</param>
    ''' <param name="nParaNum">开始段落号，再遍历过程中，可能会更改</param>
    ''' <param name="cTxFgf">题分隔符或题干符，如果是固定长度，指定的长度的字符串，如果是自定义分隔符，需要检查是否存在这个分隔符</param>
    ''' <param name="cTiFgf">题分隔符或题干符，如果是固定长度，指定的长度的字符串，如果是自定义分隔符，需要检查是否存在这个分隔符</param>
    ''' <returns>返回题项所在的最后一个段落的结束位置</returns>
    Private Shared Function z_GetRangeEnd(ByVal oDocument_test As Object, ByVal nTiParaNum_max As Integer, _
                            ByRef nParaNum As Integer, ByVal cTxFgf As String, ByVal cTiFgf As String, _
                            ByVal cNoteId As String, ByVal cTiXh As String) As Integer
        Dim oRange_para, oParagraph As Object
        Dim cLine1, cTxNum, cTiNum As String
        Dim bHaveFgf As Boolean
        Dim nTxIndex, nTiIndex, nCellCount, nIndex As Integer
        Dim aTemp As String()
        Dim bCompFore As Boolean
        Dim nTiParaNum As Integer

        If nParaNum = nTiParaNum_max Then
            Return oDocument_test.Paragraphs(nParaNum).Range.End
        End If
        oParagraph = Nothing
        cTxNum = Nothing
        ' A span such as "3-5" splits into {"3","5"}, and the scan then jumps to the paragraph
        ' numbered 5 so the whole span ends as one item.
        aTemp = z_SpliTiXh(cTiXh)
        bCompFore = False
        If Not aTemp Is Nothing AndAlso aTemp.Length = 2 Then
            nTiParaNum = z_GetTiParaNum(oDocument_test, nTiParaNum_max, nParaNum + 1, aTemp(1))
            ' z_GetTiParaNum returns 0 when nothing is found, which fails this test; bCompFore
            ' then makes a question number inside the span, met later, return -1 instead of ending
            ' the item.
            If nTiParaNum >= (nParaNum + 1) Then
                nParaNum = nTiParaNum
                If nParaNum = nTiParaNum_max Then
                    Return oDocument_test.Paragraphs(nParaNum).Range.End
                End If
            Else
                bCompFore = True
            End If
        End If
        ' nCellCount counts consecutive flagged paragraphs while zl_ChecCell_tx is set and resets
        ' on any other paragraph, so a heading found inside such a run can end the item before the
        ' run began.
        nCellCount = 0
        For nIndex = nParaNum + 1 To nTiParaNum_max
            oRange_para = oDocument_test.Paragraphs(nIndex).Range()
            bHaveFgf = False
            cLine1 = z_GetParagText(oRange_para, bHaveFgf)
            If bHaveFgf AndAlso zl_ChecCell_tx Then
                nCellCount = nCellCount + 1
            ElseIf nCellCount <> 0 Then
                nCellCount = 0
            End If
            If bHaveFgf AndAlso Not zl_ChecCell_tx Then Continue For
            If cLine1 Is Nothing Then Continue For
            If cLine1.Trim = "" Then Continue For
            ' Reset so that z_FindIdInde_tx accepts any number rather than only a previous one;
            ' cTiNum is reset the same way below.
            cTxNum = Nothing
            nTxIndex = z_FindIdInde_tx(cLine1, cTxFgf, cTxNum)
            If nTxIndex > 0 Then
                If bHaveFgf AndAlso zl_ChecCell_tx Then
                    ' For example, a run starting at paragraph 10 with the heading at 12 gives a
                    ' count of 3, so the item ends at paragraph 9.
                    nParaNum = nIndex - nCellCount
                Else
                    nParaNum = nIndex - 1
                End If
                Return oDocument_test.Paragraphs(nParaNum).Range.End
            End If
            ' Flagged paragraphs are checked only for type headings, never for section headings or
            ' question numbers.
            If bHaveFgf Then Continue For
            If z_FindNoTi(cLine1, cNoteId) Then
                nParaNum = nIndex - 1
                Return oDocument_test.Paragraphs(nParaNum).Range.End
            End If
            cTiNum = Nothing
            nTiIndex = z_FindIdInde_ti(cLine1, cTiFgf, cTiNum)
            If nTiIndex > 0 Then
                ' The -1 tells the caller that a question inside the unresolved span was reached.
                If bCompFore AndAlso Val(cTiNum) >= Val(aTemp(0)) AndAlso Val(cTiNum) <= Val(aTemp(1)) Then
                    Return -1
                End If
                nParaNum = nIndex - 1
                Return oDocument_test.Paragraphs(nParaNum).Range.End
            End If
        Next
        nParaNum = nTiParaNum_max
        ' When the limit is the document's final paragraph, one is subtracted from its end.
        If oDocument_test.Paragraphs.Count = nTiParaNum_max Then
            Return oDocument_test.Paragraphs(nParaNum).Range.End - 1
        Else
            Return oDocument_test.Paragraphs(nParaNum).Range.End
        End If
    End Function
    ''' <summary>
    ''' Splits a question-number span at the first character from za_LinkChr, tried in order, that
    ''' occurs past position 0. Both halves are trimmed, and the right half starts one character
    ''' after the link. Returns Nothing for a blank input or when no link character qualifies.
    ''' </summary>
    Public Shared Function z_SpliTiXh(ByVal cTiXh As String) As String()
        Dim nLinkIndex As Integer
        Dim nTiIndex As Integer
        Dim aTemp As String()


        z_SpliTiXh = Nothing
        If cTiXh Is Nothing OrElse cTiXh.Trim = "" Then Return z_SpliTiXh
        For nLinkIndex = 0 To za_LinkChr.Length - 1
            nTiIndex = cTiXh.IndexOf(za_LinkChr(nLinkIndex))
            ' A link character at index 0 is ignored and the next one is tried.
            If nTiIndex > 0 Then
                aTemp = New String(1) {}
                aTemp(0) = cTiXh.Substring(0, nTiIndex).Trim
                aTemp(1) = cTiXh.Substring(nTiIndex + 1).Trim
                Return aTemp
            End If
        Next
        Return z_SpliTiXh
    End Function
    ''' <summary>
    ''' Returns the first paragraph from nParaNum_start to nTiParaNum_max, skipping flagged and
    ''' blank ones, whose number in numbered mode equals cTiNum, or 0 if there is none. Because
    ''' cTiNum is ByVal here, an empty value matches the first numbered paragraph and leaves the
    ''' caller's value unchanged.
    ''' </summary>
    Private Shared Function z_GetTiParaNum(ByVal oDocument_test As Object, ByVal nTiParaNum_max As Integer, _
                                           ByVal nParaNum_start As Integer, ByVal cTiNum As String) As Integer
        Dim nParaNum, nTiIndex As Integer
        Dim oRange_para, oParagraph As Object
        Dim cLine1, cTiFgf As String
        Dim bHaveFgf As Boolean

        z_GetTiParaNum = 0
        For nParaNum = nParaNum_start To nTiParaNum_max
            oRange_para = oDocument_test.Paragraphs(nParaNum).Range()
            bHaveFgf = False
            cLine1 = z_GetParagText(oRange_para, bHaveFgf)
            If bHaveFgf Then Continue For
            If cLine1 Is Nothing Then Continue For
            If cLine1.Trim = "" Then Continue For
            ' Forcing "0" selects numbered matching whatever separator the caller uses.
            cTiFgf = "0"
            nTiIndex = z_FindIdInde_ti(cLine1, cTiFgf, cTiNum)
            If nTiIndex > 0 Then
                z_GetTiParaNum = nParaNum
                Exit For
            End If
        Next
    End Function
    Public Shared Function z_FindNoTi(ByVal cLine1 As String, ByVal cNoteId As String) As Boolean
        Dim aNoTi As String() = {"卷II", "卷Ⅱ", "试卷II", "试卷Ⅱ"}
        Dim nNumber As Integer
        Dim aSperChr As Char()
        Dim cSuper_para As Char

        ' Returns True for lines that open a new part rather than a question, judged from the
        ' trimmed text.
        cLine1 = cLine1.Trim
        ' cNoteId is appended to a fresh local array, so markers do not pile up between calls.
        If cNoteId <> "" Then
            nNumber = aNoTi.Length
            ReDim Preserve aNoTi(nNumber)
            aNoTi(nNumber) = cNoteId
        End If
        For nNumber = 0 To aNoTi.Length - 1
            If cLine1.StartsWith(aNoTi(nNumber)) Then Return True
        Next nNumber
        ' The "第" test runs unless za_SuperPara is set and its element 1 is not "1". It looks at
        ' positions 2 and 3, so "第一章" and "第十二章" both count.
        If za_SuperPara Is Nothing OrElse za_SuperPara(1) = "1" Then
            aSperChr = New Char() {"卷"c, "部"c, "章"c, "节"c}
            If cLine1.StartsWith("第") AndAlso cLine1.Length >= 3 Then
                cSuper_para = cLine1.Substring(2, 1)
                If Array.IndexOf(aSperChr, cSuper_para) >= 0 Then Return True
                If cLine1.Length >= 4 Then
                    cSuper_para = cLine1.Substring(3, 1)
                    If Array.IndexOf(aSperChr, cSuper_para) >= 0 Then Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' An empty or "0" cTxFgf disables detection. With a numeric cTxFgf, an empty cTxNum accepts
    ''' the first number found and stores it, while a filled cTxNum accepts only that same number.
    ''' Other values are literal separators handled by z_FindIdInde_zdy.
    ''' </summary>
    Private Shared Function z_FindIdInde_tx(ByVal cLine As String, ByVal cTxFgf As String, ByRef cTxNum As String) As Integer
        z_FindIdInde_tx = -1
        If cTxFgf = "" OrElse cTxFgf = "0" Then Return z_FindIdInde_tx
        If Val(cTxFgf) > 0 Then
            Dim cNumber As String = Nothing
            Dim nIndex As Integer
            nIndex = z_FindXhIndex_any(cLine, cNumber, 1)
            If cTxNum Is Nothing OrElse cTxNum = "" Then
                cTxNum = cNumber
                z_FindIdInde_tx = nIndex
            ElseIf Not cNumber Is Nothing AndAlso cNumber = cTxNum Then
                z_FindIdInde_tx = nIndex
            End If
            Return z_FindIdInde_tx
        End If
        z_FindIdInde_tx = z_FindIdInde_zdy(cLine, cTxFgf, 0)
    End Function
    ''' <summary>
    ''' Works like z_FindIdInde_tx for question numbers, except that "0" also selects numbered mode
    ''' and z_FindXhIndex_any gets 0 instead of 1.
    ''' </summary>
    Private Shared Function z_FindIdInde_ti(ByVal cLine As String, ByVal cTiFgf As String, ByRef cTiNum As String) As Integer
        z_FindIdInde_ti = -1
        If cTiFgf = "" Then Return -1
        If cTiFgf = "0" OrElse Val(cTiFgf) > 0 Then
            Dim nIndex As Integer
            Dim cNumber As String = Nothing
            nIndex = z_FindXhIndex_any(cLine, cNumber, 0)
            If cTiNum Is Nothing OrElse cTiNum = "" Then
                cTiNum = cNumber
                z_FindIdInde_ti = nIndex
            ElseIf Not cNumber Is Nothing AndAlso cNumber = cTiNum Then
                z_FindIdInde_ti = nIndex
            End If
            Return z_FindIdInde_ti
        End If
        z_FindIdInde_ti = z_FindIdInde_zdy(cLine, cTiFgf, 0)
    End Function
End Class
