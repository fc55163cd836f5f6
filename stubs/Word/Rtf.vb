'替代品 Word 的一部分：读 RTF 放入 RichTextBox。Mono 的 RichTextBox 读 RTF 时，格式改变后紧接的 \uN 字符仍用原来的颜色，
'\'xx 的汉字（Word 存的 RTF）读不出，故文字、段落、颜色、加粗、字号由这里读出，再逐段设置到 RichTextBox 中。
'（Mono 的 RichTextBox 中最后一行的格式设置、读出有误，故文档的 RichTextBox 总以段落标记结束，最后一行是空的。）
Friend Module modRtfRead
    Private Class RtfState
        Public nColor As Integer, lBold As Boolean, nSize As Integer = 24, lSkip As Boolean, lColorTbl As Boolean, nUc As Integer = 1
        Public Function Copy() As RtfState
            Return CType(MemberwiseClone(), RtfState)
        End Function
    End Class

    '不是正文的部分（其组中的文字跳过）
    Private ReadOnly za_Skip() As String = {"fonttbl", "stylesheet", "info", "pict", "object", "header", "footer", "headerl", "headerr",
                                             "footerl", "footerr", "fldinst", "listtable", "listoverridetable", "filetbl", "revtbl"}

    ''' <summary>把 RTF cRtf 的内容插入 oRtb 的 nAt 处（lDoc：cRtf 为整个文档，其最后的段落标记是结束段落标记，不插入），返回插入的字数</summary>
    Friend Function z_RtfInsert(ByVal oRtb As RichTextBox, ByVal nAt As Integer, ByVal cRtf As String, ByVal lDoc As Boolean) As Integer
        Dim oText As New System.Text.StringBuilder, aBytes As New List(Of Byte), oEnc As System.Text.Encoding = System.Text.Encoding.Default
        Dim aColors As New List(Of Color), oColor As Color = Color.Empty
        Dim aRuns As New List(Of Object()), oSt As New RtfState, aStack As New Stack(Of RtfState), nSkipChars As Integer = 0
        Dim fAdd As Action(Of String) =
            Sub(cAdd As String)
                If oSt.lSkip Then Exit Sub
                For Each c As Char In cAdd
                    If nSkipChars > 0 Then nSkipChars -= 1 : Continue For
                    Dim aLast() As Object = aRuns.LastOrDefault
                    If c = vbLf Then
                        aRuns.Add(New Object() {oText.Length, -1, False, 0})     '段落标记不设格式（Mono 设置跨段的格式时多设一个字）
                    ElseIf aLast Is Nothing OrElse CInt(aLast(1)) <> oSt.nColor OrElse CBool(aLast(2)) <> oSt.lBold OrElse CInt(aLast(3)) <> oSt.nSize Then
                        aRuns.Add(New Object() {oText.Length, oSt.nColor, oSt.lBold, oSt.nSize})
                    End If
                    oText.Append(c)
                Next
            End Sub
        Dim fFlush As Action = Sub()
                                   If aBytes.Count > 0 Then fAdd(oEnc.GetString(aBytes.ToArray)) : aBytes.Clear()
                               End Sub
        Dim i As Integer = 0
        Do While i < cRtf.Length
            Dim c As Char = cRtf(i)
            i += 1
            If c = "\"c AndAlso i < cRtf.Length AndAlso cRtf(i) = "'"c Then
                If nSkipChars > 0 Then
                    nSkipChars -= 1
                ElseIf Not oSt.lSkip Then
                    aBytes.Add(Convert.ToByte(cRtf.Substring(i + 1, 2), 16))
                End If
                i += 3
                Continue Do
            End If
            fFlush()
            Select Case c
                Case "{"c
                    aStack.Push(oSt) : oSt = oSt.Copy
                Case "}"c
                    If aStack.Count > 0 Then oSt = aStack.Pop
                Case vbCr, vbLf
                Case ";"c
                    If oSt.lColorTbl Then aColors.Add(oColor) : oColor = Color.Empty Else fAdd(c)
                Case "\"c
                    If i >= cRtf.Length Then Exit Do
                    If Not Char.IsLetter(cRtf(i)) Then
                        Dim cSym As Char = cRtf(i)
                        i += 1
                        ' Only \*, an escaped line end, \~ and the escaped \, { and } produce
                        ' anything; other RTF control symbols, such as \_ (a non-breaking hyphen
                        ' in RTF), are dropped and add no text.
                        If cSym = "*"c Then
                            oSt.lSkip = True
                        ElseIf cSym = vbCr OrElse cSym = vbLf Then
                            fAdd(vbLf)
                        ElseIf cSym = "~"c Then
                            fAdd(ChrW(160))
                        ElseIf cSym = "\"c OrElse cSym = "{"c OrElse cSym = "}"c Then
                            fAdd(cSym)
                        End If
                        Continue Do
                    End If
                    Dim nWord As Integer = i
                    Do While i < cRtf.Length AndAlso Char.IsLetter(cRtf(i))
                        i += 1
                    Loop
                    Dim cWord As String = cRtf.Substring(nWord, i - nWord), nArgStart As Integer = i
                    If i < cRtf.Length AndAlso cRtf(i) = "-"c Then i += 1
                    Do While i < cRtf.Length AndAlso Char.IsDigit(cRtf(i))
                        i += 1
                    Loop
                    Dim lArg As Boolean = i > nArgStart, nArg As Integer = If(lArg, CInt(cRtf.Substring(nArgStart, i - nArgStart)), 1)
                    If i < cRtf.Length AndAlso cRtf(i) = " "c Then i += 1
                    Select Case cWord
                        ' In RTF, \line is a line break inside a paragraph, but here it, \sect and
                        ' \page each end a paragraph just as \par does.
                        Case "par", "line", "sect", "page" : fAdd(vbLf)
                        Case "tab" : fAdd(vbTab)
                        Case "cf" : oSt.nColor = nArg
                        Case "b" : oSt.lBold = nArg <> 0
                        Case "fs" : oSt.nSize = nArg
                        Case "plain" : oSt.nColor = 0 : oSt.lBold = False : oSt.nSize = 24
                        Case "uc" : oSt.nUc = nArg
                        Case "u"
                            fAdd(ChrW(If(nArg < 0, nArg + 65536, nArg)))
                            If Not oSt.lSkip Then nSkipChars = oSt.nUc
                        Case "ansicpg"
                            Try
                                oEnc = System.Text.Encoding.GetEncoding(nArg)
                            Catch ex As Exception
                            End Try
                        Case "colortbl" : oSt.lColorTbl = True : oSt.lSkip = True
                        Case "red" : oColor = Color.FromArgb(nArg, oColor.G, oColor.B)
                        Case "green" : oColor = Color.FromArgb(oColor.R, nArg, oColor.B)
                        Case "blue" : oColor = Color.FromArgb(oColor.R, oColor.G, nArg)
                        Case Else
                            If Array.IndexOf(za_Skip, cWord) >= 0 Then oSt.lSkip = True
                    End Select
                Case Else
                    fAdd(c)
            End Select
        Loop
        fFlush()
        If lDoc AndAlso oText.Length > 0 AndAlso oText(oText.Length - 1) = vbLf Then oText.Length -= 1
        oRtb.Select(nAt, 0)
        oRtb.SelectedText = oText.ToString
        For n As Integer = 0 To aRuns.Count - 1
            Dim nStart As Integer = CInt(aRuns(n)(0)), nEnd As Integer = If(n < aRuns.Count - 1, CInt(aRuns(n + 1)(0)), oText.Length)
            If nEnd <= nStart Then Continue For
            oRtb.Select(nAt + nStart, nEnd - nStart)
            Dim nColor As Integer = CInt(aRuns(n)(1))
            If nColor < 0 Then Continue For
            oRtb.SelectionColor = If(nColor > 0 AndAlso nColor < aColors.Count AndAlso Not aColors(nColor).IsEmpty, aColors(nColor), oRtb.ForeColor)
            ' The font table is skipped and \f is ignored, so every run keeps the box's own font
            ' family whatever font the RTF names; italic, underline and similar formatting are not
            ' read either.
            oRtb.SelectionFont = New Drawing.Font(oRtb.Font.FontFamily, CInt(aRuns(n)(3)) / 2.0F, If(CBool(aRuns(n)(2)), FontStyle.Bold, FontStyle.Regular))
        Next
        Return oText.Length
    End Function
End Module

'写 RTF：区域的文字（段落标记为 \par）及其颜色、加粗、字号。Mono 的 RichTextBox 写出的 RTF 中汉字有误（\'XXXX），
'选区止于一行的开头时写出的 RTF 是空的，故自己写。
Friend Module modRtfWrite
    Friend Function z_RtfWrite(ByVal oRange As Range) As String
        Dim cText As String = oRange.z_Document.zo_Rtb.Text, aRuns As List(Of Run) = oRange.z_Runs()
        Dim aColors As List(Of Integer) = aRuns.Select(Function(o) o.Color).Where(Function(n) n <> -16777216).Distinct.ToList
        Dim oSb As New System.Text.StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}{\colortbl ;")
        For Each nColor As Integer In aColors
            oSb.AppendFormat("\red{0}\green{1}\blue{2};", nColor And 255, (nColor >> 8) And 255, (nColor >> 16) And 255)
        Next
        oSb.Append("}\f0 ")
        Dim nRun As Integer = 0
        For i As Integer = oRange.Start To Math.Min(oRange.End, cText.Length) - 1
            Dim c As Char = cText(i)
            If c = vbLf Then oSb.Append("\par ") : Continue For
            If nRun < aRuns.Count AndAlso aRuns(nRun).nStart = i Then
                Dim oRun As Run = aRuns(nRun)
                oSb.Append("\plain\fs" & CInt(oRun.Font.Size * 2).ToString & If(oRun.Font.Bold, "\b", "") &
                           If(oRun.Color = -16777216, "", "\cf" & (aColors.IndexOf(oRun.Color) + 1).ToString) & " ")
                nRun += 1
            End If
            If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                oSb.Append("\"c).Append(c)
            ElseIf AscW(c) >= &H80 Then
                oSb.Append("\u" & CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0)).ToString & "?")
            Else
                oSb.Append(c)
            End If
        Next
        Return oSb.Append("}").ToString
    End Function
End Module
