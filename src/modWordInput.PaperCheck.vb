' Checks a sample exam paper opened in Word, paragraph by paragraph, to find each question's
' marker, its end and its answer, and records their positions for later removal steps.
' z_ChecTiFgf0 drives the pass: it bounds the question area (by an answer-area start marker when
' one is given), finds the first section heading, then walks the paragraphs. Along the way it
' reads text through z_GetParagText, checks numbering with z_ChecXhSort, and locates answers by
' colour, key strings or a trailing answer area. Every error message gets excerpts from z_GetTiZy
' appended by z_TizyAdd. It returns the first error text it meets, or an empty string after
' filling the output table with one row per question; the shared fields zl_ChecCell_tx and
' za_SuperPara steer table handling and sequence checking.
Partial Public Class modWordInput
#Region "  私有模块级变量 "
#End Region

#Region "   一、校验样卷表格WORD的错误（修改校验到的错误）  "
    ''' <summary>
    ''' Returns "" on success and fills aTiAndTx; otherwise it returns an error message and leaves
    ''' aTiAndTx untouched. nParagraph_cur is left at the paragraph the caller should jump to: the
    ''' last question reached, or the previous answer paragraph for some answer errors. Answer
    ''' location uses only one of aDaColor, aDaKeys, aDaLast, in that order of priority.
    ''' </summary>
    Public Shared Function z_ChecTiFgf0(ByVal oDocument_test As Object, ByVal cTxFgf As String, ByVal cTiFgf As String, _
                    ByRef aTiAndTx As String(,), ByVal aDaColor As Integer(), ByVal aDaKeys As String(), ByVal aDaLast As String(), _
                    ByVal cNoteId As String, ByRef nParagraph_cur As Integer) As String
        zc_NoteId = cNoteId

        Dim cErr_zy As String = ""
        Dim aCurPos_ti As String()      '题标识的位置
        Dim aTiXh As String()
        Dim aDaPos As String()
        Dim aTxmc As String()       '本题题型名称
        Dim aTiIndeAtText_ti As String()
        Dim aCurPos_ti1 As String()      '题序号
        Dim cTxmc As String
        Dim cTiXh_pre As String
        Dim nTxIdeAtText As Integer
        Dim nTiIdeAtText As Integer
        Dim nTx_ok As Integer
        Dim nTi As Integer       '有效的题（不包含引言“方框” 、总分栏，即每道题均有一道答案）的数量
        Dim nFgf_ok As Integer
        Dim nParaCount_all As Integer = oDocument_test.Paragraphs.Count
        Dim nParaCount0 As Integer = 0 '最后一段
        Dim nPara_Daan_last As Integer = 0
        Dim nPos_cur As Integer
        Dim nEnd_ti As Integer
        Dim nCount_DaPara As Integer
        Dim nTmp As Integer
        Dim d_CurNum As Integer
        Dim nPara As Integer

        Dim para1 As Object
        Dim cTx1 As String
        Dim cLine1 As String
        Dim cLine As String
        Dim cTiDaFgf_zy As String
        Dim cTiDaFgf_zy_pre As String
        Dim cDaPara As String
        Dim cTxmc1 As String
        Dim cId_Xh As String
        Dim cTiZy As String
        Dim cTiZy_pre As String
        Dim cTi_xh1 As String
        Dim cErr_noTi As String
        Dim bNewTx As Boolean
        Dim bContent As Boolean
        Dim aTi_xhzy As String()

        '二、如果存在‘答案全在后面的标记’最后一段（它之前的内容是答案），由它决定问题的范围
        If aDaLast IsNot Nothing AndAlso aDaLast.Length = 2 Then
            '查找标记段的位置，确定问题内容的截止位置
            For nPara = 1 To nParaCount_all
                para1 = oDocument_test.Paragraphs(nPara).Range
                Try
                    ' If reading Cells throws, the range is outside a table and the paragraph is
                    ' checked; if it succeeds, the count is always >= 0, so every table paragraph
                    ' is skipped.
                    If para1.Cells.Count >= 0 Then
                        Continue For
                    End If
                Catch ex As Exception

                End Try
                cLine = para1.Text
                cLine = cLine.Trim
                If cLine = "" Then Continue For
                If cLine.StartsWith(aDaLast(0)) Then
                    ' nParaCount0 becomes the last question paragraph. A marker found in paragraph
                    ' 1 leaves it 0 and is reported as not found.
                    nParaCount0 = nPara - 1
                    nPara_Daan_last = nPara
                    Exit For
                End If
            Next
            If nParaCount0 = 0 Then
                Return "没有找到‘答案开始标识’" & aDaLast(0) & vbCrLf & _
                                   "注：答案开始标识（" & aDaLast(0) & "）必须在答案区的行首。"
            End If
        Else
            ' With no answer-area marker (or an array of another length), questions may run to the
            ' end of the document and nPara_Daan_last stays 0, so any answer search starts at
            ' paragraph 1.
            nParaCount0 = nParaCount_all
        End If

        aCurPos_ti = Nothing
        aDaPos = Nothing
        aTxmc = Nothing
        aTiXh = Nothing
        aCurPos_ti1 = Nothing
        aTiIndeAtText_ti = Nothing
        cTxmc1 = Nothing
        cTxmc = ""
        cId_Xh = Nothing

        nTx_ok = 0
        nFgf_ok = 0
        '三、根据“题型标识”确定第一题的位置
        If cTxFgf = "0" OrElse cTxFgf = "" Then
            nFgf_ok = 1     '题型英文标识为0，表示没有题型标识，即所有题型为一种，没有分隔
        Else
            ' Only a heading starting with "一" counts as the first section heading here.
            cTxmc1 = "一"
            For nPara = 1 To nParaCount0
                para1 = oDocument_test.Paragraphs(nPara).Range
                bNewTx = False
                cTx1 = z_GetParagText(para1, bNewTx)
                ' Table paragraphs cannot hold the first heading unless zl_ChecCell_tx allows
                ' table cells.
                If bNewTx AndAlso Not zl_ChecCell_tx Then
                    Continue For
                End If
                If cTx1 Is Nothing Then Continue For
                If cTx1.Trim = "" Then Continue For


                nTxIdeAtText = z_FindIdInde_tx(cTx1, cTxFgf, cTxmc1)

                If nTxIdeAtText > 0 Then    '段落中包含了题型标识 
                    nTx_ok = 0
                    cTxmc = z_GetTxmc(cTx1, nTxIdeAtText, nTx_ok)
                    nFgf_ok = nPara + 1     '第一个题型名称是第一题前的一题；
                    Exit For
                End If
            Next
            If nFgf_ok = 0 Then
                nFgf_ok = 1
                Return "没有找到‘题型标识’" & """" & "一、… " & """" & vbCrLf & "注：第一个‘题型标识’应在所有试题之前，并以" & """" & "一" & """" & "加逗点或顿号开头（不包含双引号）。"
            End If
        End If

        '四、查找题标识、答案标识（如果有），再根据答案数量校验题和答案的数量是否相等
        nTi = 0
        cTiXh_pre = ""
        cTiZy_pre = ""
        cTiZy = ""
        cTiDaFgf_zy_pre = ""
        cTiDaFgf_zy = ""
        ' Scanning starts just after the first heading (or at paragraph 1) and stops before the
        ' answer area.
        For nPara = nFgf_ok To nParaCount0
            para1 = oDocument_test.Paragraphs(nPara).Range
            bContent = False
            cLine1 = z_GetParagText(para1, bContent)
            If bContent AndAlso Not zl_ChecCell_tx Then
                Continue For
            End If
            If cLine1 Is Nothing Then Continue For
            If cLine1.Trim = "" Then Continue For
            '1. 判断该行是否包含了‘序号标识’  -- 文字标识在前
            cTxmc1 = Nothing
            nTxIdeAtText = z_FindIdInde_tx(cLine1, cTxFgf, cTxmc1)
            If nTxIdeAtText > 0 Then    '段落中包含了题型标识 
                nTx_ok = 0
                cTxmc = z_GetTxmc(cLine1, nTxIdeAtText, nTx_ok)
                ' Clearing the previous number makes z_ChecXhSort skip the check for the first
                ' question of each new section, so numbering may restart per section.
                cTiXh_pre = ""
            Else    ' 2. 判断该行是否包含了‘题序号标识’ - ‘标点符号在前’

                If bContent Then Continue For   '道标识不可以在表格内

                cId_Xh = ""
                nTiIdeAtText = z_FindIdInde_ti(cLine1, cTiFgf, cId_Xh)
                If nTiIdeAtText > 0 Then
                    cTiZy = z_GetTiZy(cLine1)   '获取题的部分内容，作为题查找的依据 

                    ' nParagraph_cur is set before any check so that, on any early return, the
                    ' caller knows which question failed.
                    nPos_cur = z_GetRangeStart(para1, cTiFgf)
                    nParagraph_cur = nPara
                    If za_SuperPara Is Nothing OrElse za_SuperPara(0) = "1" Then    '不考虑超过一行的题，并需要效验连续序号（否则，就不需要考虑多行题，也不考虑效验连续序号）
                        cErr_zy = z_ChecXhSort(cTiXh_pre, cId_Xh, cTiZy_pre, "", cTiZy, "")
                        If cErr_zy <> "" Then
                            Return cErr_zy
                        End If
                    End If

                    '======查找下一题（或结尾）：通过查找含有序号的段落=========
                    nEnd_ti = z_GetRangeEnd(oDocument_test, nParaCount0, nPara, cTxFgf, cTiFgf, cNoteId, cId_Xh)
                    If nEnd_ti = -1 Then    '没找到结尾
                        cErr_zy = z_TizyAdd("在组合题（题号" & cId_Xh & "）中，没有找到最后一道题的题序号。", _
                                                                   "", "", _
                                                                   cTiZy, "", "")
                        Return cErr_zy
                    End If
                    '-------------------------------------
                    cDaPara = ""    '未使用表格配套的答案
                    cTiDaFgf_zy_pre = cTiDaFgf_zy
                    cTiDaFgf_zy = ""
                    nTi = nTi + 1   ' 有一道题
                    If aDaColor IsNot Nothing Then '答案标识的用法：用（颜色标识 或 “每题一行”的方法）确定答案的位置；有答可查：严格规定“题号不能重复”。
                        cDaPara = z_ChecTiFgf_color(oDocument_test, cTiFgf, aDaColor, nPos_cur, nEnd_ti, cId_Xh)
                        ' The helper returns "" when it located the answer, so any other text is
                        ' replaced by a fixed message.
                        If cDaPara <> "" Then       '未确定答案
                            cDaPara = "没有找到本题答案！，可能是题标识有误，或答案颜色标识有误。"
                        End If

                    ElseIf aDaKeys IsNot Nothing Then '答案标识的用法：用（“答案标识符串”的方法）确定答案的位置；有答可查：严格规定“题号不能重复”。
                        cDaPara = z_ChecTiFgf_stri(oDocument_test, aDaKeys, nPos_cur, nEnd_ti, cId_Xh)
                        If cDaPara <> "" Then       '未确定答案
                            cDaPara = "没有找到本题答案！，可能是题标识有误，或答案标识有误。"
                        End If
                    ElseIf aDaLast IsNot Nothing Then '答案标识的用法：最后放答案 （默认为行首添加答案标识）；
                        '查找答案的开始位置（段落序号），把这个段落序号赋给：nPara_Daan_last
                        aTi_xhzy = z_SpliTiXh(cId_Xh)
                        ' For a number that splits into two parts, only the first part is matched
                        ' against the answer markers.
                        If aTi_xhzy IsNot Nothing AndAlso aTi_xhzy.Length = 2 Then
                            cTi_xh1 = aTi_xhzy(0)
                        Else
                            cTi_xh1 = cId_Xh

                        End If
                        '查找该题目的答案标识
                        nTmp = z_GetDaParaNum(oDocument_test, nPara_Daan_last + 1, nParaCount_all, cTi_xh1, cTiDaFgf_zy)
                        If nTmp > 0 Then
                            '修改最后的答案的开始段落，以便下一道题的查找
                            nPara_Daan_last = nTmp
                        Else     '没有找到答案标识时，不应该出错！答案全在后面的方式，与是否带有答案标识无关！
                            If cTiFgf = "0" OrElse Val(cTiFgf) > 0 Then  '题如果有标识
                                If cTiXh_pre IsNot Nothing AndAlso Val(cTiXh_pre) > 0 Then    ' 上一道题的序号存在
                                    If cTiXh_pre = cId_Xh Then
                                        cDaPara = "可能是题号有误（当前题的题号与上一题的题号重复了）。"
                                    ElseIf Val(cTiXh_pre) = Val(cId_Xh) - 1 Then
                                        cDaPara = "可能是本题的答案标识有误（注：答案标识必须在行首，且与题号一致。）"
                                        If nPara_Daan_last > 0 Then   '当答案与题不匹配时，定位到前一题的“答案开始标识”处，便于修改答案。
                                            nParagraph_cur = nPara_Daan_last
                                        End If
                                    Else
                                        cDaPara = "可能原因如下：" & vbCrLf & "    1. " & _
                                                  "可能是本题的答案标识有误（注：答案标识必须在行首，且与题号一致。）" & "； " & vbCrLf & "    2. " & _
                                                  "上一题的题号是" & cTiXh_pre & "，请核查该题内容，是否被误拆分成二道题了。"
                                    End If
                                Else    '序号空白，可能是因为WORD脚本不合实际要求，导致的错误：如，找到除首题前的第一个被加粗的序号时，被直接当前替换成正常形式的序号了。
                                    ' A single space keeps cDaPara non-empty, so the error path
                                    ' below still fires but adds no reason text.
                                    cDaPara = " "
                                End If
                            Else
                                cDaPara = "（注：每题答案标识必须在行首，且答案数量不小于题的数量。）"
                                If nPara_Daan_last > 0 Then   '当答案与题不匹配时，定位到前一题的“答案开始标识”处，便于修改答案。
                                    nParagraph_cur = nPara_Daan_last
                                End If
                            End If
                        End If

                    End If
                    ' The first question without an answer ends the whole check, so at most one
                    ' answer error is reported.
                    If cDaPara <> "" Then   '本题答案的判定出错！
                        If cTiFgf = "0" OrElse Val(cTiFgf) > 0 Then  '题如果有标识
                            cDaPara = "没有找到第" & nTi.ToString & "题（题号" & cId_Xh & "）的答案。" & cDaPara
                        Else
                            cDaPara = "没有找到第" & nTi.ToString & "题的答案。" & cDaPara
                        End If
                        cDaPara = z_TizyAdd(cDaPara, _
                                cTiZy_pre, cTiDaFgf_zy_pre, _
                                cTiZy, cTiDaFgf_zy, "")
                        If cErr_zy = "" Then
                            cErr_zy = cDaPara
                        Else
                            cErr_zy = cErr_zy & vbCrLf & Space(0) & cDaPara
                        End If

                        cTiXh_pre = ""
                        cTiZy_pre = ""
                        Return cErr_zy

                    End If
                    '-----
                    cTiXh_pre = cId_Xh
                    cTiZy_pre = cTiZy
                    cTiZy = ""

                    '记录题标识的位置，用于删除“题标识”
                    If aCurPos_ti Is Nothing Then
                        nCount_DaPara = 0
                    Else
                        nCount_DaPara = aCurPos_ti.Length
                    End If
                    ' The six arrays grow together, so index k in each describes the same
                    ' question; a nil array starts at index 0.
                    ReDim Preserve aCurPos_ti(nCount_DaPara)
                    aCurPos_ti(nCount_DaPara) = nPos_cur.ToString

                    ReDim Preserve aDaPos(nCount_DaPara)
                    aDaPos(nCount_DaPara) = nEnd_ti.ToString

                    ReDim Preserve aTxmc(nCount_DaPara)
                    aTxmc(nCount_DaPara) = cTxmc    '已判
                    ReDim Preserve aTiXh(nCount_DaPara)
                    '多比一的最后一道题的前一题的答案位置如果不作记录，会导致删除答案步骤，将前一题的尾段落删除！
                    aTiXh(nCount_DaPara) = nPara_Daan_last.ToString  '上一题的答案的位置
                    ReDim Preserve aCurPos_ti1(nCount_DaPara)
                    ' aCurPos_ti1 keeps the question number, while aTiXh, despite its name, keeps
                    ' an answer paragraph index.
                    aCurPos_ti1(nCount_DaPara) = cId_Xh

                    ReDim Preserve aTiIndeAtText_ti(nCount_DaPara)
                    ' nTx_ok is whatever z_GetTxmc left for the section this question belongs to.
                    aTiIndeAtText_ti(nCount_DaPara) = nTx_ok.ToString
                End If
            End If
        Next

        '================================

        If aCurPos_ti Is Nothing OrElse aCurPos_ti.Length <= 0 Then      '未找到题型  
            ' Reached when no paragraph held a question marker at the start of a line outside a
            ' table.
            cErr_noTi = "没有找到题标识。（注：‘每题标识’必须设置在行首）"
            If cErr_zy = "" Then
                cErr_zy = cErr_noTi
            Else
                cErr_zy = cErr_zy & vbCrLf & Space(0) & cErr_noTi
            End If

        Else
            If cErr_zy = "" Then
                d_CurNum = aCurPos_ti.Length - 1
                ' One row per recorded question. For example, three questions give d_CurNum = 2
                ' and a 3×6 table whose columns mirror the six arrays.
                ReDim aTiAndTx(d_CurNum, 5)
                For int_i As Integer = 0 To d_CurNum
                    aTiAndTx(int_i, 0) = aCurPos_ti(int_i)   ' 题标识欲删除的位置
                    aTiAndTx(int_i, 1) = aDaPos(int_i)       ' 本题的结尾位置
                    aTiAndTx(int_i, 2) = aTxmc(int_i)        ' 题型名称
                    aTiAndTx(int_i, 3) = aTiXh(int_i)
                    aTiAndTx(int_i, 4) = aCurPos_ti1(int_i)
                    aTiAndTx(int_i, 5) = aTiIndeAtText_ti(int_i)
                Next
            End If

        End If
        Return cErr_zy

    End Function
    ''' <summary>
    ''' Returns the paragraph text and sets IsInTable1 to True for table ranges. It never sets the
    ''' flag to False, so callers reset it first.
    ''' </summary>
    Private Shared Function z_GetParagText(ByVal oRange As Object, ByRef IsInTable1 As Boolean) As String
        Try
            ' A successful Cells access marks the range as inside a table; such text is returned
            ' raw, without the clipboard route.
            If oRange.Cells.Count >= 0 Then
                IsInTable1 = True
                Return oRange.Text
            End If
        Catch ex As Exception

        End Try
        Try
            ' Copy replaces whatever the user had on the clipboard, and Clipboard.GetText needs an
            ' STA thread; on any failure the plain Range text is returned instead.
            oRange.Copy()   '这种方法获取段落文字，对“表格形段落”更适应一些（换行比较规则；但对域的处理不完善！）。
            Return Clipboard.GetText
        Catch ex As Exception

            Return oRange.Text
        End Try

    End Function
    ''' <summary>
    ''' Builds a short excerpt for error messages. A trimmed line of more than 24 characters is cut
    ''' to 20 plus " ..." (a 30-character line becomes 24 characters), while lines of 21–24
    ''' characters are kept whole.
    ''' </summary>
    Private Shared Function z_GetTiZy(ByVal cLine1 As String) As Object
        Dim cTizy As String
        cTizy = cLine1.Trim
        If cTizy.Length > 24 Then
            Return cTizy.Substring(0, 20) & " ..."
        Else
            Return cTizy
        End If
    End Function
    ''' <summary>
    ''' Appends a "相关参照" block listing whichever of previous question, previous answer, current
    ''' question and current answer are non-empty, in that order, one per line. A non-empty cNote
    ''' follows after a blank line.
    ''' </summary>
    Private Shared Function z_TizyAdd(ByVal cErr_zy As String, ByVal cTizy_pre As String, ByVal cDazy_pre As String, ByVal cTizy_cur As String, ByVal cDazy_cur As String, ByVal cNote As String) As String
        Dim cZy_ck As String
        cZy_ck = ""

        If cTizy_pre IsNot Nothing AndAlso cTizy_pre <> "" Then
            If cZy_ck = "" Then
                cZy_ck = "前一题：" & cTizy_pre
            Else
                cZy_ck = cZy_ck & vbCrLf & "前一题：" & cTizy_pre
            End If
        End If

        If cDazy_pre IsNot Nothing AndAlso cDazy_pre <> "" Then
            If cZy_ck = "" Then
                cZy_ck = "前一题答案：" & cDazy_pre
            Else
                cZy_ck = cZy_ck & vbCrLf & "前一题答案：" & cDazy_pre
            End If
        End If

        If cTizy_cur IsNot Nothing AndAlso cTizy_cur <> "" Then
            If cZy_ck = "" Then
                cZy_ck = "当前题：" & cTizy_cur
            Else
                cZy_ck = cZy_ck & vbCrLf & "当前题：" & cTizy_cur
            End If
        End If

        If cDazy_cur IsNot Nothing AndAlso cDazy_cur <> "" Then
            If cZy_ck = "" Then
                cZy_ck = "当前题答案：" & cDazy_cur
            Else
                cZy_ck = cZy_ck & vbCrLf & "当前题答案：" & cDazy_cur
            End If
        End If

        If cZy_ck <> "" Then
            cErr_zy = cErr_zy & vbCrLf & "相关参照：" & vbCrLf & cZy_ck
        End If
        If cNote IsNot Nothing AndAlso cNote <> "" Then
            cErr_zy = cErr_zy & vbCrLf & vbCrLf & cNote
        End If
        Return cErr_zy
    End Function
    ''' <summary>
    ''' Returns "" when the current number follows the previous one, and a duplicate or gap message
    ''' with excerpts otherwise. The current number's first part is compared with the previous
    ''' number's last part.
    ''' </summary>
    Private Shared Function z_ChecXhSort(ByVal cXh_pre As String, ByVal cXh_cur As String, ByVal cTizy_pre As String, ByVal cDazy_pre As String, ByVal cTizy1 As String, ByVal cDazy1 As String) As String
        Dim cErr_zy As String = ""
        Dim cNote As String = "提示：如果不需要效验‘连续序号’，请在‘导入Word试题文件’对话框中按‘高级设置’键，重新设置效验项。"
        Dim c_n0 As String
        Dim n_pre As String

        Dim aTiXhZy As String() = z_SpliTiXh(cXh_cur)
        If aTiXhZy IsNot Nothing AndAlso aTiXhZy.Length = 2 Then
            c_n0 = aTiXhZy(0)
        Else

            c_n0 = cXh_cur
        End If

        aTiXhZy = z_SpliTiXh(cXh_pre)
        If aTiXhZy IsNot Nothing AndAlso aTiXhZy.Length = 2 Then
            n_pre = aTiXhZy(1)
        Else

            n_pre = cXh_pre
        End If

        ' With no previous or current number (the first question in a section), there is nothing
        ' to compare.
        If n_pre Is Nothing Or n_pre = "" Then Return ""
        If c_n0 Is Nothing Or c_n0 = "" Then Return ""

        ' Val reads the leading numeric part, so "7" followed by "8" passes, while "7" followed by
        ' "9" falls through to the error.
        If Val(c_n0) - Val(n_pre) = 1 Then Return ""

        ' Equal text (for example "6" then "6") is reported as a duplicate.
        If n_pre = c_n0 Then
            cErr_zy = "发现了重复序号（序号值是 " & c_n0 & "）。"
            Return z_TizyAdd(cErr_zy, cTizy_pre, cDazy_pre, cTizy1, cDazy1, cNote)

        End If

        Dim a_Chr As Integer
        Dim b_Chr As Integer

        cErr_zy = "题序号不连续（前一题序号是 " & n_pre & "，当前题序号是 " & c_n0 & "）。"

        ' 48–57 are the character codes of the digits 0–9, so the tests below ask whether a number
        ' ends in a non-digit suffix.
        a_Chr = AscW(c_n0.Substring(c_n0.Length - 1))
        b_Chr = AscW(n_pre.Substring(n_pre.Length - 1))
        ' For example, "5" then "5a": the current number is the previous one plus one non-digit
        ' character, so it is accepted.
        If c_n0.Length = n_pre.Length + 1 Then
            '结尾部分可能是“-2”、“-3”等形式
            If a_Chr < 48 OrElse a_Chr > 57 Then
                If c_n0.Substring(0, c_n0.Length - 1) = n_pre Then
                    Return ""
                End If
            End If
        End If

        ' For example, "5a" then "6": stripping the previous suffix leaves 5, which the current
        ' number follows.
        If n_pre.Length = c_n0.Length + 1 Then
            '结尾部分可能是“-2”、“-3”等形式
            If b_Chr < 48 OrElse b_Chr > 57 Then
                If Val(c_n0) - Val(n_pre.Substring(0, n_pre.Length - 1)) = 1 Then
                    Return ""
                End If
            End If
        End If
        ' For example, "5a" then "5b": both end in a non-digit and their stripped parts have equal
        ' values.
        If c_n0.Length = n_pre.Length Then
            '结尾部分可能是“-2”、“-3”等形式
            If a_Chr < 48 OrElse a_Chr > 57 Then
                If b_Chr < 48 OrElse b_Chr > 57 Then
                    If Val(c_n0.Substring(0, c_n0.Length - 1)) = Val(n_pre.Substring(0, n_pre.Length - 1)) Then
                        Return ""
                    End If
                End If
            End If
        End If

        Return z_TizyAdd(cErr_zy, cTizy_pre, cDazy_pre, cTizy1, cDazy1, cNote)
    End Function
#End Region
End Class
