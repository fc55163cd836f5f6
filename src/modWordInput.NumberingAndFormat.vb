' Parses leading sequence numbers in text lines and drives Word documents through late binding,
' which Option Strict Off permits for the Object-typed documents below. z_GetXh and
' z_FindXhIndex_any detect an Arabic or Chinese-numeral prefix ended by one of za_IdEndChar and
' return where the following text starts. z_FindIdInde_zdy does the same for an explicit separator
' string. z_GetDaTex_All, z_FindDaOk and z_GetDaParaNum locate text after a marker line, or a
' paragraph carrying a given number. z_SetDocFormat, z_ModiTi and z_SavTiOrDa reset formatting,
' strip a leading prefix and close a document, and Word failures are reported through the shared
' zl_WordOk flag. Several routines pass text through the system clipboard, so each one overwrites
' whatever the clipboard held.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports dllEvrerel_cj
Imports System.Runtime.InteropServices
Imports dllEvrerel_cj2.claExtractTex
Imports dllCommon_cj
Imports dllEvrerel_cj.modBase

Partial Public Class modWordInput
    ''' <summary>
    ''' Returns the index just past the first occurrence of cIdFgf, or -1. With nFlag 0, non-blank
    ''' text must follow and the separator must end at least two characters before the line end.
    ''' With nFlag -1, only whitespace may follow. Any other nFlag, an empty separator or a
    ''' separator not found gives -1. Example: the line "Key: AB" with separator "Key:" gives iRight
    ''' 4; 4 &lt;= 7-2 and " AB" is non-blank, so the result is 4.
    ''' </summary>
    Private Shared Function z_FindIdInde_zdy(ByVal cLine As String, ByVal cIdFgf As String, ByVal nFlag As Integer) As Integer
        Dim i_id_p As Integer, iRe As Integer
        iRe = -1
        If cIdFgf = "" Then
            Return -1
        End If
        i_id_p = cLine.IndexOf(cIdFgf)
        If i_id_p >= 0 Then
            Dim iRight As Integer
            iRight = i_id_p + cIdFgf.Length
            If nFlag = 0 Then
                If iRight <= cLine.Length - 2 Then
                    If cLine.Substring(iRight).Trim <> "" Then
                        iRe = iRight
                    End If
                End If
            ElseIf nFlag = -1 Then
                If iRight = cLine.Length Then
                    iRe = iRight
                Else
                    If cLine.Substring(iRight).Trim = "" Then
                        iRe = iRight
                    End If
                End If
            End If
        End If
        Return iRe
    End Function
    ''' <summary>
    ''' Puts the number text in cXhNum and returns the index in the original cLine just after the
    ''' number's end character, adding back the indent removed by TrimStart. A result of -1 with an
    ''' empty cXhNum means no number was found.
    ''' </summary>
    Private Shared Function z_FindXhIndex_any(ByVal cLine As String, ByRef cXhNum As String, ByVal nFlag As Integer) As Integer
        Dim l, r As Integer
        Dim i_id, iIndTra, iRe As Integer
        Dim cTra, cLeftChar As String

        iRe = -1
        cTra = cLine.TrimStart
        iIndTra = cLine.Length - cTra.Length  '缩进量
        cXhNum = ""
        i_id = -1
        If nFlag = 0 Then
            ' nFlag 0 accepts Arabic numbers via z_GetXh, which sets i_id to the end character's
            ' index within the trimmed text.
            cXhNum = z_GetXh(cTra, i_id)
            If cXhNum <> "" Then
                iRe = iIndTra + i_id + 1
            End If
        Else
            ' Any other nFlag looks for a Chinese numeral in the first four characters only, so
            ' the numeral and its end character must fit in that window.
            If cTra.Length > 4 Then
                cLeftChar = cTra.Substring(0, 4)
            Else
                cLeftChar = cTra
            End If
            For l = 0 To za_IdEndChar.Length - 1
                Dim cTemp As String
                r = cLeftChar.IndexOf(za_IdEndChar(l))
                If r > 0 Then
                    cTemp = cLeftChar.Substring(0, r).Trim
                    ' At most one whitespace character may sit between the numeral and the end
                    ' character. Example: "  三、题目" has indent 2 and r 1; if 、 is in za_IdEndChar
                    ' and ChinaXhToInt accepts 三, the result is 2+1+1 = 4, the position of 题.
                    If r - cTemp.Length <= 1 Then
                        If dllCommon_cj.namCommon.ChinaXhToInt(cTemp) > 0 Then
                            cXhNum = cTemp
                            iRe = iIndTra + r + 1
                            Exit For
                        End If
                    End If
                    r = (-1)
                End If
            Next
        End If

        Return iRe

    End Function
    ''' <summary>
    ''' True only when the character at nStart is a digit and the digit run from there ends at the
    ''' string end or at a character outside ".-_年月日号". Example: "12题" from 0 gives True. A run
    ''' followed by one of those characters, as in "2.5" or "2005年", gives False, and so does an
    ''' nStart past the end.
    ''' </summary>
    Private Shared Function z_IsNum(ByVal cStri As String, ByVal nStart As Integer) As Boolean
        Dim cOneChar As Char, iInd As Integer
        Dim cOtherNumChar As String
        Dim lRe As Boolean

        lRe = False

        If cStri.Length <= nStart Then
            Exit Function
        End If

        cOtherNumChar = ".-_年月日号"

        For iInd = nStart To cStri.Length - 1
            cOneChar = cStri.Substring(iInd, 1)
            If cOneChar >= "0"c AndAlso cOneChar <= "9"c Then
                If lRe = False Then
                    lRe = True
                End If
            Else
                If cOtherNumChar.IndexOf(cOneChar) >= 0 Then
                    lRe = False
                    Exit For
                Else
                    Exit For
                End If
            End If
        Next

        Return lRe

    End Function
    ''' <summary>
    ''' Scans paragraphs nDaParaStart through nDocParaCount inclusive, skipping image, missing and
    ''' blank lines. It returns the first paragraph index whose text z_FindIdInde_ti matches against
    ''' cDaXh and fills cDaZy from that line. 0 means no match, since Word paragraph indexes start
    ''' at 1.
    ''' </summary>
    Private Shared Function z_GetDaParaNum(ByVal oDocument_test As Object, ByVal nDaParaStart As Integer, ByVal nDocParaCount As Integer, ByVal cDaXh As String, ByRef cDaZy As String) As Integer
        Dim i, iReInde, iRe As Integer
        Dim cLine, cIdField As String
        Dim lIsJpgLine As Boolean

        iRe = 0

        For i = nDaParaStart To nDocParaCount
            Dim Range_line As Object

            ' The loop counter indexes Paragraphs directly, so nDocParaCount must not exceed the
            ' document's paragraph count.
            Range_line = oDocument_test.Paragraphs(i).Range

            lIsJpgLine = False
            cLine = z_GetParagText(Range_line, lIsJpgLine)
            If lIsJpgLine = True Then
                Continue For
            End If

            If cLine Is Nothing Then
                Continue For
            End If

            If cLine.Trim = "" Then
                Continue For
            End If

            cIdField = "0" '直接查找标准序号
            iReInde = z_FindIdInde_ti(cLine, cIdField, cDaXh)

            If iReInde > 0 Then
                cDaZy = z_GetTiZy(cLine)  '取答案的摘要
                iRe = i
                Exit For
            End If

        Next

        Return iRe

    End Function

    ''' <summary>
    ''' Reports whether any non-blank trimmed line of cDaText_all begins with one of the strings in
    ''' aDaId1, stopping at the first hit. Both parameters are late-bound, so aDaId1 must expose
    ''' Length and an indexer.
    ''' </summary>
    Private Shared Function z_FindDaOk(ByVal cDaText_all As Object, ByVal aDaId1 As Object) As Boolean
        Dim cReader As IO.StringReader
        Dim cLine As String
        Dim j As Integer
        Dim lRe As Boolean

        lRe = False
        cReader = New IO.StringReader(cDaText_all)
        Do
            cLine = cReader.ReadLine
            If cLine Is Nothing Then
                Exit Do
            End If
            cLine = cLine.Trim
            If cLine.Length = 0 Then
                Continue Do
            End If
            For j = 0 To aDaId1.Length - 1
                If cLine.StartsWith(aDaId1(j)) = True Then
                    lRe = True
                    Exit For
                End If
            Next
            If lRe = True Then
                Exit Do
            End If
        Loop
        cReader.Close()

        Return lRe
    End Function


    ''' <summary>
    ''' Returns every line after the first line whose trimmed text starts with cDaFgf, each ending
    ''' in vbCrLf. The marker line itself is excluded, later lines keep their own spacing, and the
    ''' result is empty when no marker is found.
    ''' </summary>
    Private Shared Function z_GetDaTex_All(ByVal oDocument_test As Object, ByVal cDaFgf As String) As String
        Dim cClipText As Object, cReader As IO.StringReader, cLine As String
        Dim lIsRead As Boolean

        z_GetDaTex_All = ""

        Dim Range_all As Object

        Range_all = oDocument_test.Range

        ' Copy must precede GetText, and it replaces the clipboard's previous contents.
        Range_all.Copy()
        cClipText = System.Windows.Forms.Clipboard.GetText() '有乱码（从带图片的Doc里获取，可能是内存的问题）,放到Application中
        cReader = New IO.StringReader(cClipText)
        lIsRead = False
        Do
            cLine = cReader.ReadLine
            If cLine Is Nothing Then
                Exit Do
            End If
            If lIsRead = True Then
                z_GetDaTex_All = z_GetDaTex_All & cLine & vbCrLf
            Else
                cLine = cLine.Trim
                If cLine.StartsWith(cDaFgf) = True Then
                    lIsRead = True
                End If
            End If
        Loop
        cReader.Close()
    End Function

    ''' <summary>
    ''' Extracts a leading Arabic sequence number from left-trimmed text and sets nIndex_end to the
    ''' index of its end character. An empty result means no usable number. Text whose first
    ''' character has Val of 0 or less, such as a leading 0 or a non-digit, returns before
    ''' nIndex_end is touched.
    ''' </summary>
    Private Shared Function z_GetXh(ByVal cStr_ltrim As String, ByRef nIndex_end As Integer) As String
        Dim cOneChar As Char, cRe As String
        Dim i, iInd As Integer
        Dim l As Integer
        Dim iLinkXx_index As Integer
        Dim nLen, nLen_xx As Integer, cStr_ltrim_min As String, cz_ZifuYzh As String

        If cStr_ltrim = "" Then
            Return ""
        End If

        If Val(cStr_ltrim.Substring(0, 1)) <= 0 Then ' 如果第一个字符不是0-9的数字，就不再循环了
            Return ""
        End If

        ' Only the first nine characters are searched, which bounds both the end-character search
        ' and the length checks below.
        nLen = 9
        If cStr_ltrim.Length < nLen Then
            nLen = cStr_ltrim.Length
        End If
        ' cStr_ltrim_min是为了防止找到不是头的（所有」1，2，3，、b、c）情况,但已经碰到，还是找到有一点搜索的结果好（一般是什么都不要要）
        cStr_ltrim_min = cStr_ltrim.Substring(0, nLen)
        nIndex_end = (-1)
        cz_ZifuYzh = Nothing  '记录题号类型
        ' Keeps the earliest end character found at index 1 or later and remembers which one it
        ' was.
        For i = 0 To za_IdEndChar.Length - 1
            iInd = cStr_ltrim_min.IndexOf(za_IdEndChar(i))
            If iInd > 0 Then
                If nIndex_end = (-1) OrElse nIndex_end > iInd Then '如.1 .2. (从代码上，不希望有.的，但有清况，留作参考) 13:45 2005-3-22
                    nIndex_end = iInd
                    cz_ZifuYzh = za_IdEndChar(i)
                End If
            End If
        Next


        If nIndex_end > 0 Then
            ' An 、 that is not the last character of the window is accepted only when one of the
            ' two characters before it is a digit 0-9. Example: "3、下" has 3 right before 、, so it
            ' passes.
            If cz_ZifuYzh = "、" Then
                If nIndex_end < nLen - 1 Then
                    '考虑到：1. 1、你改为1.你怎么办
                    Dim lIsXz As Boolean
                    lIsXz = False
                    If nIndex_end - 1 >= 0 Then
                        cOneChar = cStr_ltrim_min.Substring(nIndex_end - 1, 1)
                        Select Case AscW(cOneChar)
                            Case 48 To 57
                                lIsXz = True
                            Case Else
                                If nIndex_end - 2 >= 0 Then
                                    cOneChar = cStr_ltrim_min.Substring(nIndex_end - 2, 1)
                                    Select Case AscW(cOneChar)
                                        Case 48 To 57
                                            lIsXz = True
                                    End Select
                                End If
                        End Select
                    End If
                    If lIsXz = False Then
                        Return ""
                    End If

                End If
            End If

            ' A number may span at most four characters including its end character, or eight when
            ' a za_LinkChr character appears before the end character. Example: "12、" gives 2+1 =
            ' 3 <= 4 and passes, while "12345、" gives 6 > 4 and is rejected.
            nLen_xx = 4
            iLinkXx_index = -1
            For l = 0 To za_LinkChr.Length - 1
                iLinkXx_index = cStr_ltrim_min.IndexOf(za_LinkChr(l))
                If iLinkXx_index > 0 Then
                    If iLinkXx_index < nIndex_end Then
                        nLen_xx = nLen_xx + 4
                        Exit For
                    End If
                End If
            Next
            If nIndex_end + 1 > nLen_xx Then '比11～9大，不行 
                Return ""
            End If
        End If

        If nIndex_end > 0 Then ' 16:58 2005-7-19 防止因题号和题目在一起时做的处理
            cRe = cStr_ltrim_min.Substring(0, nIndex_end).Trim

            Dim cxhjiu As String
            Dim cxhjieHou As Char
            cxhjiu = "）)"
            ' A number whose last character is a half- or full-width closing parenthesis is
            ' rejected.
            cxhjieHou = CChar(cRe.Substring(cRe.Length - 1))

            If cxhjiu.IndexOf(cxhjieHou) >= 0 Then
                Return ""
            End If

            Return cRe
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Collapses the selection to the document start and removes leading empty paragraphs. It then
    ''' calls Selection.Delete with unit 1 and count nDelStart, or hands prefix removal to z_CutXh
    ''' with nFs when nDelStart is -1. 0 or other negative values delete nothing.
    ''' </summary>
    Private Shared Sub z_ModiTi(ByVal oDocument_ti As Object, ByVal nDelStart As Integer, ByRef nFs As Integer)
        oDocument_ti.Activate()

        oDocument_ti.Application.Selection.Start = 0
        oDocument_ti.Application.Selection.End = 0

        ' Empty paragraphs go first, so the deletion below applies to whatever follows them.
        z_DeleEmptyPara_Top(oDocument_ti)


        If nDelStart > 0 Then
            oDocument_ti.Application.Selection.Delete(1, nDelStart)
        ElseIf nDelStart = (-1) Then
            z_CutXh(oDocument_ti, nFs, 0)
        End If

    End Sub
    ''' <summary>
    ''' Selects the whole document and resets its paragraph and font formatting. nFlag 1 applies
    ''' every group; otherwise elements 2 to 5 of za_SuperPara each enable one group when set to
    ''' "1". When za_SuperPara is Nothing, paragraph layout and font size are still applied but
    ''' colour and bold are not. If activation or selection fails, zl_WordOk becomes False and
    ''' nothing changes.
    ''' </summary>
    Private Shared Sub z_SetDocFormat(ByVal oDocument As Object, ByVal nFlag As Integer)

        Dim temp As Object

        Clipboard.Clear()

        Try
            oDocument.Activate()
            oDocument.Application.Selection.WholeStory()
        Catch ex As Exception
            zl_WordOk = False
            Exit Sub
        End Try

        ' Any error while formatting is swallowed, so the settings after the failing one are
        ' skipped silently. The selection is still collapsed to the start afterwards.
        Try
            ' 段落――缩进和间距 (第一遭设置 nFlag = 0,第2遭设置 nFlag = 1)

            If nFlag = 1 OrElse za_SuperPara Is Nothing OrElse za_SuperPara(2) = "1" Then
                temp = oDocument.Application.Selection.ParagraphFormat
                temp.LeftIndent = 0
                temp.RightIndent = 0
                temp.SpaceBefore = 0
                temp.SpaceBeforeAuto = False
                temp.SpaceAfter = 0
                temp.SpaceAfterAuto = False
                temp.LineSpacingRule = 5
                temp.Alignment = 3
                temp.WidowControl = False
                temp.KeepWithNext = False
                temp.KeepTogether = False
                temp.PageBreakBefore = False
                temp.NoLineNumber = False
                temp.Hyphenation = True
                temp.FirstLineIndent = 0
                temp.OutlineLevel = 10
                temp.CharacterUnitLeftIndent = 0.1
                temp.CharacterUnitRightIndent = 0
                temp.CharacterUnitFirstLineIndent = 0.1
                temp.LineUnitBefore = 0
                temp.LineUnitAfter = 0
                temp.AutoAdjustRightIndent = _
                True
                temp.DisableLineHeightGrid = False
                temp.FarEastLineBreakControl = True
                temp.WordWrap = True
                temp.HangingPunctuation = True
                temp.HalfWidthPunctuationOnTopOfLine = False
                temp.AddSpaceBetweenFarEastAndAlpha = True
                temp.AddSpaceBetweenFarEastAndDigit = True
                temp.BaseLineAlignment = 4
                temp = Nothing
            End If

            If nFlag = 1 OrElse za_SuperPara Is Nothing OrElse za_SuperPara(3) = "1" Then
                oDocument.Application.Selection.Font.Size = 10.5
            End If


            If nFlag = 1 OrElse (za_SuperPara IsNot Nothing AndAlso za_SuperPara(4) = "1") Then
                oDocument.Application.Selection.Font.Color = -16777216
            End If

            If nFlag = 1 OrElse (za_SuperPara IsNot Nothing AndAlso za_SuperPara(5) = "1") Then
                oDocument.Application.Selection.Font.Bold = False
            End If

        Catch ex As Exception
        End Try
        oDocument.Application.Selection.Start = 0  '小心点，可能会有：0，0，可能Start=End=1比0好
        oDocument.Application.Selection.End = 0

    End Sub
    ''' <summary>
    ''' Removes trailing empty paragraphs, captures the whole document's plain text through the
    ''' clipboard and then closes the document through z_CloseDoc with cDocFile. If zl_WordOk is
    ''' False after closing, the captured text is dropped and an empty string is returned.
    ''' </summary>
    Private Shared Function z_SavTiOrDa(ByVal oDocument1 As Object, ByVal cDocFile As String) As String
        Dim c_all_text As String

        z_SavTiOrDa = ""

        oDocument1.Activate()

        z_DeleEmptyPara_End(oDocument1)

        oDocument1.Application.Selection.WholeStory()
        oDocument1.Application.Selection.Copy()

        ' The text is captured while the document is still open, before un-bolding and closing,
        ' and the same text is handed to z_AddImageId.
        c_all_text = My.Computer.Clipboard.GetText()

        If oDocument1.Application.Selection.Font.Bold Then
            oDocument1.Application.Selection.Font.Bold = False
        End If

        z_AddImageId(oDocument1, c_all_text)

        Clipboard.Clear()

        z_CloseDoc(oDocument1, True, cDocFile)
        If zl_WordOk = False Then
            Return ""
        Else
            z_SavTiOrDa = c_all_text
        End If

    End Function

End Class
