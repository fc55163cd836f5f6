' Imports every .doc and .rtf file at the top level of a folder into the question table wj1_<bmc>.
' It drives one Word instance through helper methods that copy or cut each question into its own
' document and separate its answer. In single-question mode each file is one question; otherwise
' z_ChecTiFgf splits a paper into rows of question ranges, and an inner loop walks those rows one
' at a time. For each question the method queues an insert into wj1_<bmc>, plus inserts and
' parameterised updates for wj1_<bmc>c, and sends them in batches through
' claDatumBusi.ChangeTable. The shared flag zl_WordOk is reset first and checked after each Word
' call, so a Word failure ends the file loop. Source files are moved to the texInputOk folder, and
' a log and an error file are written at the end.
Option Strict Off
Option Explicit On

Imports System.IO
Imports dllEvrerel_cj.modEvrerelFunc

Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namEnvironment
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2.modOpenFile

Imports dllEvrerel_cj.DataBase
Imports dllEvrerel_cj.DatumDea_
Imports SchoolAll.claDatumBusi
Imports dllEvrerel_cj2.modBmc_Xmml

Imports dllEvrerel_cj.modSxAutoValue
Imports dllEvrerel_cj.modNoWaitMess
Imports dllEvrerel_cj.modUniqueId
Imports dllEvrerel_cj2.modRepeatCheck


Imports System.Windows.Forms

Partial Public Class forWordInput
    Inherits dllEvrerel_cj2.for_Mod1


    ''' <summary>
    ''' Returns an empty string on success, or the message of the first failed check, connection or
    ''' save. oWj8RowV supplies the data source row (xxklj, Yhname), cBmc selects the tables, cWjfl
    ''' is stored on every new row, and cFPath is the folder scanned.
    ''' </summary>
    Private Function z_InputFiles( _
                ByVal oWj8RowV As DataRowView, _
                ByVal cBmc As String, _
                ByVal cWjfl As String, _
                ByVal cFPath As String _
                ) As String
        ' zl_WordOk is shared with the Word helper methods, and the checks below treat False as
        ' Word having closed. It must be True before the first Word call, so a failure left from
        ' an earlier run does not end this run at once.
        zl_WordOk = True

        '分离答案参数：

        Dim nDaColorArr() As Integer = Nothing '分离答案，字颜色。
        Dim cDaKeysArr() As String = Nothing '分离答案，答案标识字符。

        Dim cMess As String = ""

        ' Root folder for the copied documents. Each question later gets a subfolder named by a
        ' unique key, holding 题.doc for the question and 答案.doc for the answer.
        Dim cZldz As String = BmcToLjwjPath(oWj8RowV("xxklj").ToString.Trim, cBmc)

        '输入每题编致符号：

        If Me.radType_Test.Checked Then
            '测试供稿，每题标识符，是否按输入的形式？
            If Me.comTiId.SelectedIndex = Me.comTiId.Items.Count - 1 _
                        AndAlso Me.texTiFgf.Text.Trim = "" Then
                Return "没有设置‘每题标识’字符！。"
            End If
        End If

        '扫描文件：

        Dim cWordFiles() As String = Nothing '已找到的文件
        Dim cExtAr() As String = {"*.doc", "*.rtf"}
        Dim nNo As Integer = -1
        Dim cFileId As String
        For Each cFilePath As String In My.Computer.FileSystem.GetFiles( _
                    cFPath, FileIO.SearchOption.SearchTopLevelOnly, cExtAr)
            cFileId = IO.Path.GetFileName(cFilePath)
            If cFileId.StartsWith("~$") Then
                '打开Word文件时，创建的备份文件，不是真正需要的文件。
                '跳过！
            Else
                nNo += 1
                ' The array grows by one per accepted file, so it stays Nothing when nothing
                ' matches, and the check below catches that case.
                ReDim Preserve cWordFiles(nNo)
                cWordFiles(nNo) = cFilePath
            End If

        Next
        If cWordFiles Is Nothing OrElse cWordFiles.Length <= 0 Then
            Return "没有找到匹配的文件（*.doc, *.rtf）！"
        End If

        Dim cFenCai As String = Nothing
        Dim cDaTiArr() As String = Nothing '分离答案，试题的起点标识字符
        ' Index 1 of comDaPosition, only while it is visible, means answers are collected in a
        ' section below the questions, found by the start marker in texDaStartId. Otherwise
        ' answers are picked out inside each question by text colour or marker strings.
        If Me.comDaPosition.SelectedIndex = 1 AndAlso Me.comDaPosition.Visible Then
            '段落最下方分离

            cFenCai = Me.texDaStartId.Text.Trim

            If cFenCai = "" Then
                Return "没有设置答案部分的起点标识！。"
            End If

            ReDim cDaTiArr(1)
            cDaTiArr(0) = cFenCai

            ' Element 1 holds the comDaTiId selection as its index in text, for example "2" for
            ' the third item, for z_SavTiandDa to interpret.
            cDaTiArr(1) = Me.comDaTiId.SelectedIndex.ToString
        Else
            nDaColorArr = z_GetDaColorArr()
            cDaKeysArr = z_GetDaKeysArr()
            ' Having neither a colour list nor a marker list is an error only when comNoDa at
            ' index 0 requires answers.
            If Me.comNoDa.SelectedIndex = 0 _
                        AndAlso nDaColorArr Is Nothing _
                        AndAlso cDaKeysArr Is Nothing Then
                Return "没有设置‘分离答案参数’！。" & vbCrLf _
                            & "如：设置答案字颜色，或设置答案标识字符。"
            End If
        End If

        '设置变量：
        '----------------------------------------------

        Dim cWj1c As String = "wj1_" & cBmc
        Dim cWj1b As String = "wj1b"


        '定义字段变量：
        '---------------------
        Dim cWj1_I03 As String = ""
        Dim cWj1_cTx As String = ""
        Dim cWj1_C01 As String = ""
        Dim cWj1_C02 As String = ""
        Dim cWj1_Tad As String = ""
        '-----------------------
        Dim cSqls(1) As String
        ' Where 1=2 returns no rows, so this query only loads the column layout of wj1_<bmc>. That
        ' layout is used below to detect optional columns and to create new rows. The bmc value in
        ' the second query is quoted by doubling single quotes.
        cSqls(0) = "Select * From " & cWj1c & " Where 1=2"
        cSqls(1) = "Select * From " & cWj1b & " Where bmc='" & Replace(cBmc, "'", "''") & "'"

        Dim oDataSet As DataSet
        oDataSet = GetDataSet(oWj8RowV, cSqls)
        ' Either table missing is reported as a connection failure.
        If Not oDataSet.Tables.Contains(cWj1c) _
                    OrElse Not oDataSet.Tables.Contains(cWj1b) Then
            Return "不能连接数据源，可能是线路不通。"
        End If

        Dim oTable As DataTable
        oTable = oDataSet.Tables(cWj1c)

        Dim n_maxZdbh As Integer = 0

        '每题保存时间：字段名称
        If oTable.Columns.Contains("WJ1_I99") Then
            n_maxZdbh = GetMaxZdbh(oWj8RowV, cBmc)
        Else
            n_maxZdbh = -1001
        End If

        If oTable.Columns.Contains("WJ1_Tad") Then
            cWj1_Tad = "WJ1_Tad"
        Else
            cWj1_Tad = ""
        End If


        ' The server's date, not the local clock, stamps every new row. Nothing here means the
        ' server could not be reached.
        Dim cServerDate As String = GetServPara( _
                oWj8RowV("xxklj").ToString.Trim, ServerPara.GetServerDate)
        If cServerDate Is Nothing Then
            Return "可能是数据源网络不通_2。"
        End If
        Dim dServerDate As Date = CType(cServerDate, Date)

        '自动数值

        Dim cAutoVal_tikbh As String = AutoValSxZd(enuAutoValueSx.tikbh, Nothing)
        If Not oTable.Columns.Contains(cAutoVal_tikbh) Then
            cAutoVal_tikbh = ""
        End If

        Dim cAutoVal_wordWjm As String = AutoValSxZd(enuAutoValueSx.wordWjm, Nothing)
        If Not oTable.Columns.Contains(cAutoVal_wordWjm) Then
            cAutoVal_wordWjm = ""
        End If



        cWj1_C01 = "wj1_c01"
        If Not oTable.Columns.Contains(cWj1_C01) Then
            cWj1_C01 = ""
        End If
        cWj1_C02 = "wj1_c02"
        If Not oTable.Columns.Contains(cWj1_C02) Then
            cWj1_C02 = "" '试题来源（格式：WJM，即Word文件名称，不含扩展名）
        End If

        cWj1_I03 = "wj1_i03"
        If Not oTable.Columns.Contains(cWj1_I03) Then
            cWj1_I03 = ""
        End If

        cWj1_cTx = "wj1_cTx"
        If Not oTable.Columns.Contains(cWj1_cTx) Then
            cWj1_cTx = ""
        End If


        Dim lChoose As Boolean = False
        Dim cAsUser As String = oWj8RowV("Yhname").Trim

        Dim cInsertSql() As String = Nothing
        ' The batch limit counts statements, not questions. One question can queue up to three
        ' inserts, so a batch is sent once 150 statements are pending.
        Dim nMax_RecordSize As Integer = 150
        Dim nInsertSqlNo As Integer = 0


        ' These are parallel arrays. Each update has one ? parameter, and its value sits at the
        ' same index in cUpdataValArr, so the document text is passed as a value rather than
        ' joined into the SQL.
        Dim cUpdataSqlArr() As String = Nothing
        Dim cUpdataValArr() As String = Nothing
        Dim nUpdataSqlArrNo As Integer = 0

        Dim cTiandDa_tx As String = Nothing '答案头提示文本

        Dim cYxKey_ti As String = Nothing '分离试题 的 有效标记

        ' For test papers both combos use their last item for hand-typed text. Any other selection
        ' is passed as its index in text; for example, the second item gives "1".
        If Me.radType_Test.Checked Then
            If Me.comTxId.SelectedIndex = Me.comTxId.Items.Count - 1 Then
                cTiandDa_tx = Me.texTxFgf.Text.Trim
            Else
                cTiandDa_tx = Me.comTxId.SelectedIndex.ToString
            End If

            If Me.comTiId.SelectedIndex = Me.comTiId.Items.Count - 1 Then
                '手动输入的方式。
                cYxKey_ti = Me.texTiFgf.Text.Trim
            Else
                '如：AAA+9999+
                cYxKey_ti = Me.comTiId.SelectedIndex.ToString
            End If
        End If

        Dim dNow As Date = Now

        Dim cErr As String = "" '记录发生错误的文件！
        Dim cRepeat() As String = Nothing '记录重复的文件目录
        Dim dMt As Date = Now

        Dim nWordFiles As Integer = cWordFiles.Length
        ' nRndKey is incremented before every UniqueStr2 call, so each question and each answer
        ' gets a distinct key within the run.
        Dim nRndKey As Long = UniqueLong()

        Dim nTestRecord As Integer = 0
        Dim nNoDa As Integer = 0
        Dim nRepeat As Integer = 0
        Dim nErr As Integer = 0
        Dim nZhuRecord As Integer = 0

        Dim lRepeat_test As Boolean = False

        Dim nRecordOkBack As Integer = 0 '保存前的值
        Dim nWordNo As Integer = 0

        ' Word is started once here into the shared field zo_WordApp and quit only after all files
        ' are done.
        If Not z_NewWordAppli(zo_WordApp) Then
            Return "不能打开Word程序，可能是没有安装 Ms Office 软件！。"
        End If

        ' One log row per file holds questions processed, questions added, duplicates and the file
        ' name. Rows of files that were skipped stay Nothing.
        Dim cLogArr(nWordFiles - 1, 3) As String

        For nWordNo = 0 To nWordFiles - 1

            Dim cFileMess As String = "文件总数 " & nWordFiles.ToString & "，操作数 " & (nWordNo + 1).ToString
            ShowMess(cFileMess & "  ", zo_WaitMess)
            Application.DoEvents()

            Dim cWordFn As String = IO.Path.GetFileName(cWordFiles(nWordNo))

            Dim cErr_1 As String = ""
            Dim cUniqueKey As String = Nothing
            Dim cTiFile As String = Nothing
            Dim cDaFile As String = Nothing

            Dim oTiDoc As Object = Nothing
            Dim oDaDoc As Object = Nothing

            Dim cDocument(,) As String = Nothing

            ' Single-question mode treats the whole file as one question. cDocument becomes a
            ' single row of empty strings so that the later reads of its columns (type, score
            ' inputs) stay valid.
            If Me.radType_ti.Checked Then
                oDaDoc = Nothing '2014-08-02
                ReDim cDocument(0, 5)
                cDocument(0, 0) = ""
                cDocument(0, 1) = ""
                cDocument(0, 2) = ""
                cDocument(0, 3) = ""
                cDocument(0, 4) = ""
                cDocument(0, 5) = ""

                nRndKey += 1

                cUniqueKey = UniqueStr2(nRndKey)
                cTiFile = cZldz & "\" & cUniqueKey & "\题.doc"
                cDaFile = cZldz & "\" & cUniqueKey & "\答案.doc"


                ' On failure the file is counted as an error. Unless Word itself failed, the loop
                ' goes on to the next file.
                oTiDoc = z_CreaTiDocu(zo_WordApp, cWordFiles(nWordNo), cTiFile)

                If oTiDoc Is Nothing Then
                    cErr_1 = cErr_1 & z_GetErrMess(cWordFn, cErr_1, "不能打开文件。")
                    cErr = cErr & cErr_1 & vbCrLf
                    nErr = nErr + 1
                    If Not zl_WordOk Then
                        MessageBox.Show("不能打开文件：" & cWordFiles(nWordNo) & vbCrLf _
                                    & vbCrLf _
                                    & "终止操作！。", "提示", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit For
                    Else
                        Continue For
                    End If
                Else

                    z_ReplToEnter(oTiDoc)

                End If

            Else
                '2012-06-01
                ShowMess(cFileMess & "，分析考试卷内的试题和答案 ... ", zo_WaitMess)
                oDaDoc = Nothing '2014-08-02
                ' z_ChecTiFgf fills cDocument with one row per question. Columns 0 and 1 are the
                ' start and end positions, column 2 is stored in wj1_cTx, column 3 feeds nDaType,
                ' and columns 4 and 5 feed z_GetTiFs. The open paper comes back in oDaDoc, which
                ' is closed here on error.
                Dim cChecErr As String = z_ChecTiFgf(oDaDoc, cTiandDa_tx, cYxKey_ti, cDocument, _
                            nDaColorArr, cDaKeysArr, _
                            cDaTiArr, _
                            Me.texNoteId.Text.Trim, _
                            cWordFiles(nWordNo), _
                            nZhuRecord _
                            )
                If Not cChecErr = "" Then
                    If oDaDoc Is Nothing Then
                    Else
                        z_CloseDoc(oDaDoc, False, Nothing)
                    End If
                    cErr_1 = cErr_1 & z_GetErrMess(cWordFn, cErr_1, cChecErr)
                    cErr = cErr & cErr_1 & vbCrLf
                    nErr = nErr + 1

                    If Not zl_WordOk Then
                        'Word软件意外关闭。
                        Exit For
                    Else
                        Continue For
                    End If
                End If


            End If

            Dim nRecordNo As Integer = 0

            Dim cForWjObj As String = "wj1_" & cBmc & "c"
            '-----------------------------------------------------------------------------------------------

            Dim nTestRecordNo As Integer = 0      '试题的处理序号          '题
            Dim nTestRecordAdd As Integer = 0     '实际添加进入数据源的数量'题
            Dim nTestRecordNoBack As Integer = 0
            Dim nTestRepeat As Integer = 0        '试题重复计数              ’题   
            Dim nTestRecord_1 As Integer = 0

            Dim lRepeatNo As Boolean = True '试题检查，是否有重复的标记。

            ' In single-question mode the body runs once, because lRepeatNo is cleared at the top.
            ' In test-paper mode it runs once per cDocument row and ends only through Exit Do, so
            ' Continue Do moves on to the next question.
            Do While lRepeatNo
                If Me.radType_ti.Checked Then
                    lRepeatNo = False
                    nTestRecordNo += 1
                Else
                    ' The progress figure counts every question seen in the run: imported,
                    ' answer-less and duplicated.
                    nRecordNo = nTestRecord + nNoDa + nRepeat
                    ShowMess(cFileMess & "，提取试题数 " & nRecordNo.ToString & "  ", zo_WaitMess)
                    Application.DoEvents()

                    nRndKey += 1
                    cUniqueKey = UniqueStr2(nRndKey)
                    cTiFile = cZldz & "\" & cUniqueKey & "\题.doc"
                    cDaFile = cZldz & "\" & cUniqueKey & "\答案.doc"


                    Dim nStart As Integer
                    Dim nEnd As Integer

                    ' nTestRecordNo is the 1-based number of the current question, and row
                    ' nTestRecordNo-1 gives its range. Example: with 3 rows, passes 1, 2 and 3
                    ' extract, and the fourth pass sets oTiDoc to Nothing, which ends the file.
                    If nTestRecordNo < cDocument.GetLength(0) Then
                        nTestRecordNo += 1

                        'cDocument ，每次抽取一个试题及答案。
                        nStart = Val(cDocument(nTestRecordNo - 1, 0))
                        nEnd = Val(cDocument(nTestRecordNo - 1, 1))

                        oTiDoc = z_ExtractTi_test(oDaDoc, cTiFile, nStart, nEnd)

                        ' An extraction failure is logged, and the Nothing check below then ends
                        ' this paper's loop, so its remaining questions are not tried.
                        If Not zl_WordOk Then
                            Exit For
                        ElseIf oTiDoc Is Nothing Then
                            cErr_1 = cErr_1 & z_GetErrMess(cWordFn, cErr_1, "在提取第" & nTestRecordNo.ToString & "题时有意外错误。")
                            cErr = cErr & cErr_1 & vbCrLf
                            nErr += 1
                        Else

                        End If

                    Else
                        oTiDoc = Nothing
                    End If

                    ' This is reached when the paper is used up or extraction failed. The paper is
                    ' closed, and the source is moved when at least one question was added or
                    ' found duplicated. Example: added 0 and repeats 2 gives 0-0<=0, so the file
                    ' moves; added 0 and repeats 0 matches neither branch, so it stays.
                    If oTiDoc Is Nothing Then
                        '没有试题，
                        '没有答案！。
                        z_CloseDoc(oDaDoc, False, Nothing)


                        If Not zl_WordOk Then
                            Exit For
                        ElseIf nTestRecordNoBack <= 0 Then
                            If nTestRepeat > 0 AndAlso nTestRecordAdd - nTestRecord_1 <= 0 Then
                                Dim cInputOk As String = Me.texInputOk.Text.Trim
                                z_MoveFile(cWordFiles(nWordNo), cFPath, cInputOk)
                            ElseIf nTestRecordAdd > 0 Then
                                z_MoveFile(cWordFiles(nWordNo), cFPath, Me.texInputOk.Text.Trim)
                            End If
                        End If

                        ' lRepeat_test tells the batch step after this loop to send the pending
                        ' statements now that this paper is finished.
                        lRepeat_test = True
                        Exit Do
                    End If
                End If

                Dim nGetDa As Integer = 0
                Dim cDaObj As String = ""
                Dim nDaRecordNo As Integer

                If Me.radType_ti.Checked Then
                    nDaRecordNo = -1
                Else
                    nDaRecordNo = -1
                End If

                Dim nNaSocre_1 As Integer = 0
                Dim cNaScoreDoc_1 As String

                ' Both helpers take the question document and the answer file path and return the
                ' question text used for the duplicate check and the update. nGetDa, cDaObj and
                ' nNaSocre_1 are read afterwards: answer found, answer text, and the value for
                ' wj1_i03.
                If Me.comDaPosition.SelectedIndex = 1 AndAlso Me.comDaPosition.Visible Then
                    '段落最下方分离
                    Dim nDaType As Integer = Val(cDocument(nTestRecordNo - 1, 3))

                    cNaScoreDoc_1 = z_SavTiandDa(oTiDoc, cDaFile, nDaRecordNo, _
                            nGetDa, cDaObj, _
                            cDaTiArr, nDaType, oDaDoc, nNaSocre_1, cTiandDa_tx, _
                            cDocument(nTestRecordNo - 1, 4))
                Else
                    cNaScoreDoc_1 = z_SavTiandDa_in(oTiDoc, cDaFile, nDaRecordNo, _
                                nGetDa, cDaObj, nDaColorArr, _
                                cDaKeysArr, nNaSocre_1, 0, _
                                cDocument(nTestRecordNo - 1, 4))
                End If

                If Not zl_WordOk Then
                    Exit For
                End If

                ' Only single-question mode with comNoDa at index 0 or below rejects a question
                ' without an answer. Its folder goes into cRepeat and it is counted in nNoDa.
                ' Continue Do ends the loop because lRepeatNo is already False, so this source
                ' file is not moved.
                If Me.radType_ti.Checked AndAlso Me.comNoDa.SelectedIndex <= 0 AndAlso nGetDa <= 0 Then
                    '没有找到 答案！。

                    Dim nRepeatLen As Integer
                    If cRepeat Is Nothing Then
                        nRepeatLen = 0
                    Else
                        nRepeatLen = cRepeat.Length
                    End If
                    ReDim Preserve cRepeat(nRepeatLen)
                    cRepeat(nRepeatLen) = cZldz & "\" & cUniqueKey


                    cErr_1 = cErr_1 & z_GetErrMess(cWordFn, cErr_1, "没有找到题答案。")
                    nErr = nErr + 1
                    cErr = cErr & cErr_1 & vbCrLf

                    nNoDa = nNoDa + 1

                    Continue Do
                End If

                ' Derived from the question text, this value is stored in wj1_c01 and also passed
                ' to the duplicate check.
                Dim cStriLine As String = z_GetStriLine2(cNaScoreDoc_1)

                If Me.cheRepeat.Checked Then
                    Dim l_1 As Boolean = False

                    ' A duplicate is not inserted, and its key folder is listed in cRepeat. When
                    ' no duplicate is found and l_1 is False, the question counts in
                    ' nTestRecord_1, which the end-of-paper move check compares with
                    ' nTestRecordAdd.
                    If z_IsRepeat(oWj8RowV, cBmc, cNaScoreDoc_1, cStriLine, l_1) Then
                        '发生重复

                        If Me.radType_ti.Checked Then
                            Dim cInputOk As String = Me.texInputOk.Text.Trim
                            z_MoveFile(cWordFiles(nWordNo), cFPath, cInputOk)
                        Else
                            nTestRepeat = nTestRepeat + 1
                        End If

                        Dim nRepeatLen As Integer
                        If cRepeat Is Nothing Then
                            nRepeatLen = 0
                        Else
                            nRepeatLen = cRepeat.Length
                        End If
                        ReDim Preserve cRepeat(nRepeatLen)
                        cRepeat(nRepeatLen) = cZldz & "\" & cUniqueKey

                        nRepeat = nRepeat + 1

                        Continue Do
                    ElseIf Not l_1 Then
                        '没有完全重复

                        nTestRecord_1 = nTestRecord_1 + 1
                    End If
                End If

                ' An empty question text skips the wj1_<bmc>c statements, but the wj1_<bmc> row
                ' below is still built.
                If Not cNaScoreDoc_1 = "" Then
                    ReDim Preserve cInsertSql(nInsertSqlNo)

                    ' The question text is added with cUniqueKey in both key positions. The answer
                    ' below keeps cUniqueKey in the first position and gets a fresh cDaKey, tying
                    ' it to the same question. Each insert is followed by an update that sets
                    ' wbnr_1c to the full text through a parameter.
                    cInsertSql(nInsertSqlNo) = Wj1cAddFromText(oWj8RowV, cBmc, _
                            cUniqueKey, cTiFile, cUniqueKey, cNaScoreDoc_1)

                    nInsertSqlNo = nInsertSqlNo + 1

                    '--------------------------------------------------------

                    ReDim Preserve cUpdataSqlArr(nUpdataSqlArrNo)

                    cUpdataSqlArr(nUpdataSqlArrNo) = _
                            "Update " & cForWjObj & " Set wbnr_1c= ?" & _
                            " Where uniquekey='" & cUniqueKey & "'"

                    ReDim Preserve cUpdataValArr(nUpdataSqlArrNo)

                    cUpdataValArr(nUpdataSqlArrNo) = cNaScoreDoc_1

                    nUpdataSqlArrNo = nUpdataSqlArrNo + 1

                    If Not cDaObj = "" Then
                        nRndKey = nRndKey + 1

                        Dim cDaKey As String = UniqueStr2(nRndKey)


                        ReDim Preserve cInsertSql(nInsertSqlNo)

                        cInsertSql(nInsertSqlNo) = Wj1cAddFromText( _
                                oWj8RowV, cBmc, cUniqueKey, cDaFile, cDaKey, cDaObj)

                        nInsertSqlNo = nInsertSqlNo + 1

                        '--------------------------------------------------------

                        ReDim Preserve cUpdataSqlArr(nUpdataSqlArrNo)

                        cUpdataSqlArr(nUpdataSqlArrNo) = _
                                "Update " & cForWjObj & " Set wbnr_1c= ?" & _
                                " Where uniquekey='" & cDaKey & "'"

                        ReDim Preserve cUpdataValArr(nUpdataSqlArrNo)

                        cUpdataValArr(nUpdataSqlArrNo) = cDaObj

                        nUpdataSqlArrNo = nUpdataSqlArrNo + 1
                    End If
                End If

                ' filenames holds the question and answer file details on two lines, and the tikbh
                ' column is derived from it.
                Dim cFilenames As String = FInfoToFilenames(New FileInfo(cTiFile), "")
                cFilenames = cFilenames & vbCrLf & FInfoToFilenames(New FileInfo(cDaFile), "")


                ' nTestRecord counts across all files, so the wj1_i99 and Tad values keep
                ' increasing from one file to the next.
                nTestRecordAdd = nTestRecordAdd + 1

                nTestRecord = nTestRecord + 1

                Dim oNewRow As DataRow = _
                            Wj1NewRow(oTable, cAsUser)

                oNewRow("bmc") = cBmc
                oNewRow("wjfl") = cWjfl

                oNewRow("rqsj") = cUniqueKey

                oNewRow("wj1mtime") = dServerDate

                oNewRow("filenames") = cFilenames

                If lChoose Then
                    oNewRow("WJ1_C98") = oNewRow("rqsj")
                End If

                If Not n_maxZdbh = -1001 Then
                    ' Example: if GetMaxZdbh returns 40, the first question imported in the run
                    ' gets 41 and the third gets 43, whichever file it came from.
                    oNewRow("wj1_i99") = n_maxZdbh + nTestRecord
                End If

                If Not cWj1_Tad = "" Then
                    ' Adding nTestRecord milliseconds gives each row of the run a distinct,
                    ' ordered time; the fifth row, for example, gets the server time plus 5 ms.
                    oNewRow(cWj1_Tad) = dServerDate.AddMilliseconds(nTestRecord)
                End If

                If cAutoVal_tikbh.Length > 0 Then
                    '试题的子记录题号
                    oNewRow(cAutoVal_tikbh) = FilenamesToWjcc(cFilenames)
                End If

                If Not cWj1_C01.Length <= 0 Then
                    oNewRow(cWj1_C01) = cStriLine
                End If

                If Not cWj1_C02.Length <= 0 Then
                    'Word 文件的名称（不含路径）。

                    Dim cWordFn_1 As String = IO.Path.GetFileNameWithoutExtension(cWordFiles(nWordNo))

                    oNewRow(cWj1_C02) = cWordFn_1
                End If

                If Not cWj1_I03.Length <= 0 Then
                    ' A positive value from the answer helper is used first. Otherwise the value
                    ' comes from cDocument columns 4 and 5, which are empty strings in
                    ' single-question mode.
                    If nNaSocre_1 > 0 Then
                        oNewRow(cWj1_I03) = nNaSocre_1
                    Else
                        Dim nTiFs As Integer = z_GetTiFs(cDocument(nTestRecordNo - 1, 4), cDocument(nTestRecordNo - 1, 5))
                        oNewRow(cWj1_I03) = nTiFs
                    End If
                End If

                ' In single-question mode this stores the empty column 2 of the placeholder row.
                If (Not cWj1_cTx.Length <= 0) AndAlso nTestRecordNo > 0 Then
                    If Not cDocument Is Nothing Then
                        oNewRow(cWj1_cTx) = cDocument(nTestRecordNo - 1, 2)
                    End If
                End If


                ' This check runs on the new row before InsertFdValExpe turns it into an insert
                ' statement, using the wj1b rows loaded for this bmc.
                z_ChecFdLen_wj1(oNewRow, oDataSet.Tables(cWj1b))

                ReDim Preserve cInsertSql(nInsertSqlNo)
                cInsertSql(nInsertSqlNo) = "Insert into " & cWj1c & " " & InsertFdValExpe(oNewRow, "")

                nInsertSqlNo = nInsertSqlNo + 1

                ' The move happens once the statements are queued, not after they are saved.
                If Me.radType_ti.Checked Then
                    z_MoveFile(cWordFiles(nWordNo), cFPath, Me.texInputOk.Text.Trim)
                End If

            Loop

            ' nTestRecordNo stays 0 only when no question was reached, and that row is then left
            ' empty for z_SaveInputLog.
            If nTestRecordNo > 0 Then
                cLogArr(nWordNo, 0) = nTestRecordNo.ToString
                cLogArr(nWordNo, 1) = nTestRecordAdd.ToString
                cLogArr(nWordNo, 2) = nTestRepeat.ToString
                cLogArr(nWordNo, 3) = cWordFn

            Else
                cLogArr(nWordNo, 0) = Nothing
            End If


            '-------------------------------------------------------------------------------------------------

            If lRepeat_test AndAlso Not cInsertSql Is Nothing AndAlso cInsertSql.Length > 0 _
                        OrElse nInsertSqlNo >= nMax_RecordSize Then
                lRepeat_test = False

                ShowMess("添加记录 ... " & (nRecordOkBack + 1).ToString & "～" & nTestRecord.ToString & "  ", zo_WaitMess)
                Application.DoEvents()
                ' Inserts go first because the updates address rows by the keys those inserts use.
                ' A non-empty message stops the file loop and also skips the final send below.
                cMess = claDatumBusi.ChangeTable(oWj8RowV, cInsertSql, DatumOperDetail.NoShowMess)
                If Not cMess = "" Then

                    Exit For
                End If
                If Not cUpdataSqlArr Is Nothing AndAlso cUpdataSqlArr.Length > 0 Then
                    cMess = claDatumBusi.ChangeTable(oWj8RowV, cUpdataSqlArr, cUpdataValArr, DatumOperDetail.NoShowMess)
                    If Not cMess = "" Then

                        Exit For
                    End If
                End If

                ' nRecordOkBack records how many questions were already sent, which gives the
                ' range in the next progress message, for example 1～12 and then 13～30.
                nRecordOkBack = nTestRecord

                cInsertSql = Nothing

                nInsertSqlNo = 0

                cUpdataSqlArr = Nothing
                cUpdataValArr = Nothing

                nUpdataSqlArrNo = 0

            End If
        Next

        If Not zl_WordOk Then
            MessageBox.Show("Word软件意外关闭，如果经常发生此问题" _
                    & "，可能是Word软件版本与本软件不匹配！。" & vbCrLf _
                    & vbCrLf _
                    & "终止操作！。", "提示", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Statements left over from the last batch are sent only if no earlier send failed, again
        ' with inserts before updates.
        If cMess = "" Then
            If Not cInsertSql Is Nothing AndAlso cInsertSql.Length > 0 Then

                ShowMess("添加记录 ... " & (nRecordOkBack + 1).ToString & "～" & nTestRecord.ToString & "  ", zo_WaitMess)
                Application.DoEvents()
                cMess = claDatumBusi.ChangeTable(oWj8RowV, cInsertSql, DatumOperDetail.NoShowMess)
            End If

            If cMess = "" Then
                If Not cUpdataSqlArr Is Nothing AndAlso cUpdataSqlArr.Length > 0 Then
                    cMess = claDatumBusi.ChangeTable(oWj8RowV, cUpdataSqlArr, cUpdataValArr, DatumOperDetail.NoShowMess)
                End If
            End If

        End If

        ' Word is quit on every path that reaches this point, including after a failed send.
        z_WordQuit(zo_WordApp)

        z_SaveInputLog(cLogArr, cFPath, Me.texInputOk.Text.Trim)

        ' The UniqueInt suffix keeps one run's error file separate from another's. The file is
        ' written only when errors were recorded.
        Dim cErrFn As String = cFPath & "\_Error" & UniqueInt().ToString & ".txt"
        If Not cErr = "" Then

            StrToFile(cErr, cErrFn, False)
        End If

        NoShow(zo_WaitMess)

        If cMess = "" Then
            Dim cResultMess As String

            ' After a completed For loop nWordNo equals the file count, so 5 files give 5. After
            ' Exit For it is the index of the file where the loop stopped.
            cResultMess = "导入试题文件操作完毕。" & vbCrLf _
                            & vbCrLf & "Word 文件数量 " & nWordNo.ToString _
                            & vbCrLf & vbCrLf & "导入试题数量 " & nTestRecord.ToString _
                            & vbCrLf & vbCrLf
            If Not nRepeat <= 0 Then
                cResultMess = cResultMess _
                        & "重复试题数量 " & nRepeat.ToString & vbCrLf & vbCrLf
            End If
            If Not nNoDa <= 0 Then
                cResultMess = cResultMess _
                        & "无答案试题数量 " & nNoDa.ToString & vbCrLf & vbCrLf
            End If

            If Not nErr <= 0 AndAlso Not cErr = "" Then
                cResultMess = cResultMess _
                        & "没有导入的文件数量 " & nErr.ToString & vbCrLf
                cResultMess = cResultMess _
                        & "参见‘错误记录文件’" & cErrFn & vbCrLf & vbCrLf
            End If

            cResultMess = cResultMess _
                        & "用时： " & DateToStr_s(dNow) & " ～ " _
                        & DateToStr_s(Now) & vbCrLf & vbCrLf

            MessageBox.Show(cResultMess, "提示", _
                        MessageBoxButtons.OK)

            If Not cErr = "" Then
                Dim dr As DialogResult

                dr = MessageBox.Show("是否打开‘错误记录文件’" & vbCrLf _
                            & cErrFn, "提示2", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If dr = Windows.Forms.DialogResult.Yes Then
                    OpenFileID(cErrFn)
                End If
            End If


        End If

        '释放变量：中断对象的相关引用。
        z_Clear(cRepeat)

        ' The close prompt appears only when no errors were recorded and no save failed. Answering
        ' Yes closes the form through z_close(0) and still returns the empty message.
        If cErr = "" AndAlso cMess = "" Then
            Dim dr As DialogResult
            dr = MessageBox.Show("是否关闭‘导入Word试题’对话框？" & vbCrLf, "提示", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If dr = Windows.Forms.DialogResult.Yes Then
                z_close(0)
                Return cMess
            End If

        End If

        Return cMess
    End Function


End Class
