' Lets the user pick questions from information libraries, fill the output grid with them, and
' turn that selection into saved or previewed Word exam and answer documents. z_OutSeleSet runs
' the forOutSele dialog and passes its settings to z_OutSeleWj1View, which queries one or more
' Wj1_ tables through the z_OutSeleWj1Table overloads. It merges the rows into zo_Wj1View2, which
' the save and preview handlers later use. butNewSave_Click builds files with z_CreaTestFile and
' saves them. In the test modes it then records the questions with z_AddWj1Row_sj and bumps
' per-question counters with z_Update_czcs. The three radio buttons (radTest, radTesResu,
' radResult) choose the mode that every step reads, and z_PutBtVal keeps the title box in step
' with them.
Imports System.IO
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj

Partial Public Class forWordTest
    Inherits for_Mod1

    '输出一次选择的试题的范围的控制

#Region "设置按钮的Enabled属性"
    ''' <summary>
    ''' Keeps the title in WJ1_C01 in line with the mode: mode 0 is test or test-plus-result, and
    ''' mode 1 is answer only. An empty title is filled from z_GetSjBt for that mode. Answer mode
    ''' appends "_" plus conDaAn when the marker is missing. Test mode strips a trailing marker and
    ''' one underscore, so "Exam_" + conDaAn becomes "Exam".
    ''' </summary>
    Private Sub z_PutBtVal()
        ' Returns quietly when the panel has no title control, so the radio handlers can fire
        ' before the panel is populated.
        If Not CjPanel1.Controls.ContainsKey("WJ1_C01") Then
            Exit Sub
        End If

        Dim nWtype As Integer
        Dim cValue_title As String

        If radTest.Checked = True OrElse radTesResu.Checked = True Then
            nWtype = 0
        Else
            nWtype = 1
        End If

        cValue_title = CType(CjPanel1.Controls("WJ1_C01"), cjCombTex_zf).CjTextBox1.Text.Trim
        If cValue_title = "" Then
            cValue_title = z_GetSjBt(nWtype)
            CType(CjPanel1.Controls("WJ1_C01"), cjCombTex_zf).z_Value(cValue_title)
        Else
            If nWtype = 1 Then
                ' The case-insensitive search matches the marker anywhere in the title, so a title
                ' that already holds it in the middle is left unchanged.
                If cValue_title.IndexOf(conDaAn, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                    cValue_title = cValue_title + "_" + conDaAn
                    CType(CjPanel1.Controls("WJ1_C01"), cjCombTex_zf).z_Value(cValue_title)
                End If
            Else
                If cValue_title.Length > conDaAn.Length Then
                    ' The suffix test uses = rather than the case-insensitive search above. A
                    ' title whose marker differs only in case is not stripped in test mode.
                    If cValue_title.Substring(cValue_title.Length - conDaAn.Length) = conDaAn Then
                        cValue_title = cValue_title.Substring(0, cValue_title.Length - conDaAn.Length)
                        ' The title was strictly longer than the marker, so at least one character
                        ' remains and this last-character check always has something to read.
                        If cValue_title.Substring(cValue_title.Length - 1) = "_" Then
                            cValue_title = cValue_title.Substring(0, cValue_title.Length - 1)
                        End If
                        CType(CjPanel1.Controls("WJ1_C01"), cjCombTex_zf).z_Value(cValue_title)
                    End If
                End If
            End If

        End If

    End Sub
#End Region

#Region "添加一道考题到选定的试卷中，并修改考题的重要属性的值"
    '_________________________________________
    ' 添加一道考题到选定的试卷中，并修改考题的重要属性的值
    Private Sub z_AddWj1Row_sj(ByVal oWj1View_out As DataView, ByVal oWj1Row_new As DataRow)
        ' Always uses the test-paper title (argument 0), whatever radio button is set.
        Dim cHtmlBz As String = z_GetSjBt(0)     '试卷标题或者答案卷标题
        Dim cGxrq As String = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.Gxrq, Nothing)
        Dim nRqsj_xh As Integer
        '在一次操作中，标注一个特有的值，以区别在数据库中其它同时操作的"考题“
        Dim nOperSign As Long
        Dim nOutJl As Integer
        Dim oWj8RowV As DataRowView
        Dim dRqsj_sj As Date    '外部传入的整份试卷的日期时间值

        ' The date column name comes from AutoValSxZd. If the incoming row lacks that column,
        ' dRqsj_sj keeps the default Date value.
        If oWj1Row_new.Table.Columns.Contains(cGxrq) Then
            dRqsj_sj = oWj1Row_new(cGxrq)
        End If
        ' One unique value is taken per call, so every row added in this batch carries the same
        ' operation stamp.
        nOperSign = namEnvironment.UniqueLong
        oWj8RowV = Nothing
        nOutJl = 0
        nRqsj_xh = 0
        ' Walks the underlying Table.Rows rather than the view, so the view's sort and filter are
        ' ignored. nRqsj_xh numbers the rows 1, 2, 3… in table order.
        For Each oWj1Row_out As DataRow In oWj1View_out.Table.Rows
            nRqsj_xh += 1
            ' The library row is looked up again only when xxkbh differs from the previous row.
            ' Runs of rows from one library share a single lookup, while alternating libraries
            ' cost a lookup per row.
            If oWj8RowV Is Nothing OrElse oWj8RowV.Item("xxkbh") <> oWj1Row_out.Item("xxkbh") Then
                oWj8RowV = z_GetXxk_xxkbh(oWj1Row_out)
            End If
            nOutJl += modChiXmOper2.z_AddWj1Row_sj(oWj8RowV, oWj1Row_out, cHtmlBz, dRqsj_sj, nOperSign, nRqsj_xh)
        Next
    End Sub

    '___________________________________________
    ' 跟新每次操作的数据
    Private Function z_Update_czcs(ByVal oWj1View As DataView) As String
        ' A missing or empty view means no counters to change, and the caller gets "".
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return ""
        End If
        Dim cZdmc As String = "WJ1_I98"
        Dim lEffeRowNum As String = ""
        Dim aSql_czcs() As String = Nothing     '每次操作产生的更新命令装句
        Dim nSa_index_cs As Integer = -1        '操作次数的数组的上标
        Dim cBmc_cs As String = Nothing   '操作次数的表名
        Dim cRqsj_jh As String = ""
        Dim cOrder As String = "[bmc] ASC"
        ' Sorting by bmc makes rows of one department contiguous, so each department's rqsj values
        ' can be gathered into a single IN list.
        Dim oWj1bView_order As DataView = claDatumBusi.CreaTbView(oWj1View.Table, cOrder)
        Dim oWj8RowV_list As DataRowView = Nothing
        Dim cBmc_h As String = ""
        Dim bAddCs As Boolean = False   '是否添加一道考题的操作次数
        Dim oWj8RowV As DataRowView
        Dim cZdmc2 As String
        Dim cSource1 As String
        Dim cSource2 As String
        ' Example: rows (bmc 101, r1), (101, r2), (102, r3) from one library. These yield "Update
        ' Wj1_101 … IN ('r1','r2')" and "Update Wj1_102 … IN ('r3')", both sent in one ChangeTable
        ' call after the loop.
        For Each oWj1BRowV As DataRowView In oWj1bView_order
            If Not oWj8RowV_list Is Nothing Then
                ' A change of library number sends the pending statements to the previous
                ' library before any row of the new one is handled. The pending statements are
                ' reset only when something was pending; the table and skip state always are.
                If oWj8RowV_list("xxkbh") <> oWj1BRowV("xxkbh") Then    '表示来自不同的信息库
                    If Not cRqsj_jh = "" Then
                        nSa_index_cs += 1

                        ReDim Preserve aSql_czcs(nSa_index_cs)
                        aSql_czcs(nSa_index_cs) = z_Wj1czcs_Sql(cBmc_cs, cRqsj_jh, cZdmc)
                        lEffeRowNum = claDatumBusi.ChangeTable(oWj8RowV_list, aSql_czcs, Enums.DatumOperDetail.Update)
                        aSql_czcs = Nothing
                        nSa_index_cs = -1
                        cBmc_cs = Nothing
                        cRqsj_jh = ""
                    End If
                    cBmc_h = ""
                    bAddCs = False
                End If
            End If
            If oWj8RowV_list Is Nothing OrElse oWj8RowV_list("xxkbh") <> oWj1BRowV("xxkbh") Then   '考题的信息库号码不同
                oWj8RowV = z_GetXxk_xxkbh(oWj1BRowV.Row)
                oWj8RowV_list = DataBase.NewRowView(oWj8RowV)
                oWj8RowV_list("YhName") = "demo-user"
                oWj8RowV_list("AccessMm") = "<ACCESS_PASSWORD>"
            End If
            ' Same department as the previous row but with the counter field absent: the row is
            ' skipped without touching the pending list.
            If cBmc_h = oWj1BRowV("bmc").Trim AndAlso Not bAddCs Then
                '和循环变量最近处理的考题来自同一部门，且不添加操作次数
            Else
                If Not cBmc_h = oWj1BRowV("bmc").Trim Then  '和循环变量最近处理的考题来自不同的部门
                    cBmc_h = oWj1BRowV("bmc").Trim
                    cZdmc2 = "Wj1_" + cBmc_h
                    ' Builds a query that checks whether the counter field exists in this
                    ' department's table. Running it as a scalar below returns nothing when the
                    ' field is missing.
                    cSource1 = modUpdate.z_CheckZdSql(cZdmc2, cZdmc, 0)
                    '若字段存在，则修改“添加一道考题的操作次数”的值

                    cSource2 = claDatumBusi.GetXmTbScalar(oWj8RowV_list, cSource1)
                    ' A missing field clears bAddCs and skips the row. Later rows of the same
                    ' department then take the empty branch above, so none of them is counted.
                    If cSource2 Is Nothing OrElse cSource2 = "" Then
                        bAddCs = False
                        Continue For
                    Else
                        bAddCs = True
                    End If
                End If

                ' A new department closes the previous department's IN list into a statement. Only
                ' the first department of a batch, where cBmc_cs is still Nothing, has nothing to
                ' close.
                If cBmc_cs Is Nothing OrElse cBmc_cs <> oWj1BRowV("bmc").Trim Then
                    If Not cBmc_cs Is Nothing Then
                        nSa_index_cs += 1

                        ReDim Preserve aSql_czcs(nSa_index_cs)
                        aSql_czcs(nSa_index_cs) = z_Wj1czcs_Sql(cBmc_cs, cRqsj_jh, cZdmc)
                    End If
                    cBmc_cs = oWj1BRowV("bmc").Trim
                    ' Each rqsj is wrapped in single quotes with embedded quotes doubled, so it
                    ' reads as one SQL string literal.
                    cRqsj_jh = "'" + oWj1BRowV("rqsj").Trim.Replace("'", "''") + "'"
                Else
                    cRqsj_jh += ",'" + oWj1BRowV("rqsj").Trim.Replace("'", "''") + "'"
                End If
            End If

        Next
        ' Flushes what is pending for the last library. lEffeRowNum holds only the result of the
        ' most recent ChangeTable call, not a total.
        If Not cRqsj_jh = "" Then
            nSa_index_cs += 1

            ReDim Preserve aSql_czcs(nSa_index_cs)
            aSql_czcs(nSa_index_cs) = z_Wj1czcs_Sql(cBmc_cs, cRqsj_jh, cZdmc)
            lEffeRowNum = claDatumBusi.ChangeTable(oWj8RowV_list, aSql_czcs, Enums.DatumOperDetail.Update)
        End If
        Return lEffeRowNum

    End Function

    ''' <summary>
    ''' Example: cBmc "101", list "'a','b'" and field WJ1_I98 give "Update Wj1_101 Set
    ''' WJ1_I98=WJ1_I98+1 Where rqsj IN ('a','b')".
    ''' </summary>
    Private Function z_Wj1czcs_Sql(ByVal cBmc As String, ByVal cRqsj_jh As String, ByVal cZdmc As String) As String

        Dim cSql_czcs As String = "Update Wj1_" + cBmc + " Set " + cZdmc + "=" + cZdmc _
           + "+1 Where rqsj IN (" + cRqsj_jh + ")"
        Return cSql_czcs
    End Function

    '______________________________________________
    '检查正在打开的WORD文件，不可同时打开文件 试题卷.DOC,答案卷.DOC 
    Private Sub z_IsOpen()
        ' Both fixed document names under zc_TmpTarg_pre are passed together to z_ChecFileFree
        ' before any file is regenerated.
        Dim aFilesName_word(1) As String
        aFilesName_word(0) = zc_TmpTarg_pre + "\试题卷.DOC"
        aFilesName_word(1) = zc_TmpTarg_pre + "\答案卷.DOC"
        namFiles.z_ChecFileFree(aFilesName_word)

    End Sub

    ''' <summary>
    ''' Does nothing when no editor is attached; otherwise hides two of its buttons.
    ''' </summary>
    Protected Sub z_ChiXmSet()
        If zo_DhtmlEdit Is Nothing Then
            Exit Sub
        End If
        zo_DhtmlEdit.butBzEdit.Visible = False
        zo_DhtmlEdit.butDataGrid.Visible = False
    End Sub
#End Region

#Region "创建新试卷"
    ''' <summary>
    ''' Offers the subcategories of the current category for this department. On OK, the first
    ''' checked category replaces the current one only if its code differs.
    ''' </summary>
    Private Sub butMultSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMultSel.Click
        Dim cBmc As String
        Dim cWjfl As String = zo_Wj1Row2("wjfl").trim
        cBmc = zo_Wj1Row2("bmc").trim
        '指定文件类别的下级类别
        Dim oWj2View_xjfl As DataView = modXxkCMStripAcce.GetWj2View(CjXxk_FlCombo1.XmFl_CMStrip, cBmc)

        Dim oFormMult As forFlMult
        oFormMult = New forFlMult(oWj2View_xjfl, cWjfl)
        Dim oResult As DialogResult = oFormMult.ShowDialog
        If oResult = DialogResult.OK Then
            ' Element 1 is the category code, and element 0 is passed with it to build the combo
            ' display text.
            Dim aWjfl As String() = oFormMult.FlTreeMult.z_GetCheckedWjfl
            If Not CjXxk_FlCombo1.Wjfl = aWjfl(1) Then     '的第二个值是文件类别的“编码”
                CjXxk_FlCombo1.Wjfl = aWjfl(1)
                CjXxk_FlCombo1.CjComboBox2.Items(0) = CjXxk_FlCombo1.z_Combo2Text(aWjfl(0), aWjfl(1))
                zo_Wj1Row2("wjfl") = CjXxk_FlCombo1.Wjfl
            End If
        End If
        ' The dialog is disposed whether the user confirmed or cancelled.
        oFormMult.Dispose()
    End Sub

    ''' <summary>
    ''' Creates the final files (z_CreaTestFile mode 2), saves them, removes the temporary
    ''' attachment folder, and then records the questions for the test modes.
    ''' </summary>
    Private Sub butNewSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNewSave.Click
        z_IsOpen()

        '____________________________________________
        'test002=0    '考试、考试结果
        'test002=1    '结果 
        Dim nTEST_962 As Integer
        ' If no radio button is checked, nTEST_962 keeps its default 0 and the test path is taken.
        If radTest.Checked = True OrElse radTesResu.Checked = True Then
            nTEST_962 = 0
        ElseIf radResult.Checked = True Then
            nTEST_962 = 1
        End If
        '_____________________________________________

        butConfirm.Enabled = False

        Dim aOpenFiles() As String = Nothing
        Dim cNewFile As String
        Dim cOpenFile_sj As String
        Dim nNumArr As Integer
        Dim nBtn As Integer
        'test002的取值  0－试卷，同时试卷又是“考试卷”
        'test002的取值  0－答案卷，同时答案卷又是《试卷结果》 
        'test002的取值  1－答案卷
        cNewFile = z_CreaTestFile(2, nTEST_962)
        If cNewFile Is Nothing OrElse cNewFile = "" Then
            butConfirm.Enabled = True
            Exit Sub
        End If
        If Not File.Exists(cNewFile) Then
            MessageBox.Show(cNewFile + vbCrLf + "文件不存在！", "butConfirm_Click --提示", MessageBoxButtons.OK)
            butConfirm.Enabled = True
            Exit Sub
        End If

        ' aOpenFiles is still Nothing at this point, so the first file always lands at index 0.
        If aOpenFiles Is Nothing Then
            nNumArr = 0
        Else
            nNumArr = aOpenFiles.Length
        End If

        ReDim Preserve aOpenFiles(nNumArr)
        aOpenFiles(nNumArr) = cNewFile

        '"试卷结果"的处理
        If radTesResu.Checked = True Then   '操作完试卷后，接着操作答案卷
            'test002=1    '结果 
            nTEST_962 = 1
            ' In test-plus-result mode the answer document is built right after the test document
            ' and appended as the second file to save.
            cNewFile = z_CreaTestFile(2, nTEST_962)

            If aOpenFiles Is Nothing Then
                nNumArr = 0
            Else
                nNumArr = aOpenFiles.Length
            End If
            ReDim Preserve aOpenFiles(nNumArr)
            aOpenFiles(nNumArr) = cNewFile
        End If
        ' Extra attachments are collected only when an answer document is involved. The folder is
        ' deleted after SaveNewFile whether or not the save succeeded.
        cOpenFile_sj = shaDataConllPath + "\" + "Tmp_OtherFj"
        If radTesResu.Checked = True OrElse radResult.Checked = True Then
            z_AddOtherFj(aOpenFiles, cOpenFile_sj)
        End If

        nBtn = SaveNewFile(aOpenFiles)
        If Directory.Exists(cOpenFile_sj) Then
            FileSysOperation(cOpenFile_sj, "", Enums.DatumOperDetail.DelDirectory, False)
        End If

        '____________________________________________

        butConfirm.Enabled = True
        ' A zero or negative nBtn means nothing was saved, so no rows are added and no usage
        ' counters change.
        If nBtn <= 0 Then
            Exit Sub
        End If
        ' Only the test modes record rows and bump counters; answer-only output leaves the
        ' question tables unchanged.
        If radTest.Checked = True OrElse radTesResu.Checked = True Then
            '试卷列表
            z_AddWj1Row_sj(zo_Wj1View2, zo_Wj1Row2)
            z_Update_czcs(zo_Wj1View2)
        End If

        Dim cTitle_btn As String
        ' The reminder about generating the answer sheet appears only in pure test mode, where no
        ' answer file was produced.
        If radTest.Checked = True Then  '"考试、考试结果"
            cTitle_btn = vbCrLf + "注：如果要继续生成‘答案卷’，请按‘否’键，然后在‘" + labScwj.Text + "’栏中选中‘答案卷’。"
        Else
            cTitle_btn = ""
        End If
        Dim nResl As DialogResult = MessageBox.Show("已经完成‘新建’操作，是否关闭‘试卷生成器’？" + cTitle_btn, "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Any answer other than Yes keeps the form open and calls z_ClearNext; Yes closes it
        ' through z_close(1).
        If nResl <> Windows.Forms.DialogResult.Yes Then
            z_ClearNext()
            Exit Sub
        End If
        z_close(1)

    End Sub

    Private Sub butNewPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNewPre.Click
        ' The button is disabled while the preview file is built, so repeated clicks cannot start
        ' overlapping generations.
        butNewPre.Enabled = False

        '__________________________________________________________
        'test002=0    '考试、考试结果
        'test002=1    '结果 
        Dim nTEST_962 As Integer
        If radTest.Checked = True OrElse radTesResu.Checked = True Then
            nTEST_962 = 0
        ElseIf radResult.Checked = True Then
            nTEST_962 = 1
        End If
        '_______________________________________________________
        Dim cNewFile As String = z_CreaTestFile(1, nTEST_962)
        butNewPre.Enabled = True
        If cNewFile Is Nothing Then
            Exit Sub
        End If
        If cNewFile = "" Then
            Exit Sub
        End If
        If Not File.Exists(cNewFile) Then
            MessageBox.Show(cNewFile + vbCrLf + "文件不存在！", "butConfirm_Click --提示", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' In test-plus-result mode the answer preview is generated and opened first. Only the test
        ' file's id is stored in zn_OpenId.
        If radTesResu.Checked = True Then   '操作完试卷后，接着操作答案卷
            'test002=1    '结果 
            nTEST_962 = 1
            Dim cResultF1 As String = z_CreaTestFile(1, nTEST_962)
            Call OpenFileID(cResultF1)
        End If
        zn_OpenId = OpenFileID(cNewFile)
    End Sub
#End Region

    ''' <summary>
    ''' Changing the template deletes the temporary target folder, so the next generation starts
    ''' from an empty directory.
    ''' </summary>
    Private Sub comTestMod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comTestMod.SelectedIndexChanged
        '_______________________________________________
        FileSysOperation(zc_TmpTarg_pre, "", Enums.DatumOperDetail.DelDirectory, False)
    End Sub

    ''' <summary>
    ''' Switching radios raises CheckedChanged on both the old and the new button, so z_PutBtVal
    ''' runs twice and the later call sees the final state.
    ''' </summary>
    Private Sub radTest_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTest.CheckedChanged
        z_PutBtVal()
    End Sub

    Private Sub radResult_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radResult.CheckedChanged
        z_PutBtVal()
    End Sub

    Private Sub radTesResu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTesResu.CheckedChanged
        z_PutBtVal()
    End Sub

#Region "从信息库中选择试题"
    ''' <summary>
    ''' Returns True once the dialog is confirmed and the query succeeds, even when it matched no
    ''' rows. Returns False on cancel or query failure.
    ''' </summary>
    Private Function z_OutSeleSet() As Boolean
        Dim oWj1View As DataView
        Dim oWj2View As DataView
        Dim bOpenForm_sele As Boolean
        Dim oForOutSele As forOutSele
        Dim oResult As DialogResult
        Dim n_Old_xxkbh As Integer
        Dim n_New_xxkbh As Integer
        Dim b_xxkbh As Boolean

        ' -1 stands for no library chosen yet, so any library picked in the dialog counts as a
        ' change.
        If Not zo_Wj8RowV1 Is Nothing Then
            n_Old_xxkbh = zo_Wj8RowV1.Item("xxkbh")
        Else
            n_Old_xxkbh = -1
        End If
        b_xxkbh = False

        ' zn_IgnorForm 0 asks the dialog to open with bOpenForm_sele True. The checkbox read back
        ' below sets this flag for the next call, even when the dialog is cancelled.
        If zn_IgnorForm = 0 Then
            bOpenForm_sele = True
        Else
            bOpenForm_sele = False
        End If

        oForOutSele = New forOutSele(n_Old_xxkbh, zc_Bmc_jx, za_OutSeleSet, zn_SjfwIndex, bOpenForm_sele)
        oResult = oForOutSele.ShowDialog

        If oForOutSele.cheAutoOpen.Checked = True Then
            zn_IgnorForm = 0
        Else
            zn_IgnorForm = 1
        End If

        If Not oResult = Windows.Forms.DialogResult.OK Then
            oForOutSele.Dispose()
            Return False
        End If
        ' The dialog's settings, type names and range index are kept in fields, so the next call
        ' reopens with the same choices.
        za_OutSeleSet = oForOutSele.z_GetCtrlVal
        za_Txmc = oForOutSele.za_Txmc.Clone
        oWj2View = oForOutSele.zo_Wj2View
        zn_SjfwIndex = oForOutSele.comSjfw.SelectedIndex
        n_New_xxkbh = oForOutSele.zn_xxkbh
        zc_Bmc_jx = oForOutSele.zc_Bmc
        ' zo_Wj8RowV1 is filled only when empty. A different library chosen later is used through
        ' oWj8RowV_out for this query without replacing the field.
        If zo_Wj8RowV1 Is Nothing Then
            zo_Wj8RowV1 = claDatumBusi.GetWj8RowV(shaWJ8_v, n_New_xxkbh)
        End If
        Dim oWj8RowV_out As DataRowView
        If Not n_Old_xxkbh = n_New_xxkbh Then
            b_xxkbh = True
            oWj8RowV_out = claDatumBusi.GetWj8RowV(shaWJ8_v, n_New_xxkbh)
        Else
            oWj8RowV_out = zo_Wj8RowV1
        End If
        oForOutSele.Dispose()
        texOutTj.Text = ""
        oWj1View = z_OutSeleWj1View(oWj8RowV_out, zc_Bmc_jx, zo_Wj1bView_tk, za_OutSeleSet, oWj2View)
        If oWj1View Is Nothing Then
            MessageBox.Show("数据查询有误！，可能是网络不通，或信息库不是‘题库’结构。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Every returned row is tagged with the chosen xxkbh. z_AddWj1Row_sj and z_Update_czcs
        ' later group by this value to reach the right library.
        z_AddCol_xxkbh(oWj1View)
        z_AddxxkbhVal(n_New_xxkbh, oWj1View)
        ' The output view and its grid are created on first use, taking their schema from this
        ' first result.
        If zo_Wj1View2 Is Nothing Then
            z_CreaWj1View(oWj1View, zo_Wj1View2, CjGridView2)
        End If

        If oWj1View.Count > 0 Then
            Dim nReslta As DialogResult
            ' With an empty output grid there is nothing to overwrite, so the question is skipped
            ' and the Yes path is taken.
            If zo_Wj1View2.Count <= 0 Then
                nReslta = Windows.Forms.DialogResult.Yes
            Else
                nReslta = MessageBox.Show("是否清空‘数据输出栏’中原有数据？" + vbCrLf + vbCrLf + "按‘是’键覆盖原数据；" + vbCrLf + "按‘否’键添加数据。" + vbCrLf, "提示", MessageBoxButtons.YesNo)
                ' AcceptChanges after Clear drops the removed rows entirely instead of leaving
                ' them marked as deleted.
                If nReslta = Windows.Forms.DialogResult.Yes Then
                    zo_Wj1View2.Table.Clear()
                    zo_Wj1View2.Table.AcceptChanges()
                End If
            End If
            ' Merge keeps existing changes and ignores columns the output table lacks, so Yes
            ' replaces the rows and No appends them.
            zo_Wj1View2.Table.Merge(oWj1View.Table, True, MissingSchemaAction.Ignore)
        End If
        ' The changed flag is set even when the query returned no rows.
        If zl_Wj1View2Changed = False Then
            zl_Wj1View2Changed = True
        End If
        If zo_Wj1View1 Is Nothing Then
            z_CreaWj1View(zo_Wj1View2, zo_Wj1View1, CjGridView1)
        End If
        ' Refreshes the preview: an empty grid shows the empty state, otherwise a simulated click
        ' on grid 2 shows the current row.
        If zo_Wj1View2 Is Nothing OrElse zo_Wj1View2.Count <= 0 Then
            z_FrashPrev_No()
        Else
            CjGridView2_Click(New Object, New System.EventArgs)
        End If

        Return True
    End Function

    '__________________________________________________________
    '根据 gridview显示的 oWj1view 来输出表zc_BmTxk中的记录   //20090616
    Private Function z_OutSeleWj1View(ByVal oWj8RowV As DataRowView, ByVal cBmc As String,
                                ByVal oWj1bView As DataView, ByVal aOutSeleSet(,) As Integer,
                                ByVal oWj2View As DataView) As DataView
        ' Each row of aOutSeleSet is one request: column 0 indexes za_Txmc, 1 is nGxIndex, 2 and 3
        ' are nNddj1/nNddj2, 4 is the row count and 5 indexes oWj2View for the category.
        Dim aRqsj() As String   '前面操作的“日期时间”数组，避免后面处理的时候与其出现重复的记录
        Dim oWj5View_sj As DataView = Nothing
        Dim i As Integer
        Dim cTxmc1 As String
        Dim oWj1Table As DataTable
        Dim cWjfl As String     '文件类别
        Dim nRowCount_sum As Integer    '查询的记录总数的和
        Dim nTotalCount As Integer  '实际查询得到的记录的总数

        ' Department "001" or none means searching across departments listed in the Wj5 view; any
        ' other code queries only its own Wj1_ table.
        If cBmc = "001" OrElse cBmc = "" Then    '有可能没有类型 
            oWj5View_sj = z_CreaWj5View_sj(oWj8RowV)
        End If

        nRowCount_sum = 0
        oWj1Table = DataBase.Wj1Table_new(oWj1bView)
        aRqsj = Nothing
        ' Requests run in order. aRqsj gathers the rqsj of every row already taken, so each later
        ' query knows which rows to set aside.
        For i = 0 To aOutSeleSet.GetLength(0) - 1
            nRowCount_sum += aOutSeleSet(i, 4)
            cWjfl = oWj2View(aOutSeleSet(i, 5))("wjfl").Trim
            '获取从浏览窗口中选择的每一个类型的试题的表查询条件
            cTxmc1 = za_Txmc(aOutSeleSet(i, 0))
            Dim oWj1Table_new As DataTable
            If cBmc = "001" OrElse cBmc = "" Then    '有可能没有类型 
                oWj1Table_new = z_OutSeleWj1Table(oWj8RowV, oWj5View_sj, oWj1bView, cTxmc1,
                            aOutSeleSet(i, 1), aOutSeleSet(i, 2), aOutSeleSet(i, 3), aOutSeleSet(i, 4), cWjfl, aRqsj)
            Else
                oWj1Table_new = z_OutSeleWj1Table(oWj8RowV, cBmc, oWj1bView, cTxmc1,
                            aOutSeleSet(i, 1), aOutSeleSet(i, 2), aOutSeleSet(i, 3), aOutSeleSet(i, 4), cWjfl, aRqsj)
            End If
            If Not oWj1Table_new Is Nothing Then
                ' rqsj values are added only from tables that came back; a failed request adds
                ' nothing and the loop continues.
                aRqsj = z_GetRqsjArr(oWj1Table_new, aRqsj)

                oWj1Table.Merge(oWj1Table_new, True, MissingSchemaAction.Ignore)
            End If
        Next
        nTotalCount = oWj1Table.Rows.Count
        ' Example: requests for 10 and 5 rows that yield 12 in total trigger the message "15 …
        ' 12".
        If nTotalCount < nRowCount_sum Then
            MessageBox.Show("机选文件的总数是 " + nRowCount_sum.ToString + " ，" + vbCrLf _
                + "实际查询得到的记录数是 " + nTotalCount.ToString + " ！", "提示", MessageBoxButtons.OK)
        End If
        Return claDatumBusi.CreaTbView(oWj1Table, "")
    End Function

    ''' <summary>
    ''' Example: aRqsj with 3 items and a table with 4 rows ReDims to indices 0–6. j_ starts at 2
    ''' and fills 3 through 6.
    ''' </summary>
    Private Function z_GetRqsjArr(ByVal oWj1Table As DataTable, ByVal aRqsj() As String) As String()
        '前面操作的“日期时间”数组，避免后面处理的时候与其出现重复的记录   20090913

        If oWj1Table Is Nothing Then
            Return aRqsj
        End If
        Dim nRowCount_sj As Integer = oWj1Table.Rows.Count
        Dim n_qs As Integer     '前面操作的日期时间数组现有的 元素个数
        Dim j_ As Integer
        If aRqsj Is Nothing Then
            n_qs = 0
        Else
            n_qs = aRqsj.Length
        End If
        ' When aRqsj is Nothing and the table is empty, this ReDims to (-1), which yields a
        ' zero-length array rather than Nothing.
        ReDim Preserve aRqsj(n_qs + nRowCount_sj - 1)
        j_ = n_qs - 1
        For Each oWj1Row As DataRow In oWj1Table.Rows
            j_ += 1
            aRqsj(j_) = oWj1Row("rqsj").Trim
        Next
        Return aRqsj
    End Function

    '用于“试题管理”
    Private Function z_OutSeleWj1Table(ByVal oWj8RowV As DataRowView, ByVal oWj5View_sj As DataView, ByVal oWj1bView As DataView, ByVal cTxmc1 As String,
                ByVal nGxIndex As Integer, ByVal nNddj1 As Integer, ByVal nNddj2 As Integer,
                ByVal nRecCount As Integer, ByVal cWjfl As String, ByVal aRqsj() As String) As DataTable
        '目标：根据加密后的条件查询表zc_BmTxk，返回查询到的远始数据库数据的 DataTable
        '条件：
        'oWj8RowV        用于测试表是否存在
        '______________________________
        'aRqsj()        前面操作的“日期时间”数组，避免后面处理的时候与其出现重复的记录                    
        Dim cSql_Select_tj As String

        Dim cSql As String
        Dim cFldList As String
        Dim cOrder As String
        Dim bIgnorWhere As Boolean
        Dim oWj1Table As DataTable = Nothing

        Dim cBmc As String
        Dim cTable_wj1 As String
        Dim cWhere As String
        Dim nNeedNum As Integer

        ' Used for department "001": it walks departments from the Wj5 view until enough rows are
        ' gathered.
        cFldList = DataBase.Wj1FieldList(oWj1bView)
        cOrder = SortToBpxzd("wj1mtime", SortOrder.Descending)
        ' Asking for extra rows, one per rqsj already taken, leaves enough after z_ChecRqsj is
        ' given nRecCount and aRqsj.
        If aRqsj Is Nothing Then
            nNeedNum = nRecCount
        Else
            nNeedNum = nRecCount + aRqsj.Length
        End If
        bIgnorWhere = False
        ' Departments with a numeric code of 900 or more, department "001" itself, and those with
        ' XmQx_i of 0 or less are not searched.
        For Each oWj5RowV As DataRowView In oWj5View_sj
            If Val(oWj5RowV("bmc")) >= Val("900") Then Continue For
            If oWj5RowV("bmc") = "001" Then Continue For
            If oWj5RowV("XmQx_i") <= 0 Then Continue For
            ' Each department is asked only for the shortfall: with 8 needed and 5 already found,
            ' the next query uses Top (3).
            Dim nOutJl As Integer = nNeedNum
            If oWj1Table Is Nothing Then
                nOutJl = nNeedNum
            Else
                nOutJl = nNeedNum - oWj1Table.Rows.Count
            End If
            cBmc = oWj5RowV("bmc").Trim
            cTable_wj1 = "Wj1_" + cBmc
            Dim cBmcJx As String = "997"   '所要的材料本所具有的文件
            ' bIgnorWhere is never set to True in this method, so the generated condition is
            ' always applied.
            cSql_Select_tj = z_GetWhere_c(oWj8RowV, cBmc, cBmcJx, zn_SjfwIndex, bIgnorWhere)
            cWhere = z_Wj1Where(cBmc, cSql_Select_tj, cTxmc1, nGxIndex, nNddj1, nNddj2, cWjfl)
            cSql = "Select Top (" + nOutJl.ToString + ") " + cFldList _
                    + " From " + cTable_wj1 _
                    + " Where " + cWhere _
                    + " Order By " + z_RqsjOrder_sj()
            ' A failed first query ends the search. A failed later query is skipped and the next
            ' department is tried.
            If oWj1Table Is Nothing Then
                oWj1Table = claDatumBusi.GetXxkTable("wj1", oWj8RowV, cSql)
                If oWj1Table Is Nothing Then
                    Exit For
                End If
            Else
                Dim oWj1Table_cx As DataTable = claDatumBusi.GetXxkTable("wj1", oWj8RowV, cSql)
                If Not oWj1Table_cx Is Nothing Then
                    oWj1Table.Merge(oWj1Table_cx, True, MissingSchemaAction.Ignore)
                End If
            End If
            If Not oWj1Table Is Nothing Then
                ' Stops as soon as the merged rows reach the padded count, so later departments
                ' are not queried.
                If oWj1Table.Rows.Count >= nNeedNum Then
                    Exit For
                End If
            End If

        Next

        ' Runs even when every department was skipped or the first query failed, in which case
        ' oWj1Table is still Nothing.
        z_ChecRqsj(oWj1Table, nRecCount, aRqsj)

        Return oWj1Table
    End Function

    '用于科学组卷
    Private Function z_OutSeleWj1Table(ByVal oWj8RowV As DataRowView, ByVal cBmc1 As String, ByVal oWj1bView As DataView, ByVal cTxmc1 As String,
                ByVal nGxIndex As Integer, ByVal nNddj1 As Integer, ByVal nNddj2 As Integer,
                ByVal nRecCount As Integer, ByVal cWjfl As String, ByVal aRqsj() As String) As DataTable
        '__________________________________________________________
        '目标：根据加密后的条件查询表zc_BmTxk，返回查询到的远始数据库数据的 DataTable
        '条件：
        '   oWj8RowV        用于测试表是否存在
        '______________________________
        '   aRqsj()        前面操作的“日期时间”数组，避免后面处理的时候与其出现重复的记录                    

        Dim cSql_Select_tj As String
        Dim cWhere As String
        Dim cSql As String
        Dim cFldList As String
        Dim cOrder As String
        Dim bIgnorWhere As Boolean
        Dim oWj1Table As DataTable = Nothing

        Dim cTable_wj1 As String
        Dim nNeedNum As Integer
        ' Used for a single given department: it makes one query on Wj1_ plus cBmc1 with the same
        ' padded row count.
        cFldList = DataBase.Wj1FieldList(oWj1bView)
        cOrder = SortToBpxzd("wj1mtime", SortOrder.Descending)
        If aRqsj Is Nothing Then
            nNeedNum = nRecCount
        Else
            nNeedNum = nRecCount + aRqsj.Length
        End If
        '__________________________________________
        '输出不同题类的题目
        Dim nOutJl As Integer = nNeedNum
        ' oWj1Table is always Nothing at this point, so nOutJl always equals nNeedNum.
        If oWj1Table Is Nothing Then
            nOutJl = nNeedNum
        Else
            nOutJl = nNeedNum - oWj1Table.Rows.Count
        End If
        cTable_wj1 = "Wj1_" + cBmc1
        Dim cBmcJx As String = "997"   '所要的材料本所具有的文件
        cSql_Select_tj = z_GetWhere_c(oWj8RowV, cBmc1, cBmcJx, zn_SjfwIndex, bIgnorWhere)
        cWhere = z_Wj1Where(cBmc1, cSql_Select_tj, cTxmc1, nGxIndex, nNddj1, nNddj2, cWjfl)

        cSql = "Select Top (" + nOutJl.ToString + ") " + cFldList _
                + " From " + cTable_wj1 _
                + " Where " + cWhere _
                + " Order By " + z_RqsjOrder_sj()

        oWj1Table = claDatumBusi.GetXxkTable("wj1", oWj8RowV, cSql)
        z_ChecRqsj(oWj1Table, nRecCount, aRqsj)
        Return oWj1Table
    End Function

    ''' <summary>
    ''' Builds a random ORDER BY so repeated selections return different questions: it compares two
    ''' character codes near the end of rqsj.
    ''' </summary>
    Private Function z_RqsjOrder_sj() As String
        Dim cSort As String
        ' CInt rounds Rnd()*10 to a whole number from 0 to 10. A second draw of 5 or more,
        ' slightly over half the time, sorts ascending.
        Dim nCount1 As Integer = CInt(Rnd() * 10) '随机结数
        Dim nCount2 As Integer = CInt(Rnd() * 10) '随机结数
        If nCount2 >= 5 Then
            cSort = ""
        Else
            cSort = " DESC"
        End If

        ' Example: nCount1 3 orders by the code of the fourth-from-last character minus that of
        ' the last one. nCount1 0 subtracts the last character from itself, giving 0 for every row
        ' and leaving the order to the server.
        Return "UNICODE(SUBSTRING(rqsj, LEN(rqsj) - " + nCount1.ToString _
            + ", 1)) - UNICODE(SUBSTRING(rqsj, LEN(rqsj), 1))" + cSort

    End Function
#End Region

End Class
