' Builds a Word exam or answer paper from the question rows in zo_Wj1View2, and supplies helpers
' that build SQL filter text and trim a date-keyed table. z_CreaTestFile checks the shared state
' and gets a target path from z_ChecTargPath. That path is reused, copied or rebuilt depending on
' zl_Wj1View2Changed and the temp folder zc_TmpTarg_pre. It then downloads attachments, collects
' per-question files, headings and scores, and hands them to z_MergeDocFile. z_MergeDocFile copies
' a base document and fills it through late-bound Word automation, which needs Option Strict Off.
Option Strict Off
Option Explicit On
Imports System.IO
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.DatumDict
Imports dllEvrerel_cj.DataBase
Imports dllEvrerel_cj.modGlobal
Imports dllEvrerel_cj.DatumDea_
Imports dllEvrerel_cj.modFileSystem
Imports dllEvrerel_cj.modNoWaitMess
Imports dllEvrerel_cj2.modWordInput
Imports dllEvrerel_cj2.modRtfFile
Imports dllEvrerel_cj2.modUnitFile
Imports dllEvrerel_cj2.modReadFiles
Imports dllEvrerel_cj2.modAbout
Imports dllCommon_cj.namCommon
Imports dllCommon_cj.namFiles

Partial Public Class forWordTest
	Inherits dllEvrerel_cj2.for_Mod1
    '========================
    '========================
    '==============================
    '==========================
	'==========================

    Private Function z_CreaWj5View_sj(ByVal oWj8RowV As DataRowView) As DataView
        Dim oWj5View As DataView
        Dim oRow1 As DataRow
        '===========================
        oWj5View = claDatumBusi.GetWj5View(oWj8RowV, "'998','999'")
        '--------------------------
        If oWj5View IsNot Nothing Then
            For Each oRow1 In oWj5View.Table.Rows
                ' Rnd returns a value in [0, 1), so each row gets a whole number from 0 to 999 in
                ' xmsx.
                oRow1("xmsx") = Int(Rnd() * 1000)
            Next
            ' Committing here leaves the random values as the rows' current state rather than
            ' pending edits.
            oWj5View.Table.AcceptChanges()
        End If
        '============================
        Return oWj5View
    End Function

    ''' <summary>
    ''' The result depends on nSjfwIndex. Values outside 0..1 give an empty filter. With 1 and
    ''' hasZjcs, the result is the plain clause "WJ1_I98=0". Otherwise the result excludes dates
    ''' already present in table Wj1_ + cBmc_c. For example, cBmc_c "X", index 0 and user O'Neil
    ''' give rqsj NOT IN (Select Distinct rqsj_p AS rqsj From Wj1_X WHERE WJ1_C02='O''Neil').
    ''' </summary>
    Private Function z_GetWhere_c(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cBmc_c As String, ByVal nSjfwIndex As Integer, ByVal hasZjcs As Boolean) As String
        Dim cWhere_c As String = ""
        '======================
        Dim cFieldm, cFielc_cm, cYhname, cWJ1_C02x As String
        '===================================
        cFieldm = "Wj1_" + cBmc
        cFielc_cm = "Wj1_" + cBmc_c
        '=======================================
        If nSjfwIndex >= 2 OrElse nSjfwIndex < 0 Then
            Return ""
        ElseIf nSjfwIndex = 0 Then
            cYhname = oWj8RowV("yhname").Trim()
            ' Doubling each apostrophe keeps a name that contains a quote inside the SQL string
            ' literal.
            cWJ1_C02x = "WJ1_C02='" + cYhname.Replace("'", "''") + "'"
        Else
            '-------------------- nSjfwIndex=1
            If hasZjcs Then
                cWJ1_C02x = ""
                '========================
                Dim cWJ1_I98 As String
                cWJ1_I98 = "WJ1_I98"
                ' This early return skips the NOT IN subquery entirely, so the caller gets only
                ' this single condition.
                Return cWJ1_I98 + "=0"
                '=========================
            Else
                cWJ1_C02x = "WJ1_T01>='1900-1-1'"
            End If
            '----------------
        End If
        '======================
        cWhere_c = "rqsj NOT IN " + _
                    "(Select Distinct rqsj_p AS rqsj From " + _
                    cFielc_cm + " WHERE " + cWJ1_C02x + ")"
        Return cWhere_c
    End Function
    ''' <summary>
    ''' Starts from the base condition for cWjfl and appends each optional filter with AND. The
    ''' tixing filter is added only when cTxmc1 is non-empty, and cWhere_c only when non-empty.
    ''' </summary>
    Private Function z_Wj1Where(ByVal cBmc1 As String, ByVal cWhere_c As String, ByVal cTxmc1 As String, _
                                ByVal nGxIndex As Integer, ByVal nNddj1 As Integer, ByVal nNddj2 As Integer, ByVal cWjfl As String) As String
        Dim cWjkzt As String
        Dim cWj1Where As String
        '=============================
        cWjkzt = ""
        cWj1Where = GetWj1SqlComm_2(cWjfl, cWjkzt)
        If cTxmc1 <> "" Then
            cWj1Where += " AND " + GetWj1SqlComm_1(Nothing, cBmc1, "WJ1_Ctx", 0, cTxmc1, "")
        End If
        ' nGxIndex must be a valid index into JsgxArr2(). Index 0 adds the WJ1_I02 condition only
        ' when nNddj1 is positive, so 0 with nNddj1 of 0 means no such filter.
        If nGxIndex >= 0 AndAlso nGxIndex < JsgxArr2().Length Then
            If nGxIndex <> 0 OrElse nNddj1 > 0 Then
                cWj1Where += " AND " + GetWj1SqlComm_1(Nothing, cBmc1, "WJ1_I02", nGxIndex, nNddj1.ToString, nNddj2.ToString)
            End If
        End If
        '-----------------------------
        If cWhere_c <> "" Then
            cWj1Where += " AND " + cWhere_c
        End If
        Return cWj1Where
    End Function
    ''' <summary>
    ''' For each key in aRqsj, removes the first row whose rqsj matches, then cuts rows from the end
    ''' until at most nRecCount remain. When aRqsj is Nothing or empty, no row is removed and no
    ''' trimming happens either.
    ''' </summary>
    Private Sub z_ChecRqsj(ByVal oWj1Table1 As DataTable, ByVal nRecCount As Integer, ByVal aRqsj() As String)
        If Not aRqsj Is Nothing Then
            If aRqsj.Length <= 0 Then Return
            '=================================
            Dim i As Integer
            Dim i1 As Integer
            Dim nRowCount As Integer
            Dim cWhere_rq As String
            Dim aW1Row() As DataRow
            For i = 0 To aRqsj.Length - 1
                cWhere_rq = "rqsj='" + aRqsj(i) + "'"
                aW1Row = oWj1Table1.Select(cWhere_rq)
                If aW1Row IsNot Nothing AndAlso aW1Row.Length > 0 Then
                    aW1Row(0).Delete()
                End If
            Next
            ' Deleted rows stay in Rows until AcceptChanges, so this must run before Rows.Count is
            ' read for trimming.
            oWj1Table1.AcceptChanges()
            '==========================
            nRowCount = oWj1Table1.Rows.Count
			'============================
            If nRowCount > nRecCount Then
                ' For example, 12 remaining rows and nRecCount 10 run i1 over 0..1 and delete rows
                ' 11 and 10.
                For i1 = 0 To nRowCount - nRecCount - 1
                    oWj1Table1.Rows(nRowCount - 1 - i1).Delete()
                Next
            End If
            oWj1Table1.AcceptChanges()
			'==========================
        End If
    End Sub

    ''' <summary>
    ''' Returns the full path of the built paper, or "" after showing why not. nFlag 0 builds the
    ''' question paper and 1 the answer paper. nButt 1 targets the fixed temp file names, while
    ''' other values use a titled file name.
    ''' </summary>
    Private Function z_CreaTestFile(ByVal nButt As Integer, ByVal nFlag As Integer) As String
        If zo_Wj8RowV2 Is Nothing Then
            MessageBox.Show("没有确定‘输出目标’！", "提示", MessageBoxButtons.OK)
            Return ""
        End If
        If zo_Wj1View2 Is Nothing OrElse zo_Wj1View2.Count <= 0 Then
            MessageBox.Show("‘数据输出栏’中没有试题！", "提示", MessageBoxButtons.OK)
            Return ""
        End If
		If zo_Wj1View2.Count > conTiNum_max Then
			MessageBox.Show("‘数据输出栏’中的试题数是 " + zo_Wj1View2.Count.ToString + " ,已超出组卷试题的最大试题数了！" + vbCrLf + _
			 				"注：每个试卷最多包含 " + conTiNum_max.ToString + " 道试题。", "提示", MessageBoxButtons.OK)
			Return ""
		End If
        '============================
        Dim aBt_sl(,) As String
		Dim aFiles() As String
		Dim aFs_i() As Integer
        Dim cMess0 As String
        '=================================
        Dim cTargFile As String
        Dim cMess2 As String
        Dim cYbFile As String
        Dim cMess As String
		Dim cMess3 As String
        '=================================
        cTargFile = z_ChecTargPath(nButt, nFlag)
        ' When the file already exists, the view is unchanged since the last build, either as the
        ' temp copy or the file just copied from it, so no rebuild is done.
        If cTargFile Is Nothing OrElse cTargFile = "" Then
            Return ""
        ElseIf File.Exists(cTargFile) Then
            Return cTargFile
        End If
        '================================
        cMess0 = ""
        cMess2 = z_DownloadFjWjj(zo_Wj1View2.Table, zc_TmpTargPath_fj)
		If cMess2 <> "" Then
			MessageBox.Show(cMess2 & vbCrLf, "提示", MessageBoxButtons.OK)
			Return ""
		End If
        '===================================
        cYbFile = z_GetYbFile(nFlag)
		aBt_sl = Nothing
		aFs_i = Nothing
		aFiles = z_GetFilesArr(zo_Wj1View2, zc_TmpTargPath_fj, aBt_sl, aFs_i, nFlag, cMess0)
		If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
			' When radTesResu is checked, the answer paper's top title also gets the conDaAn
			' suffix.
			If radTesResu.Checked AndAlso nFlag = 1 Then aBt_sl(0, 0) = aBt_sl(0, 0) + "_" + conDaAn
			'--------------------
			cMess = z_MergeDocFile(aBt_sl, aFiles, aFs_i, cYbFile, cTargFile, nFlag)
			If cMess <> "" Then
				MessageBox.Show(cMess, "生成试卷文件有误：", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				cTargFile = ""
			End If
		Else
			cTargFile = ""
		End If
		' The change flag is cleared only after a successful build, which lets later calls reuse
		' the temp file.
		If cTargFile <> "" Then zl_Wj1View2Changed = False
		'==========================
		If cMess0 <> "" Then
			' Records skipped because their file was missing are reported even when the merge
			' succeeded.
			cMess3 = "在生成考试卷文件时，以下记录因为缺少‘题’文件被忽略：" + vbCrLf + vbCrLf + cMess0
			Dim o_Mess4 As New dllEvrerel_cj2.forCommMess("提示", cMess3, 1, "")
			o_Mess4.ShowDialog()
		End If
		'===============================================
        Return cTargFile
    End Function

    ''' <summary>
    ''' Works out the target path. When the view has changed, z_IsOpen runs and the temp folder is
    ''' deleted, so the caller finds no file and rebuilds. Otherwise, for nButt 2, an existing temp
    ''' paper is copied to the titled path, and the caller then returns that copy unchanged.
    ''' </summary>
    Private Function z_ChecTargPath(ByVal nButt As Integer, ByVal nFlag As Integer) As String
        Dim cTargFile As String
		'==========================
		If nButt = 1 Then
			If nFlag = 0 Then
                cTargFile = zc_TmpTarg_pre + "\试题卷.DOC"
			Else
                cTargFile = zc_TmpTarg_pre + "\答案卷.DOC"
			End If
		Else
			Dim cFileName As String
			cFileName = z_NewFjName(nFlag)
			If cFileName Is Nothing OrElse cFileName = "" Then Return ""
			cTargFile = zc_TmpTarg_pre + "\" + cFileName
		End If
        '-----------------------
        If zl_Wj1View2Changed Then
            z_IsOpen()
			If Directory.Exists(zc_TmpTarg_pre) Then
				FileSysOperation(zc_TmpTarg_pre, "", DatumOperDetail.TxmImag_Del, False)
            End If
            Return cTargFile
        End If
		'=========================
		If nButt = 2 Then
            '把临时文件复制到所选目标位置
			Dim cFile1 As String
			If nFlag = 0 Then
                cFile1 = zc_TmpTarg_pre + "\试题卷.DOC"
			Else
                cFile1 = zc_TmpTarg_pre + "\答案卷.DOC"
			End If
			If File.Exists(cFile1) Then
				' The case-insensitive comparison avoids copying a file onto itself when the
				' chosen name equals the temp name.
				If cFile1.ToUpper <> cTargFile.ToUpper Then
					FileSysOperation(cFile1, cTargFile, DatumOperDetail.FileSys_Copy, True)
				End If
            End If
        End If
        Return cTargFile
    End Function
    ''' <summary>
    ''' Builds the file name from the paper title and returns "" when FNameOk rejects it. For
    ''' answers, "_" + conDaAn is appended unless the title already ends with it, so title T becomes
    ''' T_ plus conDaAn plus .doc.
    ''' </summary>
    Private Function z_NewFjName(ByVal nFlag As Integer) As String
        '返回临时文件名称
        Dim cBt as String
        cBt = z_GetSjBt(nFlag)
		If Not FNameOk(cBt, 0, True) Then Return ""
		If nFlag = 1 Then
			Dim i As Integer
			i = conDaAn.Length
			If cBt.Length<i Then
				cBt = cBt + "_" + conDaAn
			ElseIf cBt.Substring(cBt.Length - i) <> conDaAn Then
				cBt = cBt + "_" + conDaAn
			End If
    	End If
        Return cBt + ".doc"
    End Function
    Private Function z_GetYbFile(ByVal nFlag As Integer) As Object
		' Answer papers and an unselected comTestMod return "", which makes z_MergeDocFile fall
		' back to the default base document.
		If nFlag = 1 OrElse comTestMod.SelectedIndex < 0 Then Return ""
        '=================================
        Dim cFolder As String
        Dim cYbFile As String
			'==========================
        cFolder = shaDataConllPath + "\TestMod"
        cYbFile = cFolder + "\" + comTestMod.Text
			'==================
        If cYbFile = "" OrElse Not File.Exists(cYbFile) Then Return ""
		Return cYbFile
    End Function

    ''' <summary>
    ''' Copies the base document to cTargFile, opens it in Word, and inserts the top title from
    ''' aBt_sl(0, 0). Each question file then follows, with its number and score. Column 1 of aBt_sl
    ''' holds how many items a heading covers, and nBt_p is the 1-based item number where the next
    ''' heading goes.
    ''' </summary>
    Private Function z_MergeDocFile(ByVal aBt_sl(,) As String, ByVal aFiles() As String, ByVal aFs_i() As Integer, _
                                    ByVal cYbFile As String, ByVal cTargFile As String, ByVal nFlag As Integer) As String
        Dim cMess As String
        Dim cMess2 As String
        Dim cMess3 As String
        '======================================
        Dim oWordApp As Object
        '=======================================
        cMess = ""
        If aFiles Is Nothing OrElse aFiles.Length <= 0 Then
            MessageBox.Show("试题文件数组（aFiles）为空！" + vbCrLf, "提示", MessageBoxButtons.OK)
            Return ""
		End If
		If cYbFile Is Nothing OrElse cYbFile = "" Then
			cYbFile = shaDataConllPath + "\_Fjyb\Word文档.doc"
		End If
        If Not File.Exists(cYbFile) Then
            MessageBox.Show(cYbFile + vbCrLf + "样板文件不存在！" + vbCrLf, "提示", MessageBoxButtons.OK)
            Return cYbFile + vbCrLf + "样板文件不存在！"
        End If
        '====================================
        cMess2 = FileSysOperation(cYbFile, cTargFile, DatumOperDetail.FileSys_Copy, True)
        If cMess2 <> "" Then
            MessageBox.Show("源文件：" + cYbFile + vbCrLf + "  目标：" + cTargFile + vbCrLf + _
            				cMess2 + vbCrLf, "复制文件有误！", MessageBoxButtons.OK)
            Return cMess2
        End If
		'==================================================
		Dim cMessHead As String
		Dim cMessHead_c As String
		If nFlag = 1 Then
			cMessHead = "正在生成‘答案’文件"
		Else
			cMessHead = "正在生成Word试卷文件"
		End If
		cMessHead_c = "，请稍等 ...."
		' The wait message is updated per item below and must be hidden with NoShow on every exit
		' after this point.
		ShowMess(cMessHead + cMessHead_c, zo_WaitMess)
		'=============================================
		Dim o_UseWord As New dllEvrerel_cj2.claExtractTex
		oWordApp = o_UseWord.z_GetWordApp()
		If oWordApp Is Nothing Then
			cMess3 = "没有安装 Word 软件，不能生成试卷文件！"
			NoShow(zo_WaitMess)
			Return cMess3
		End If
		'=====================================
		Dim oActiveDoc As Object = Nothing
		Dim cFileName_text As String = ""
		Dim nPR As Integer
		Dim nPR_i As Integer
		Dim nBt_p As Integer
		Dim cBt_text As String
		Dim cCH_text As String
		Dim nCH_bx As Integer
		Dim nZjcs As Integer
		Try
			oWordApp.Documents.OPEN(cTargFile, , False)
			' EndKey(6) collapses the selection to the end of the whole document, so new content
			' is appended.
			oWordApp.Selection.EndKey(6) '移到文档的结尾
			oActiveDoc = oWordApp.ActiveDocument

			nBt_p = 1

			nPR_i = 0
			cBt_text = aBt_sl(nPR_i, 0)
			z_AddBt_top(oWordApp, cBt_text)
			nBt_p += Val(aBt_sl(nPR_i, 1))
			nPR_i += 1

			nCH_bx = 0
			For nPR = 0 To aFiles.Length - 1
				If nFlag = 1 Then
					cMessHead_c = "，添加答案 " + (nPR + 1).ToString + "  "
				Else
					cMessHead_c = "，添加试题 " + (nPR + 1).ToString + "  "
				End If
				ShowMess(cMessHead + cMessHead_c, zo_WaitMess)
				' For example, counts of 0, 3 and 2 in column 1 put nBt_p at 1, then 4, then 6.
				' Headings are inserted before items 1 and 4, numbered 1 and 2 through
				' IntToChinaXh.
				If nPR + 1 = nBt_p Then
					oWordApp.Selection.TypeParagraph()
					z_AddParagraph(oActiveDoc)
					nCH_bx += 1
					cCH_text = IntToChinaXh(nCH_bx)
					cBt_text = cCH_text + "、" + aBt_sl(nPR_i, 0)
					z_AddBt(oWordApp, cBt_text)
					nBt_p += Val(aBt_sl(nPR_i, 1))
					nPR_i += 1
				End If
				z_AddParagraph(oActiveDoc)
				z_AddXh_Fs(oWordApp, nPR + 1, aFs_i(nPR))
				oWordApp.Selection.EndKey(6)
            	' The insertion point is remembered so that after InsertFile the selection can be
            	' collapsed back to the start of the inserted text for z_CutXh.
            	nZjcs = oWordApp.Selection.Start
				cFileName_text = aFiles(nPR)
				If cFileName_text <> "" Then
					oWordApp.Selection.InsertFile(cFileName_text)
					oWordApp.Selection.Start = nZjcs
					oWordApp.Selection.End = nZjcs
					z_CutXh(oActiveDoc, 0, nFlag)
					oWordApp.Selection.EndKey(6)
				Else
					'遇上‘板块’记录
					oWordApp.Selection.TypeParagraph()
				End If
			Next
			oActiveDoc.Close(-1, 1) '保存、不退出word
			oActiveDoc = Nothing
		Catch ex As Exception
			' The message names the file being inserted when the failure happened.
			cMess = ex.Message + vbCrLf + cFileName_text
			If oActiveDoc IsNot Nothing Then
				' On failure the document is closed without saving, leaving the copied base file
				' on disk.
				oActiveDoc.Close(0)
				oActiveDoc = Nothing
			End If
		End Try
		NoShow(zo_WaitMess)
		Return cMess
    End Function
	''' <summary>
	''' Looks at the paragraph before the document's final paragraph mark. A break is typed only
	''' when that paragraph has text, which keeps one empty paragraph between blocks without piling
	''' up blank lines.
	''' </summary>
	Private Sub z_AddParagraph(ByVal oActiveDocument1 As Object)
		Dim cText_last As String
		'============================
		Dim nSFL_c As Integer
		nSFL_c = oActiveDocument1.Application.Selection.Paragraphs.Count
		'---------------------------
		Dim nZFL_c As Integer
		nZFL_c = oActiveDocument1.Paragraphs.Count
		'-------------------------------------
		If nZFL_c > 1 Then
			cText_last = oActiveDocument1.Paragraphs(nZFL_c - 1).Range.Text
			If cText_last.Trim <> "" Then
				oActiveDocument1.Application.Selection.TypeParagraph()
			End If
		End If
		'=========================================
	End Sub
	''' <summary>
	''' Putting the selection at 0 before InsertAfter places the title at the very start, ahead of
	''' any base-document content.
	''' </summary>
	Private Sub z_AddBt_top(ByVal oWordApp As Object, ByVal cBt As String)
		'=====================================
		'标题插入到前面
		'----------------------------------
		oWordApp.Selection.Start = 0
		oWordApp.Selection.End = 0
		oWordApp.Selection.InsertAfter(cBt)
		oWordApp.Selection.EndKey(6)
		'----------------------------------------
		If oWordApp.ActiveDocument.Paragraphs.Count <= 1 Then
			oWordApp.Selection.TypeParagraph()
		End If
	End Sub
	''' <summary>
	''' Writes a section heading through z_InsertText with mode 1 and ends it with its own
	''' paragraph.
	''' </summary>
	Private Sub z_AddBt(ByVal oWordApp As Object, ByVal cBt As String)
		z_InsertText(oWordApp, cBt, 1)
		oWordApp.Selection.TypeParagraph()
	End Sub
	''' <summary>
	''' Writes the item number, then the score, through z_InsertText. For example, nXh 3 and nFs 5
	''' give 3． followed by （5 分） and a space, while a score of 0 or less writes only the space.
	''' </summary>
	Private Sub z_AddXh_Fs(ByVal oWordApp As Object, ByVal nXh As Integer, ByVal nFs As Integer)
		Dim cXh As String
		Dim cFs As String
		'=======================================
		cXh = nXh.ToString + "．"
		z_InsertText(oWordApp, cXh, 1)
		cFs = ""
		If nFs > 0 Then
			cFs = "（" + nFs.ToString + " 分）"
		End If
		cFs += " "
		z_InsertText(oWordApp, cFs, 0)
	End Sub
    '=============================================
End Class
