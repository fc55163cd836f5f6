' Collects exam-paper document files for a Word export. Each record's delimited FileNames list
' yields a question or answer .doc, which is used in place from a local library folder or
' downloaded into a temporary folder when the library path is a web path. z_GetFilesArr walks the
' WJ1_Ctx sections and calls z_GetFilesArr2 per section, which picks each file through
' z_GetTestFName and returns scores alongside, while z_AddOtherFj appends the remaining
' attachments gathered by z_GetFilesOther. Several loops cache the library row (xxkbh/xxklj) and
' reload it only when xxkbh changes between consecutive rows.
Imports dllEvrerel_cj


Imports System.IO
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modEvrerelFunc
Imports dllEvrerel_cj2.modBmc_Xmml

Imports VB = Microsoft.VisualBasic
Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1


#Region "窗体"
    ''' <summary>
    ''' Inserts cText after the current Word selection through late-bound calls; InsertAfter extends
    ''' the selection over the new text, so the Bold setting touches only that text: nFlag 1 bolds
    ''' it, 0 clears bold, and any other value leaves formatting as it is.
    ''' </summary>
    Private Sub z_InsertText(ByVal oWordApp As Object, ByVal cText As String, _
                ByVal nFlag As Integer)

        Dim lstart As Integer
        Dim lend As Integer

        lstart = oWordApp.Selection.Start
        oWordApp.Selection.InsertAfter(cText)
        lend = oWordApp.Selection.End

        If nFlag = 1 Then
            oWordApp.Selection.Font.Bold = True
        ElseIf nFlag = 0 Then
            oWordApp.Selection.Font.Bold = False
        End If

        ' Collapsing the selection to its end puts the caret after the inserted text, so the next
        ' call appends behind it and its formatting does not spill onto this text.
        oWordApp.Selection.Start = lend
        oWordApp.Selection.End = lend

    End Sub '(z_InsertText)


    ''' <summary>
    ''' Queues whole rqsj folders for download for every record whose library is a web path and
    ''' sends one batch per library through z_DownloadLjwjJ_arr; returns the first non-empty error
    ''' text, or "" for an empty table or when nothing needed downloading.
    ''' </summary>
    Private Function z_DownloadFjWjj(ByVal oWj1Table As DataTable, _
                        ByVal cTmpDownPath As String) As String

        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If

        Dim oWj1View1 As DataView = claDatumBusi.CreaTbView(oWj1Table, "xxkbh")

        ' The first row of the xxkbh-sorted view seeds the current library, so the first record
        ' does not count as a library change.
        Dim oXxk1Row1 As DataRowView = z_GetXxk_xxkbh(oWj1View1(0).Row)

        Dim cxxklj1 As String = oXxk1Row1("xxklj").trim
        Dim aWjj1() As String = Nothing
        Dim aBmc1() As String = Nothing

        Dim wjjs As Integer = 0
        Dim luj1 As String, qHao1 As String

        For Each oWj1RowView1 As DataRowView In oWj1View1
            Dim cFilenames As String = oWj1RowView1("FileNames").Trim()
            If cFilenames = "" Then
                Continue For
            End If

            ' The pending batch must be flushed before switching libraries, because each
            ' z_DownloadLjwjJ_arr call takes a single library row for all its entries.
            If oXxk1Row1("xxkbh") <> oWj1RowView1("xxkbh") Then
                If wjjs > 0 Then
                    Dim cErr1 As String = claDatumBusi.z_DownloadLjwjJ_arr(oXxk1Row1, _
                                aBmc1, aWjj1, cTmpDownPath)
                    If cErr1 <> "" Then
                        Return cErr1
                    End If

                    aWjj1 = Nothing '置空,要丢弃以前的东东
                    aBmc1 = Nothing '置空,要丢弃以前的东东
                    wjjs = 0
                End If

                oXxk1Row1 = z_GetXxk_xxkbh(oWj1RowView1.Row)
                cxxklj1 = oXxk1Row1("xxklj").trim
            End If

            ' Records in a local library are read in place later, so nothing is queued for them.
            If Not IsWebPath(cxxklj1) Then
                Continue For
            End If

            qHao1 = oWj1RowView1("rqsj").Trim()
            luj1 = cTmpDownPath & "\" & qHao1
            ' An existing cTmpDownPath\rqsj folder counts as already downloaded, so repeated
            ' exports skip it.
            If Directory.Exists(luj1) Then
                Continue For
            End If

            ' BmcToLjwjPath with an empty root gives the relative source folder, to which rqsj is
            ' appended; aBmc1(k) and aWjj1(k) describe the same folder by index, e.g. rqsj "R1"
            ' queues "R1" with target cTmpDownPath\R1.
            Dim bmc1 As String = BmcToLjwjPath("", _
                    oWj1RowView1("bmc").Trim()) & "\" & qHao1

            '要下载的文件名
            ReDim Preserve aWjj1(wjjs)
            aWjj1(wjjs) = qHao1

            ReDim Preserve aBmc1(wjjs)
            aBmc1(wjjs) = bmc1

            wjjs += 1
        Next

        ' Sends the batch left over for the last library in the view.
        If wjjs > 0 Then
            Dim cErr1 As String = claDatumBusi.z_DownloadLjwjJ_arr(oXxk1Row1, _
                        aBmc1, aWjj1, cTmpDownPath)
            Return cErr1
        End If

        Return ""

    End Function 'z_DownloadFjWjj

    ''' <summary>
    ''' Builds the ordered file list for the whole paper plus two parallel outputs: aFs_i holds one
    ''' score per returned file, and aBt_sl row 0 holds the paper title with count "0", while each
    ''' later row holds a section heading and its file count. Shows a message and returns Nothing
    ''' when the view is empty or no section yields any file.
    ''' </summary>
    Private Function z_GetFilesArr(ByVal oWj1View As DataView, _
            ByVal cTmpDownPath As String, _
            ByRef aBt_sl(,) As String, _
            ByRef aFs_i() As Integer, _
            ByVal nFlag As Integer, _
            ByRef cErrMess As String) As String()

        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            MessageBox.Show("没有选择‘输出文件’！" & vbCrLf, "提示", MessageBoxButtons.OK)
            Return Nothing
        End If

        Dim aFilesAll() As String = Nothing '所有试卷

        Dim aBt() As String = Nothing
        ReDim aBt(0)
        Dim aSl() As String = Nothing
        ReDim aSl(0)

        '显示标题名称
        aBt(0) = z_GetSjBt(nFlag)  '看标题

        'aSl(0) 一节的题目数
        aSl(0) = "0"

        ' Section names and their order come from zo_Wj1View2's table, while the matching rows
        ' come from oWj1View's underlying table; Table.Select searches every row of the table, not
        ' just the rows the view shows.
        Dim arrCtx1() As String = z_GetWj1Ctx_arr(zo_Wj1View2.Table)
        If Not (arrCtx1 Is Nothing) AndAlso arrCtx1.Length > 0 Then
            Dim i1 As Integer
            Dim wj1Row1() As DataRow
            Dim cFltr1 As String = ""
            For i1 = 0 To arrCtx1.Length - 1
                ' Single quotes are doubled so the value stays one literal inside the Select
                ' filter, e.g. A'B becomes 'A''B'.
                cFltr1 = "WJ1_Ctx='" & arrCtx1(i1).Replace("'", "''") & "'"
                wj1Row1 = oWj1View.Table.Select(cFltr1)

                If Not (wj1Row1 Is Nothing) AndAlso wj1Row1.Length > 0 Then
                    Dim aFs1() As Integer = Nothing 'aFs1()每题分数
                    Dim aFiles1() As String = z_GetFilesArr2(cTmpDownPath, wj1Row1, aFs1, nFlag, cErrMess)
                    If Not (aFiles1 Is Nothing) AndAlso aFiles1.Length > 0 Then
                        Dim SK1 As Integer
                        ' SK1 is the offset where this section's files start; with 3 files already
                        ' collected and a section of 2, C3 is 4 and the new files land at indices
                        ' 3 and 4.
                        If aFilesAll Is Nothing OrElse aFilesAll.Length <= 0 Then
                            SK1 = 0
                        Else
                            SK1 = aFilesAll.Length
                        End If

                        Dim C1 As Integer = aFiles1.Length
                        Dim C3 As Integer 'aFilesAll()总试题

                        C3 = SK1 + C1 - 1
                        ReDim Preserve aFilesAll(C3)
                        aFiles1.CopyTo(aFilesAll, SK1)

                        ReDim Preserve aFs_i(C3)
                        ' aFs1 always has the same length as aFiles1, because z_GetFilesArr2
                        ' resizes both to arrs after every append, so aFs_i stays aligned with
                        ' aFilesAll.
                        aFs1.CopyTo(aFs_i, SK1)

                        ' Heading indices start at 1 because slot 0 already holds the paper title.
                        Dim bt_i As Integer = aBt.Length
                        ReDim Preserve aBt(bt_i)
                        '要添加的标题描述
                        aBt(bt_i) = z_Btmc(arrCtx1(i1), aFiles1.Length, aFs1)

                        ReDim Preserve aSl(bt_i)

                        '总题数
                        aSl(bt_i) = C1.ToString()
                    End If
                End If
            Next
        End If

        If aFilesAll Is Nothing OrElse aFilesAll.Length <= 0 Then
            MessageBox.Show("在输出记录中没有找到可用的‘输出文件’！" & vbCrLf, "提示", MessageBoxButtons.OK)
            Return Nothing
        End If

        ' aBt always holds at least the title, so the two-column array gets one row per heading,
        ' pairing aBt(i) with aSl(i).
        If Not (aBt Is Nothing) AndAlso aBt.Length > 0 Then
            Dim bt_i As Integer = aBt.Length
            ReDim aBt_sl(bt_i - 1, 1)
            Dim i2 As Integer
            For i2 = 0 To bt_i - 1
                aBt_sl(i2, 0) = aBt(i2)
                aBt_sl(i2, 1) = aSl(i2)
            Next
        End If

        Return aFilesAll
    End Function

    ''' <summary>
    ''' Collects attachments other than the chosen question and answer files for every record and
    ''' returns their full paths. Web-library files are downloaded into cTmpDownPath, local ones are
    ''' used in place unless their name clashes with one already collected, in which case they are
    ''' copied there under a suffixed name; files whose download or copy returns an error are left
    ''' out without a message.
    ''' </summary>
    Private Function z_GetFilesOther(ByVal oWj1View As DataView, _
                ByVal cTmpDownPath As String) As String()

        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return Nothing
        End If

        Dim aOther1() As String = Nothing
        Dim cxxklj1 As String = Nothing     '数据库路径
        Dim nXxk_i As Integer = -1
        Dim xxk1Row1 As DataRowView = Nothing
        For Each wIncRow4 As DataRowView In oWj1View
            Dim cFileNames4 As String = _
                    wIncRow4("FileNames").Trim()

            If cFileNames4 = "" Then
                Continue For
            End If
            Dim aFileNames() As String = _
                    z_GetOtherFNameArr(cFileNames4)

            If aFileNames Is Nothing OrElse aFileNames.Length <= 0 Then
                Continue For
            End If

            If xxk1Row1 Is Nothing OrElse _
                xxk1Row1("xxkbh") <> wIncRow4("xxkbh") Then
                xxk1Row1 = z_GetXxk_xxkbh(wIncRow4.Row)
                cxxklj1 = xxk1Row1("xxklj").trim
            End If

            For Each cFileName1 As String In aFileNames

                Dim saveWjj1 As String = cFileName1

                Dim isHcFilename As Boolean
                ' saveWjj1 may be rewritten, e.g. to a_1.doc, to avoid clashing with names already
                ' collected, while cFileName1 keeps the source name used to fetch the file.
                isHcFilename = z_GetUnique(saveWjj1, aOther1)

                Dim cErr1 As String = ""

                Dim cFilePathT1 As String
                If IsWebPath(cxxklj1) Then
                    Dim cPathPathT1 As String
                    cPathPathT1 = cTmpDownPath & "\" & saveWjj1
                    cErr1 = claDatumBusi.OperLjwjFile(xxk1Row1, _
                                wIncRow4("bmc").ToString().Trim(), _
                                wIncRow4("rqsj").ToString().Trim(), _
                                cFileName1, _
                                cPathPathT1, DatumOperDetail.down)

                    cFilePathT1 = cPathPathT1
                Else
                    Dim cjjsc As String = BmcToLjwjPath(cxxklj1, wIncRow4("bmc").ToString().Trim())
                    Dim cFilePathAll1 As String = cjjsc & "\" & wIncRow4("rqsj").ToString().Trim() & "\" & cFileName1

                    If Not isHcFilename Then
                        cFilePathT1 = cFilePathAll1
                    Else '如果有文件名字重复了，就复制到临时目录
                        Dim cTempPath1 As String
                        cTempPath1 = cTmpDownPath & "\" & saveWjj1
                        cFilePathT1 = cTempPath1
                        cErr1 = FileSysOperation(cFilePathAll1, _
                                    cTempPath1, _
                                    DatumOperDetail.down, _
                                    True)
                    End If
                End If

                ' nXxk_i advances only on success, so aOther1 has no gaps for failed files.
                If cErr1 = "" Then
                    nXxk_i += 1
                    ReDim Preserve aOther1(nXxk_i)
                    aOther1(nXxk_i) = cFilePathT1
                End If
            Next

        Next

        Return aOther1
    End Function

    '判断是否唯一
    Private Function z_GetUnique(ByRef cFName As String, _
        ByVal aFiles() As String) As Boolean

        ' Returns True and rewrites cFName only when the name clashes with one in aFiles; it tries
        ' the name itself, then name_1, name_2 and so on until one is free, e.g. a.doc with A.DOC
        ' and a_1.doc present becomes a_2.doc. A Nothing or empty aFiles returns False and leaves
        ' the name unchanged.
        Dim isHcFName As Boolean = False

        If aFiles Is Nothing OrElse aFiles.Length <= 0 Then
            Return isHcFName
        End If

        Dim cFileNameNoEx, cExt As String
        cFileNameNoEx = Path.GetFileNameWithoutExtension(cFName)
        cExt = Path.GetExtension(cFName)

        Dim curIndex1 As Integer = -1
        While True
            curIndex1 += 1
            Dim cNewFileName As String

            If curIndex1 <= 0 Then
                cNewFileName = cFName
            Else
                cNewFileName = cFileNameNoEx & "_" & curIndex1.ToString & cExt
            End If

            If z_CheckUnique(cNewFileName, aFiles) Then
                ' When the original name is already free, the first pass matches it and the loop
                ' exits with False.
                If cFName = cNewFileName Then
                    Exit While
                End If
                isHcFName = True
                cFName = cNewFileName
                Exit While
            End If
        End While

        Return isHcFName
    End Function
    ''' <summary>
    ''' Compares only the file-name part of each entry and ignores case, so files from different
    ''' folders that share a name still clash; aFiles must not be Nothing.
    ''' </summary>
    Private Function z_CheckUnique(ByVal cFName As String, _
        ByVal aFiles() As String) As Boolean

        For Each filesFor As String In aFiles

            Dim filesName As String = Path.GetFileName(filesFor)
            If cFName.ToUpper() = filesName.ToUpper() Then
                Return False
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' Takes the title from the WJ1_C01 control's text box on CjPanel1; when that control is
    ''' missing or blank it falls back to "试卷", adding "_" and conDaAn when nFlag is 1, while a
    ''' typed title is never suffixed.
    ''' </summary>
    Private Function z_GetSjBt(ByVal nFlag As Object) As String

        Dim cWj1C01 As String

        If CjPanel1.Controls.ContainsKey("WJ1_C01") Then
            cWj1C01 = (CType(CjPanel1.Controls("WJ1_C01"), _
                    dllEvrerel_cj2.cjCombTex_zf).CjTextBox1).Text.Trim()
        Else
            cWj1C01 = ""
        End If

        If cWj1C01 = "" Then
            cWj1C01 = "试卷"
            If nFlag = 1 Then
                '有答案构成
                cWj1C01 &= "_" & conDaAn
            End If
        End If

        Return cWj1C01
    End Function


    ''' <summary>
    ''' Resolves one section's rows to the question file (nFlag 0) or answer file (nFlag 1) and
    ''' returns paths in row order, with arrFs holding WJ1_I03 per entry (0 when the column is
    ''' absent or the value is DBNull). In question mode every dropped row appends its WJ1_C01 and a
    ''' blank line to cErrMess.
    ''' </summary>
    Private Function z_GetFilesArr2(ByVal cTmpDownPath As String, _
            ByVal arrWj1Row1() As DataRow, _
            ByRef arrFs() As Integer, _
            ByVal nFlag As Integer, _
            ByRef cErrMess As String) As String()

        Dim aGetFiles() As String = Nothing

        Dim isWj1I03 As Boolean = arrWj1Row1(0).Table.Columns.Contains("WJ1_I03")
        Dim xxklj1 As String = Nothing
        Dim xxk1Row1 As DataRowView = Nothing
        Dim saveWjjName1 As String = Path.GetRandomFileName()
        Dim arrs As Integer = -1
        For Each wj1Row1 As DataRow In arrWj1Row1
            Dim cFilesTest As String = "" '存放查出的已存在的文件
            Dim cFilenames1 As String = wj1Row1("FileNames").Trim()

            If cFilenames1 = "" Then
                If nFlag = 0 Then
                    cErrMess &= _
                        wj1Row1("WJ1_C01").Trim() & vbCrLf & vbCrLf
                End If
                Continue For
            End If

            cFilesTest = z_GetTestFName(cFilenames1, nFlag)
            Dim retury1 As String

            If cFilesTest Is Nothing OrElse cFilesTest = "" Then
                If nFlag = 0 Then
                    cErrMess &= _
                        wj1Row1("WJ1_C01").Trim() & vbCrLf & vbCrLf
                    Continue For
                Else

                    ' In answer mode, a row without an answer file but with a question file is
                    ' still kept, as an empty-string entry, so entries line up with question
                    ' numbering; a row with neither is dropped.
                    retury1 = z_GetTestFName(cFilenames1, 0)
                    If retury1 Is Nothing OrElse retury1 = "" Then
                        Continue For
                    End If
                End If
            End If

            If xxk1Row1 Is Nothing OrElse xxk1Row1("xxkbh") <> wj1Row1("xxkbh") Then
                xxk1Row1 = z_GetXxk_xxkbh(wj1Row1)
                xxklj1 = xxk1Row1("xxklj").trim

            End If

            If IsWebPath(xxklj1) Then
                ' The empty entry is added without any download.
                If cFilesTest Is Nothing OrElse cFilesTest = "" Then
                    arrs += 1
                    ReDim Preserve aGetFiles(arrs)
                    aGetFiles(arrs) = ""
                Else
                    Dim pathb1 As String = cTmpDownPath & "\" & wj1Row1("rqsj").trim() & "\" & cFilesTest

                    ' A copy already present at cTmpDownPath\rqsj\name is reused; otherwise the
                    ' file is downloaded there, and a failed download drops the row before it is
                    ' counted.
                    If Not File.Exists(pathb1) Then
                        retury1 = claDatumBusi.OperLjwjFile(xxk1Row1, _
                                wj1Row1("bmc").ToString().Trim(), _
                                wj1Row1("rqsj").ToString().Trim(), _
                                cFilesTest, _
                                pathb1, DatumOperDetail.down)

                        If retury1 = "" Then
                        Else
                            If nFlag = 0 Then
                                cErrMess &= _
                                  wj1Row1("WJ1_C01").Trim() & vbCrLf & vbCrLf
                            End If
                            Continue For
                        End If
                    End If

                    arrs += 1
                    ReDim Preserve aGetFiles(arrs)
                    aGetFiles(arrs) = pathb1 '文件名从0开始
                End If
            Else
                If cFilesTest Is Nothing OrElse cFilesTest = "" Then
                    arrs += 1
                    ReDim Preserve aGetFiles(arrs)
                    aGetFiles(arrs) = ""
                Else
                    Dim cfilePath As String = BmcToLjwjPath(xxklj1, wj1Row1("bmc").ToString().Trim())
                    Dim cFilePathAll As String = _
                        cfilePath & "\" & wj1Row1("rqsj").ToString().Trim() & "\" & cFilesTest

                    ' A local question or answer file must exist or the row is dropped; the
                    ' empty-entry case above does no such check.
                    If File.Exists(cFilePathAll) Then
                        arrs += 1
                        ReDim Preserve aGetFiles(arrs)
                        aGetFiles(arrs) = cFilePathAll '文件名从0开始
                    Else
                        If nFlag = 0 Then
                            cErrMess &= _
                                wj1Row1("WJ1_C01").Trim() & vbCrLf & vbCrLf
                        End If
                        Continue For
                    End If
                End If
            End If

            ' This point is reached only after an entry was appended, so arrFs is resized to the
            ' same length as aGetFiles.
            ReDim Preserve arrFs(arrs)
            If isWj1I03 AndAlso Not wj1Row1("WJ1_I03") Is DBNull.Value Then
                arrFs(arrs) = CInt(wj1Row1("WJ1_I03"))
            Else
                arrFs(arrs) = 0
            End If
        Next

        Return aGetFiles

    End Function

    ''' <summary>
    ''' With nFlag 0, an exact 题.doc (any case) is chosen at once; otherwise the last name whose
    ''' extension GetFileType classes as doc and which does not end in 答案.doc wins. With any other
    ''' nFlag, the first name ending in 答案.doc is chosen. For an empty list or no match it returns
    ''' Nothing, e.g. x答案.doc is found in answer mode but never in question mode.
    ''' </summary>
    Private Function z_GetTestFName(ByVal cFileNames As String, _
                        ByVal nFlag As Integer) As String

        Dim cFilesTest As String = Nothing

        Dim aFileNames() As String = _
                FilenamesToNameArr(cFileNames)

        '以下部分是赌 答案.doc ,规定好了
        Dim cDaan51 As String = "答案.doc"

        ' cnLen is the 6-character length of the 答案.doc suffix, and names shorter than that cannot
        ' carry it.
        Dim cnLen As Integer = cDaan51.Length
        If aFileNames Is Nothing OrElse aFileNames.Length <= 0 Then
            Return Nothing
        End If

        If nFlag = 0 Then '不存在答案
            For i = 0 To aFileNames.Length - 1
                Dim cExt As String = Path.GetExtension(aFileNames(i))

                If aFileNames(i).ToUpper() = ("题.doc").ToUpper Then
                    cFilesTest = aFileNames(i)
                    Exit For
                End If
                If GetFileType(cExt) = Enums.FileType.doc Then ' .doc
                    If aFileNames(i).Length < cnLen OrElse _
                        (aFileNames(i).Length >= cnLen AndAlso _
                        aFileNames(i).Substring(aFileNames(i).Length - cnLen).ToUpper() <> cDaan51.ToUpper) Then
                        cFilesTest = aFileNames(i)
                    End If
                End If
            Next
        Else
            For i = 0 To aFileNames.Length - 1
                If aFileNames(i).Length >= cnLen AndAlso _
                    aFileNames(i).Substring(aFileNames(i).Length - cnLen).ToUpper = cDaan51.ToUpper Then
                    cFilesTest = aFileNames(i)
                    Exit For
                End If
            Next

        End If

        Return cFilesTest
    End Function '(z_GetTestFName)

    ''' <summary>
    ''' Returns the names left after removing the chosen question and answer files, ignoring case; a
    ''' list of two or fewer names returns Nothing, so such records add no attachments.
    ''' </summary>
    Private Function z_GetOtherFNameArr(ByVal cFileNames As String) As String()

        Dim ret1() As String = Nothing

        Dim aFileNames() As String = _
                FilenamesToNameArr(cFileNames)

        If aFileNames Is Nothing OrElse aFileNames.Length <= 2 Then
            Return ret1
        End If

        Dim nretAry_i As Integer = -1
        Dim cTestFilename1 As String = z_GetTestFName(cFileNames, 0)
        Dim cDaanFilename1 As String = z_GetTestFName(cFileNames, 1)
        Dim ii As Integer
        For ii = 0 To aFileNames.Length - 1
            If (cTestFilename1 Is Nothing OrElse aFileNames(ii).ToUpper <> cTestFilename1.ToUpper) AndAlso _
                (cDaanFilename1 Is Nothing OrElse aFileNames(ii).ToUpper <> cDaanFilename1.ToUpper) Then

                nretAry_i += 1
                ReDim Preserve ret1(nretAry_i)
                ret1(nretAry_i) = aFileNames(ii)
            End If
        Next

        Return ret1
    End Function

    ''' <summary>
    ''' Builds a section heading such as "Ctx：本节共 3 题，共 30 分。" for scores 10, 10 and 10; the score
    ''' clause is left out when the total is not positive, and the prefix is left out when cTxmc is
    ''' empty.
    ''' </summary>
    Private Function z_Btmc(ByVal cTxmc As String, _
            ByVal nFilesNum As Integer, ByVal arrFs2() As Integer) As String
        Dim case51 As Integer = 0
        If Not (arrFs2 Is Nothing) AndAlso arrFs2.Length > 0 Then
            Dim i As Integer
            For i = 0 To arrFs2.Length - 1
                case51 += arrFs2(i)
            Next
        End If

        Dim cRet As String = ""

        If cTxmc <> "" Then
            cRet &= cTxmc & "："
        End If

        cRet &= "本节共 " & nFilesNum.ToString() & " 题"
        If case51 > 0 Then
            cRet &= "，共 " & case51.ToString() & " 分"
        End If

        cRet &= "。"
        Return cRet
    End Function

    ''' <summary>
    ''' Appends the attachments found in zo_Wj1View2 to the end of aTmpFiles1 in place; aTmpFiles1
    ''' must already be an array, because its Length is read even when there is nothing to add.
    ''' </summary>
    Private Sub z_AddOtherFj(ByRef aTmpFiles1() As String, _
        ByVal cTmpDownPath1 As String)

        Dim aOtherFiles1() As String = z_GetFilesOther(zo_Wj1View2, cTmpDownPath1)
        If Not (aOtherFiles1 Is Nothing) AndAlso aOtherFiles1.Length > 0 Then
            Dim hscd1 As Integer = aTmpFiles1.Length - 1
            ReDim Preserve aTmpFiles1(hscd1 + aOtherFiles1.Length)
            For Each cPath1 As String In aOtherFiles1
                hscd1 += 1
                aTmpFiles1(hscd1) = cPath1
            Next
        End If
    End Sub


#End Region


End Class
