' Prepares Word documents for import by splitting each item into a question file and an answer
' file. The answer file is copied from a template, and the answer is taken either from a separate
' test document or lifted out of the question by colour or by keywords. z_SavTiandDa and
' z_SavTiandDa_in drive this through z_ModiTi, z_SetDocFormat and z_SavTiOrDa, and return "" once
' the shared flag zl_WordOk is False. A font size nFs is passed by reference through the steps,
' and each later source fills it only while it is still 0. z_CheckXh and z_CutXh measure and
' delete the leading question number of the first paragraph.
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2



Partial Public Class modWordInput
    '文档格式化
    Public Const conXhLen_max = 17
    Private Shared zc_NoteId As String = ""
    '保存编号尾字符"."和"、"
    Private Shared za_IdEndChar() As String = New String() {"．", ".", "、"}
    ''' <summary>
    ''' Hyphen, dash and tilde characters in both half-width and full-width forms.
    ''' </summary>
    Private Shared za_LinkChr() As String = New String() {"-", "－", "—", "~", "～"}
    ''' <summary>
    ''' Both save functions test this after z_SetDocFormat and z_SavTiOrDa and return an empty
    ''' string as soon as it is False.
    ''' </summary>
    Public Shared zl_WordOk As Boolean = True      'W是否出错
    Private Shared za_SuperPara() As String = Nothing        '超级参数
    ''' <summary>
    ''' Stays False until z_GetSuperPara runs.
    ''' </summary>
    Private Shared zl_ChecCell_tx As Boolean = False


    ''' <summary>
    ''' Only a seventh parameter equal to "0" turns cell checking off; a missing list, a list
    ''' shorter than seven, or any other value turns it on.
    ''' </summary>
    Public Shared Sub z_GetSuperPara()
        za_SuperPara = claPriPara.z_Get_WordInpu_1()
        If Not za_SuperPara Is Nothing AndAlso za_SuperPara.Length >= 7 Then
            If za_SuperPara(6) = "0" Then
                zl_ChecCell_tx = False
            Else
                zl_ChecCell_tx = True
            End If
        Else
            zl_ChecCell_tx = True
        End If
    End Sub

    ''' <summary>
    ''' Target path handed to z_SavTiOrDa for the question document; nothing here assigns it, so it
    ''' must be set before either save function runs.
    ''' </summary>
    Public Shared zc_TiFile As String = Nothing
    ''' <summary>
    ''' Reassigned on every save call to the answer file just created, so the answer is saved to the
    ''' copy that was opened.
    ''' </summary>
    Private Shared zc_DaFile As String = Nothing
    '20181108机打,"答案规则",保存题目和答案,返回题目文本
    'oDocument_test用于测试"答案："的字体格式,cTxFgf,字体分隔符
    Public Shared Function z_SavTiandDa(ByVal oDocument_ti As Object, ByVal cFile_da As String, ByVal nDelStart As Integer, _
    ByRef nDaOk As Integer, ByRef cDa As String, ByVal aDaLast() As String, _
    ByVal nDaParaNum As Integer, ByVal oDocument_test As Object, ByRef nFs As Integer, _
    ByVal cTxFgf As String, ByVal cTiXh As String) As String
        ' Cleans and saves the question first, then creates and opens the answer file and fills it
        ' from the test document; the question text is returned even when no answer is found.
        Dim cTi As String
        Dim oDocument_da As Object
        Dim nFs_da As Integer
        Dim nFs_ti As Integer
        Dim aTiXh() As String
        '清除题目开始的回车符
        z_ModiTi(oDocument_ti, nDelStart, nFs)
        '取“题型标题”的分隔符
        aTiXh = z_SpliTiXh(cTiXh)
        If Not aTiXh Is Nothing AndAlso aTiXh.Length = 2 Then
            nFs_ti = 0
            z_ChecTiXh_in(oDocument_ti, nFs_ti)
            ' A size from the heading is used only when z_ModiTi left nFs at 0.
            If nFs = 0 AndAlso nFs_ti > 0 Then
                nFs = nFs_ti
            End If
        End If
        z_SetDocFormat(oDocument_ti, 0)
        If Not zl_WordOk Then Return ""
        cTi = z_SavTiOrDa(oDocument_ti, zc_TiFile)    '调试信息：z_SavTiandDa-1
        If Not zl_WordOk Then Return ""
        oDocument_test.Activate()
        z_CreaDocFile(cFile_da)
        zc_DaFile = cFile_da
        oDocument_da = oDocument_test.Application.Documents.Open(cFile_da, , False)
        ' Documents.Open makes the new answer document active, so the test document is activated
        ' again before z_FindDaFromTest searches it.
        oDocument_test.Activate()
        nFs_da = 0
        nDaOk = z_FindDaFromTest(oDocument_da, cDa, aDaLast, nDaParaNum, oDocument_test, cTxFgf, nFs_da, cTiXh)
        ' The answer's font size counts only when an answer was found and nothing earlier set nFs.
        If nDaOk > 0 AndAlso nFs = 0 AndAlso nFs_da > 0 Then
            nFs = nFs_da
        End If
        Return cTi
    End Function

    '统一排版
    Public Shared Function z_SavTiandDa_in(ByVal oDocument_ti As Object, ByVal cFile_da As String, _
    ByVal nDelStart As Integer, ByRef nDaOk As Integer, ByRef cDa As String, _
    ByVal aDaRGB() As Integer, ByVal aDaKeys() As String, ByRef nFs As Integer, _
    ByVal nFlag As Integer, ByVal cTiXh As String) As String
        ' The answer is extracted from the question document itself, formatted and saved before
        ' the question. The question is formatted and saved last, so its saved text reflects what
        ' remains after the extraction.
        Dim oDocument_da As Object
        Dim cfirst_line As String '解答题首行
        Dim sr As IO.StringReader
        Dim c As String
        Dim nSeri As Integer
        Dim nSeri_ReadLine As Integer
        Dim aTiXh() As String
        Dim nFs_ti As Integer
        '排版大致如下，先修改题目
        '清除题目开始的回车符，并取得字号
        z_ModiTi(oDocument_ti, nDelStart, nFs)
        z_CreaDocFile(cFile_da)         '会创建文件或清空文件 
        zc_DaFile = cFile_da
        oDocument_da = oDocument_ti.Application.Documents.Open(cFile_da, , False)
        oDocument_ti.Activate()
        ' A colour list takes precedence over keywords; with neither, nDaOk keeps the value the
        ' caller passed in.
        If Not aDaRGB Is Nothing AndAlso aDaRGB.Length > 0 Then
            nDaOk = z_FindDaFormColor(oDocument_ti, aDaRGB, oDocument_da, cTiXh)
        ElseIf (Not aDaKeys Is Nothing AndAlso aDaKeys.Length > 0) Then
            nDaOk = z_FindDaFromKeys(oDocument_ti, aDaKeys, oDocument_da, cTiXh)
        End If
        '再试算字号
        z_SetDocFormat(oDocument_da, 0)
        If Not zl_WordOk Then Return ""
        cDa = z_SavTiOrDa(oDocument_da, zc_DaFile)    '调试信息：z_SavTiandDa_in
        If Not zl_WordOk Then Return ""
        If nDaOk > 0 AndAlso nFs = 0 Then
            cfirst_line = ""
            sr = New IO.StringReader(cDa)
            ' Skips blank lines: for cDa "\r\n   \r\nAnswer text", the loop ends on "Answer text";
            ' if every line is blank, ReadLine returns Nothing and cfirst_line stays "".
            Do
                c = sr.ReadLine
                If c Is Nothing Then
                    Exit Do
                Else
                    cfirst_line = c.Trim
                End If
            Loop While cfirst_line.Length = 0
            sr.Close()
            ' Lines shorter than four characters are not analysed, so nFs stays 0.
            If cfirst_line.Length >= 4 Then
                nSeri = -1
                nSeri_ReadLine = 0
                nFs = z_GetFs(cfirst_line, nSeri, nSeri_ReadLine)
            End If
        End If
        aTiXh = z_SpliTiXh(cTiXh)
        ' nFlag = 1 forces the heading check even when cTiXh does not split into two parts.
        If nFlag = 1 OrElse (Not aTiXh Is Nothing AndAlso aTiXh.Length = 2) Then
            nFs_ti = 0
            z_ChecTiXh_in(oDocument_ti, nFs_ti)
            If nFs = 0 AndAlso nFs_ti > 0 Then
                nFs = nFs_ti
            End If
        End If
        z_SetDocFormat(oDocument_ti, 0)
        If Not zl_WordOk Then Return ""
        Return z_SavTiOrDa(oDocument_ti, zc_TiFile)    '调试信息：z_SavTiandDa_in
    End Function
    ''' <summary>
    ''' Copies the template document into cFile. A missing template or a failed copy only shows a
    ''' message box and does not throw, so callers go on to open cFile regardless.
    ''' </summary>
    Public Shared Sub z_CreaDocFile(ByVal cFile)
        Dim cFile_TempDocFile1, cTemDir As String
        Dim cEor_show As String

        cFile_TempDocFile1 = modLjwjManager.z_GetFjybFName("Word文档.doc")
        cTemDir = modLjwjManager.z_GetFjybPath()
        cFile_TempDocFile1 = cTemDir & "\" & cFile_TempDocFile1


        If IO.File.Exists(cFile_TempDocFile1) Then
            cEor_show = modFileSystem.FileSysOperation(cFile_TempDocFile1, CStr(cFile), DatumOperDetail.CopyFile, True)
            If cEor_show <> "" Then
                System.Windows.Forms.MessageBox.Show(cEor_show, "意外错误：z_CreaDocFile", System.Windows.Forms.MessageBoxButtons.OK)
            End If
        Else
            System.Windows.Forms.MessageBox.Show(cFile_TempDocFile1 & " 不存在。", "意外错误：z_CreaDocFile", System.Windows.Forms.MessageBoxButtons.OK)
        End If

    End Sub

    ''' <summary>
    ''' True when the range spans at most one character, e.g. Start 10 and End 11 for a paragraph
    ''' holding only its mark.
    ''' </summary>
    Public Shared Function z_IsEmptyRange(ByVal oParaRange) As Boolean
        Dim zl_re As Boolean = False
        If oParaRange.End - oParaRange.Start <= 1 Then
            zl_re = True
        End If
        Return zl_re
    End Function
    '去掉最上面全为空格的空行
    Public Shared Sub z_CutTopSpace(ByVal oActiveDoc1)
        Dim nEndPos, nEndPos_empty, nStartPos As Integer
        Dim nDeltaUnderline, nchr As Integer
        Dim nCheck As Integer
        Dim cText As String

        nStartPos = oActiveDoc1.Range.Start
        nEndPos = oActiveDoc1.Range.End
        nEndPos_empty = 0
        If nEndPos > nStartPos + 1 Then
            ' The upper bound leaves out the document's final character, its closing paragraph
            ' mark.
            For nDeltaUnderline = 1 To nEndPos - (nStartPos + 1)
                nCheck = nStartPos + nDeltaUnderline
                ' Stops at the first underlined character, so underlined spaces such as fill-in
                ' blanks are kept.
                If oActiveDoc1.Range(nCheck - 1, nCheck).Underline <> 0 Then Exit For
                cText = oActiveDoc1.Range(nStartPos, nCheck).Text
                ' Stops when the range text length differs from the number of characters counted.
                If cText Is Nothing OrElse cText.Length <> nDeltaUnderline Then
                    Exit For
                End If
                nchr = AscW(cText.Substring(cText.Length - 1))
                If nchr <> 32 AndAlso nchr <> 12288 Then Exit For
                nEndPos_empty += 1
            Next
            If nEndPos_empty > 0 Then
                oActiveDoc1.Application.Selection.Start = nStartPos
                oActiveDoc1.Application.Selection.End = nStartPos + nEndPos_empty
                oActiveDoc1.Application.Selection.Delete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes any automatic list number, then leading spaces, then the typed number. It can also
    ''' drop the trailing part of the first line and finally removes empty paragraphs at the top.
    ''' </summary>
    Public Shared Sub z_CutXh(ByVal oActiveDoc1 As Object, ByRef nFs As Integer, ByVal nFlag As Integer)
        Dim aFs_end() As Integer
        Dim line1, line1_new As String
        Dim bl_Ok As Boolean
        Dim nXhEndPos As Integer
        Dim oParaRange As Object
        Dim ex As Exception
        Dim cDeltaStart_da As String
        Dim nPos_end_end As Integer

        Try
            ' A paragraph without automatic numbering makes this fail; the exception is swallowed
            ' and the paragraph is left unchanged.
            oActiveDoc1.Paragraphs(1).SelectNumber()
            oActiveDoc1.Application.Selection.Delete()
        Catch ex
        End Try


        '''''''''''''''''''''删除试题前面的空行
        oActiveDoc1.Application.Selection.Start = 0
        oActiveDoc1.Application.Selection.End = 0
        z_CutTopSpace(oActiveDoc1)

        '找出试题中的首行，确定题号
        oParaRange = oActiveDoc1.Paragraphs(1).Range
        bl_Ok = False
        line1 = z_GetParagText(oParaRange, bl_Ok)
        If Not bl_Ok Then
            If line1 Is Nothing OrElse line1.Trim = "" Then
                Exit Sub
            End If
            ' The returned count is measured from the start of the line, which matches the
            ' selection collapsed to position 0.
            nXhEndPos = z_CheckXh(line1, nFs)
            Try
                If nXhEndPos > 0 Then            '第一题中，“题号”的终止位置
                    ' Unit 1 is characters and extend mode 1 extends the selection, so the first
                    ' nXhEndPos characters are selected and deleted.
                    oActiveDoc1.Application.Selection.MoveRight(1, nXhEndPos, 1)
                    oActiveDoc1.Application.Selection.Delete()
                    z_CutTopSpace(oActiveDoc1)
                Else
                    oActiveDoc1.Application.Selection.End = oActiveDoc1.Application.Selection.Start
                End If
            Catch ex
                nXhEndPos = 0
            End Try
            '切割题型段落
            line1_new = line1.TrimEnd
            aFs_end = z_CutFs_end(line1_new)
            If Not aFs_end Is Nothing Then
                ' nFs is raised to the size found at the line end, never lowered.
                If nFs < aFs_end(0) Then
                    nFs = aFs_end(0)
                End If
            End If
            If nFlag = 0 Then
                If Not aFs_end Is Nothing Then
                    ' Count of characters between line1_new's end and the paragraph mark. For
                    ' "Question  \r" with line1_new "Question", it is 10 − 8 = 2. They are deleted
                    ' leftward from just before the mark, so the mark stays and the earlier
                    ' deletion at the line start does not shift the positions.
                    nPos_end_end = line1.TrimEnd(ChrW(13), ChrW(10)).Length - line1_new.Length    '分值及末尾空格的字数（段落标记不删）
                    cDeltaStart_da = oActiveDoc1.Paragraphs(1).Range.End
                    oActiveDoc1.Application.Selection.Start = cDeltaStart_da - 1
                    oActiveDoc1.Application.Selection.End = cDeltaStart_da - 1
                    oActiveDoc1.Application.Selection.MoveLeft(1, nPos_end_end, 1)
                    oActiveDoc1.Application.Selection.Delete()
                    oActiveDoc1.Application.Selection.Start = 0
                    oActiveDoc1.Application.Selection.End = 0
                End If
            End If
            z_DeleEmptyPara_Top(oActiveDoc1)
        End If
    End Sub

    ''' <summary>
    ''' Returns how many leading characters of cLine1, counting leading whitespace, form the
    ''' question number. If the number is followed only by whitespace before the size token found by
    ''' z_GetFs, the token is included; otherwise it stops right after the numbering character.
    ''' </summary>
    Public Shared Function z_CheckXh(ByVal cLine1 As String, ByRef nFs As Integer) As Integer
        Dim nXhEndPos As Integer = 0              '“题号”的终点
        Dim nPos_XhBegen As Integer
        Dim cLine1_xhPocess As String
        Dim cXxx As String
        Dim nFs_xh As Integer
        Dim nIndex_first As Integer       '查找编号初始点
        Dim nIndex_xh As Integer
        Dim nLenNoXh As Integer        '空格和（可能的）编号的长度
        Dim cHasSpace_First As String     '空格和推测题型号之间夹杂

        '清除行首空格(不变)   第一题中，“题号”的起始和终止位置。        
        cLine1_xhPocess = cLine1.TrimStart
        nPos_XhBegen = cLine1.Length - cLine1_xhPocess.Length   '空格长度
        ' Only the first conXhLen_max (17) characters are analysed, or the whole trimmed line when
        ' it is shorter.
        If conXhLen_max > cLine1_xhPocess.Length Then   '防止越界
            nIndex_first = cLine1_xhPocess.Length
        Else
            nIndex_first = conXhLen_max
        End If
        cXxx = cLine1_xhPocess.Substring(0, nIndex_first)
        nIndex_first = -1              '查找编号初始点
        nFs_xh = 0          '题号的字号
        nFs = z_GetFs(cXxx, nIndex_first, nFs_xh)  '分析字号
        ' Shifts the position from the trimmed text back into cLine1 coordinates.
        If nIndex_first > 0 Then
            nIndex_first = nIndex_first + nPos_XhBegen
        End If

        ' When the distance from the trimmed start equals nFs_xh, the size token itself starts the
        ' line and ends the number.
        If (nIndex_first - nPos_XhBegen = nFs_xh) Then      '题号不含编号
            Return nIndex_first
        End If

        '“题号”的起始和终止位置  
        nIndex_xh = -1
        z_GetXh(cLine1_xhPocess, nIndex_xh)
        If nIndex_xh <= 0 Then
            Return nXhEndPos
        End If
        ' End just past the numbering character, e.g. 2 leading spaces and nIndex_xh = 1 give 4.
        nLenNoXh = nPos_XhBegen + nIndex_xh + 1      '空格和（可能的）编号总长度
        cHasSpace_First = CStr(nIndex_first - nFs_xh - nLenNoXh)
        ' Example: nIndex_first 9, nFs_xh 4 and nLenNoXh 4 give a gap of 1. If cLine1(4) is
        ' whitespace the result is 9; otherwise it is 4.
        If CDbl(cHasSpace_First) >= 0 AndAlso cLine1.Substring(nLenNoXh, CInt(cHasSpace_First)).Trim = "" Then
            nXhEndPos = nIndex_first
        Else
            nXhEndPos = nLenNoXh
        End If
        Return nXhEndPos
    End Function

End Class
