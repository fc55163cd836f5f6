' Checks Word exam-paper files and sets up the data for importing them, driving a single Word
' instance, zo_WordApp, through late-bound calls. z_ChecTiFgf opens a file and runs
' modWordInput.z_ChecTiFgf0 on it. If problems are found, it shows them in a retry/skip/skip-all
' dialog and loops until the check passes or the user skips. When Word cannot be reached or
' recreated, zl_WordOk is set to False, and later callers rely on that flag. The other helpers
' build answer-marker arrays from the form controls, switch panels, write a summary log, move
' processed files, query for duplicates, and create new documents by inserting a file or pasting a
' copied range.
Imports dllEvrerel_cj.modRichText
Imports dllEvrerel_cj.modWordDocument
Imports dllEvrerel_cj.Enums
Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namStrings
Imports dllEvrerel_cj.modFileSystem
Imports System.IO
Imports dllEvrerel_cj2
Imports dllEvrerel_cj2.modRepeatCheck

Partial Public Class forWordInput
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Returns "" when the file passes the check, otherwise the last problem text; if the file
    ''' cannot be opened, oDocument_test is Nothing and a fixed message is returned. nIgnoreAll is
    ''' shared across calls: once it is 1, later failing files return at once without a dialog.
    ''' </summary>
    Private Function z_ChecTiFgf(ByRef oDocument_test As Object, cTxFgf1 As String, cTiFgf1 As String, ByRef aTiAndTx1(,) As String, aDaColor1() As Integer, aDaKeys1() As String, aDaLast1() As String, cNoteId As String, cFile_test As String, ByRef nIgnoreAll As Integer) As String
        Dim cClewMess As String = ""

        Try
            oDocument_test = zo_WordApp.Documents.Open(cFile_test, , False)
        Catch ex As Exception
            oDocument_test = Nothing
            Return "不能打开文件。"
        End Try

        ' Runs once per call, before the Lab1 loop, so retries do not repeat it.
        z_ReplToEnter(oDocument_test)

Lab1:
        ' Reset on every pass, so a retry never reuses the paragraph index from an earlier check.
        Dim nDaRegions As Integer = 0
        cClewMess = modWordInput.z_ChecTiFgf0(oDocument_test, cTxFgf1, cTiFgf1, aTiAndTx1, aDaColor1, aDaKeys1, aDaLast1, texNoteId.Text.Trim, nDaRegions)
        If cClewMess = "" Then
            Return ""
        End If
        If nIgnoreAll = 1 Then Return cClewMess
        If modWordInput.zl_WordOk = False Then
            Return cClewMess
        End If

        ' The caret goes to the document start and moves down nDaRegions paragraphs (unit 4 is
        ' Word's paragraph unit); then that paragraph's range is selected so the user sees where
        ' the problem is.
        If nDaRegions > 0 Then
            '将excel文件关闭后，下面的语句报错。
            oDocument_test.Application.Selection.Start = 0
            oDocument_test.Application.Selection.End = 0
            zo_WordApp.Selection.MoveDown(4, nDaRegions)
            Dim oP As Object = oDocument_test.Paragraphs(nDaRegions).Range
            oDocument_test.Application.Selection.Start = oP.Start
            oDocument_test.Application.Selection.End = oP.End
        End If

        ' Setting normal (0) before minimized (2) makes Word visible but minimized, which matches
        ' the help text pointing to the bottom of the screen.
        zo_WordApp.WindowState = 0
        zo_WordApp.Visible = True
        zo_WordApp.WindowState = 2

        Dim cMess1 As String = "在考试卷文件中提取试题和答案时问题如下："
        Dim cHelpMess As String = "注：当前文件已经由 Word 打开，见屏幕底部状态栏。" & vbNewLine & _
                       "更正上述问题后，按【重试】键，重新录入该文件。" & vbNewLine & _
                       "按【跳过】键，忽略该文件，继续录入下一个考试卷文件。" & vbNewLine & _
                       "按【全部跳过】键，忽略该文件，并在录入后面的文件时，自动跳过所有发现问题的文件。"
        Dim cMess2 As String = vbNewLine & Path.GetFileName(cFile_test) & vbNewLine & vbNewLine & cClewMess
        Dim aButName() As String = {"全部跳过", "跳过", "重试"}

        Dim oForm As forCommMess2
        oForm = New forCommMess2("提示", cMess1, cMess2, cHelpMess, aButName)
        ' Leaves the bottom pane of the splitter 104 pixels tall.
        oForm.SplitContainer2.SplitterDistance = oForm.SplitContainer2.Height - 100 - 4
        oForm.ShowDialog()
        ' Button numbers follow aButName order, so 1 is skip-all and 3 is retry.
        If oForm.zn_ButClickNum = 1 Then
            nIgnoreAll = 1
        End If

        ' Hiding Word throws if the user closed Word while the dialog was open. In that case a new
        ' instance replaces zo_WordApp; if that also fails, zl_WordOk is cleared and the loop
        ' ends.
        Try
            zo_WordApp.Visible = False
        Catch ex As Exception
            zo_WordApp = Nothing
            If z_NewWordAppli(zo_WordApp) = False Then
                zl_WordOk = False
                Return cClewMess
            End If
        End Try

        Try
            ' When documents are still open, a retry saves the user's edits before rechecking.
            ' When none are open, the user closed the file, so it is reopened only for a retry.
            If zo_WordApp.Documents.Count > 0 Then
                If oForm.zn_ButClickNum = 3 Then oDocument_test.Save()
            Else
                oDocument_test = Nothing
                If oForm.zn_ButClickNum = 3 Then oDocument_test = zo_WordApp.Documents.Open(cFile_test, , False)
            End If
        Catch ex As Exception
            zl_WordOk = False
            Return cClewMess
        End Try

        ' Jumps back to rerun the check on the saved or reopened document.
        If oForm.zn_ButClickNum = 3 Then GoTo Lab1
        Return cClewMess
    End Function

    ''' <summary>
    ''' The file name header is added only when the existing list cErrMess1 is empty. For example,
    ''' with cErrMess1 = "", the result is newline, cFName, newline, message, newline. With a
    ''' non-empty list, the result is only the message and a newline.
    ''' </summary>
    Private Function z_GetErrMess(cFName As String, cErrMess1 As String, cMess_new As String) As String
        'cErrMess1: 现有的故障清单；
        Dim cSpace As String = Space(0)

        If cErrMess1 = "" Then
            Return vbNewLine & cFName & vbNewLine & cSpace & cMess_new & vbNewLine
        Else
            Return cSpace & cMess_new & vbNewLine
        End If
    End Function

    ''' <summary>
    ''' A return value of True means a duplicate was found. lRepeatCheck tells the caller whether a
    ''' check could run: when z_GetRepeaTiSQL_sy gives Nothing, no query is made and both outputs
    ''' are False.
    ''' </summary>
    Private Function z_IsRepeat(oWj8RowV As DataRowView, cBmc As String, cText As String, cTiBt As String, ByRef lRepeatCheck As Boolean) As Boolean
        Dim vReturn As String
        Dim cSQL As String

        Dim oWj5View As DataView = GetWj5View(oWj8RowV("xxkbh"))

        Dim cDocKeys As String = z_GetDocKeys_sy(cText)

        cSQL = z_GetRepeaTiSQL_sy(cBmc, "", cDocKeys)

        If cSQL Is Nothing Then
            lRepeatCheck = False
            Return False
        End If

        lRepeatCheck = True
        vReturn = claDatumBusi.GetXmTbScalar(oWj8RowV, cSQL)
        ' Any non-empty scalar from the query counts as a duplicate.
        If vReturn Is Nothing OrElse vReturn = "" Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each row holds four text columns. Rows whose column 0 is Nothing are skipped. Columns 0 to 2
    ''' are summed with Val, so non-numeric text adds 0, and aLogNum(3) counts the rows kept. For
    ''' example, rows ("10","8","2",a) and ("5","5","0",b) give totals 15, 13 and 2, with 2 files.
    ''' </summary>
    Private Function z_SaveInputLog(aInputLog(,) As String, cFPath As String, cFolder As String) As String
        If aInputLog Is Nothing OrElse aInputLog.GetLength(0) <= 0 Then
            Return "数组参数有误"
        End If

        Dim cInputLog As String = ""
        Dim aLogNum(3) As Integer
        Dim cLogFile As String = cFPath & "\" & cFolder & "\_录入试题记录.txt"
        cLogFile = UniqueFile(cLogFile)

        Dim n As Integer
        For n = 0 To aInputLog.GetLength(0) - 1
            If aInputLog(n, 0) Is Nothing Then Continue For
            cInputLog &= aInputLog(n, 0) & "; " & aInputLog(n, 1) & "; " & aInputLog(n, 2) & "; " & aInputLog(n, 3) & vbNewLine
            aLogNum(0) += Val(aInputLog(n, 0))
            aLogNum(1) += Val(aInputLog(n, 1))
            aLogNum(2) += Val(aInputLog(n, 2))
            aLogNum(3) += 1
        Next

        ' Nothing is written when every row was skipped, yet "" is still returned.
        If Not (cInputLog = "") Then
            cInputLog = "试题总数: " & aLogNum(0).ToString & ";  录入题数: " & aLogNum(1).ToString & ";  重复题数: " & aLogNum(2).ToString & ";  文件数量: " & aLogNum(3).ToString & vbNewLine & vbNewLine & "清单：" & vbNewLine & cInputLog & vbNewLine
            StrToFile(cInputLog, cLogFile, False)
        End If

        Return ""
    End Function

    ''' <summary>
    ''' An empty cFolder means no move and "". Otherwise the file is cut into cFPath\cFolder under
    ''' its own name, and the result of FileSysOperation is returned.
    ''' </summary>
    Private Function z_MoveFile(cFile As String, cFPath As String, cFolder As String) As String
        If cFolder = "" Then Return ""

        Dim cFile1 As String = Path.GetFileName(cFile)
        Dim cFile2 As String = cFPath & "\" & cFolder & "\" & cFile1

        Return FileSysOperation(cFile, cFile2, DatumOperDetail.Cut_File_25, True)
    End Function

    ''' <summary>
    ''' Exactly one of the colour and keyword panels is shown, chosen by radDaColor.
    ''' </summary>
    Private Sub z_DaPanSet()
        If radDaColor.Checked Then
            panDaColor.Visible = True
            panDaKeys.Visible = False
        Else
            panDaColor.Visible = False
            panDaKeys.Visible = True
        End If
    End Sub

    ' 答案位置设置面板或按钮的可见状态。
    Private Sub z_DaWzVisiSet()
        ' Index 1 applies only while the combo is visible. It shows the last-position panel and
        ' hides both marker panels; every other case restores the same choice z_DaPanSet makes.
        If comDaPosition.SelectedIndex = 1 AndAlso comDaPosition.Visible Then
            panDaId.Visible = False
            panDaLast.Visible = True

            panDaColor.Visible = False
            panDaKeys.Visible = False
        Else
            panDaId.Visible = True
            panDaLast.Visible = False

            If radDaColor.Checked Then
                panDaColor.Visible = True
                panDaKeys.Visible = False
            Else
                panDaColor.Visible = False
                panDaKeys.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Element 0 is a flag from cheDaIsEnd_color (1 or 0). Each button colour whose value is not
    ''' negative is appended in button order. For example, if only buttons 1 and 3 give valid
    ''' values, the result is {flag, c1, c3}. With no valid colour, the result is Nothing.
    ''' </summary>
    Private Function z_GetDaColorArr() As Integer()
        Dim aDaColor As Integer() = Nothing
        If Not radDaColor.Checked Then
            Return Nothing
        End If

        Dim n As Integer = -1

        n += 1
        ReDim aDaColor(0)
        If Me.cheDaIsEnd_color.Checked Then
            aDaColor(0) = 1
        Else
            aDaColor(0) = 0
        End If

        Dim nColor As Integer
        nColor = modWordInput.z_GetWordColorVal(butColor1.BackColor)
        If nColor >= 0 Then
            n += 1
            ReDim Preserve aDaColor(n)
            aDaColor(n) = nColor
        End If
        nColor = modWordInput.z_GetWordColorVal(butColor2.BackColor)
        If nColor >= 0 Then
            n += 1
            ReDim Preserve aDaColor(n)
            aDaColor(n) = nColor
        End If
        nColor = modWordInput.z_GetWordColorVal(butColor3.BackColor)
        If nColor >= 0 Then
            n += 1
            ReDim Preserve aDaColor(n)
            aDaColor(n) = nColor
        End If
        nColor = modWordInput.z_GetWordColorVal(butColor4.BackColor)
        If nColor >= 0 Then
            n += 1
            ReDim Preserve aDaColor(n)
            aDaColor(n) = nColor
        End If
        If aDaColor.Length = 1 Then aDaColor = Nothing
        Return aDaColor
    End Function

    ''' <summary>
    ''' Same layout as the colour array, but element 0 is always "1" and the trimmed non-empty texts
    ''' follow. If all four are empty, the result is Nothing.
    ''' </summary>
    Private Function z_GetDaKeysArr() As String()
        Dim aDaKeys As String() = Nothing
        If Not radDaKeys.Checked Then
            Return Nothing
        End If

        Dim n As Integer = -1

        n += 1
        ReDim aDaKeys(0)
        aDaKeys(0) = "1"

        If texDaStart1.Text.Trim.Length > 0 Then
            n += 1
            ReDim Preserve aDaKeys(n)
            aDaKeys(n) = texDaStart1.Text.Trim
        End If
        If texDaStart2.Text.Trim.Length > 0 Then
            n += 1
            ReDim Preserve aDaKeys(n)
            aDaKeys(n) = texDaStart2.Text.Trim
        End If
        If texDaStart3.Text.Trim.Length > 0 Then
            n += 1
            ReDim Preserve aDaKeys(n)
            aDaKeys(n) = texDaStart3.Text.Trim
        End If
        If texDaStart4.Text.Trim.Length > 0 Then
            n += 1
            ReDim Preserve aDaKeys(n)
            aDaKeys(n) = texDaStart4.Text.Trim
        End If
        If aDaKeys.Length = 1 Then aDaKeys = Nothing
        Return aDaKeys
    End Function

    Private Sub z_TiTypeSet()
        If Me.radType_ti.Checked Then
            Me.panTiType.Visible = False
        Else
            Me.panTiType.Visible = True
        End If
    End Sub

    Private Function z_CreaTiDocu(oWordApp As Object, cFile_sou As String, cFile_ti As String) As Object
        Dim oDoc_ti As Object = Nothing

        Try
            z_CreaDocFile(cFile_ti)
            ' zc_TiFile is recorded before the open, so it stays set even when the open fails.
            zc_TiFile = cFile_ti
            oDoc_ti = oWordApp.Documents.Open(cFile_ti, , False)
            ' The selection sits at the start of the newly opened document, so the source file's
            ' content goes there.
            oWordApp.Selection.InsertFile(cFile_sou)
        Catch ex As Exception
            ' A failure before the document opened marks Word as unusable. After it opened, the
            ' document is closed through z_CloseDoc instead, and Nothing is returned in both
            ' cases.
            If oDoc_ti Is Nothing Then
                zl_WordOk = False
            Else
                z_CloseDoc(oDoc_ti, True, cFile_ti)
            End If
            Return Nothing
        End Try

        Return oDoc_ti
    End Function

    Private Function z_ExtractTi_test(oActiveDoc1 As Object, cFile_ti As String, nStart1 As Integer, nEnd1 As Integer) As Object
        Dim oDoc_ti As Object = Nothing

        ' An empty or reversed range, for example nStart1 = nEnd1 = 100, returns Nothing before
        ' the clipboard or Word is touched.
        If Not (nEnd1 > nStart1) Then
            Return Nothing
        End If

        oActiveDoc1.Activate()

        ' The clipboard is cleared before the copy so the paste can only bring in this range. It
        ' is cleared again after a successful paste.
        My.Computer.Clipboard.Clear()
        oActiveDoc1.Range(nStart1, nEnd1).Copy()

        Try
            z_CreaDocFile(cFile_ti)
            zc_TiFile = cFile_ti
            oDoc_ti = oActiveDoc1.Application.Documents.Open(cFile_ti, , False)
            oDoc_ti.Application.Selection.Paste()
        Catch ex As Exception
            If oDoc_ti Is Nothing Then
                zl_WordOk = False
            Else
                z_CloseDoc(oDoc_ti, True, cFile_ti)
            End If
            Return Nothing
        End Try

        My.Computer.Clipboard.Clear()
        Return oDoc_ti
    End Function

End Class
