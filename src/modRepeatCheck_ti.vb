' Finds repeated question records among the rows of a file-management form's Wj1 view, then
' reports them, marks them with wjfl 'zzzzzz', or deletes them. z_RepeCheck0 is the entry point:
' it checks its inputs, sorts the view by WJ1_I99 descending when that column exists, and picks
' one of two checkers. z_RepeatCheck reads Wj1_<bmc>c rows in batches of 20 and has z_RepeatChec2
' build one statement per row. z_RepeatChecWj1 builds its statements against Wj1_<bmc> itself and
' passes them through z_RepeatChecWj1_2. Both paths end in z_RepeatChec3, which sends a batch and
' parses the answers into a list of repeat rqsj plus a parallel list of the rqsj each one repeats;
' later records already named as counterparts are skipped, so one member of each pair is kept, and
' any error string set on the ByRef message makes every level return Nothing.
Imports System.Data
Imports System.Windows.Forms
Imports dllEvrerel_cj
Imports dllCommon_cj


''' <summary>
''' Every member is Shared and no fields are declared, so calls share only the forThreadMdi window
''' and the data reached through the Wj8RowV row passed down.
''' </summary>
Public Class modRepeatCheck_ti


    ''' <summary>
    ''' Each early exit below leaves the default return of 0 without opening the thread window. Past
    ''' them, 1 is returned when the chosen checker leaves cMess empty, and that includes batches
    ''' the user chose to ignore after a failed query, so 1 does not prove every record was
    ''' compared.
    ''' </summary>
    Public Shared Function z_RepeCheck0(ByVal IsSeleF As Boolean, ByVal oWaitMess As System.Windows.Forms.Label, _
                                        ByVal oFileManaForm As SchoolAll.forFileMana_, ByVal lChecMethod As Boolean, _
                                        ByVal nFlag As Integer _
                                        ) As Integer
        '******************************************************************************************************************
        '功能:  核查重复试题
        ' 
        '参数: 
        '     IsSeleF  :是否只针对选定记录
        '     oWaitMess: 等待信息的Label
        '     lChecMethod:核查方法， True代表采用Wj1表比较方法。 False代表采用Wj1_nnn表比较方法。
        '       采用后者时，要求本条目必须不含有已删除的记录（Wj1表的wjfl=zzzzzz的），因为核查时不再包括已删除记录比较。
        '       采用前者时，已删除的记录无限制，但耗时。
        '     nFlag: 0:只给出信息，不作其它修改，=1:将重复试题删除到Wj1表里('zzzzzz'), =2:把重复试题从Wj1表里清除
        ' 
        '返回:  =1表示核查有效;=0表示核查无效
        '******************************************************************************************************************
        Dim sRepe_rqsj() As String  '重复试题记录的rqsj
        Dim cBmc, cTip, cInfo, cMess As String
        Dim nCount, nRet As Integer
        Dim nReturn As Integer = 0
        Dim oWj1View_sort As System.Data.DataView
        Dim oWj1View As System.Data.DataView
        Dim cWj1_I99 As String


        '提取数据源的数据
        ShowMess("提取数据源的数据 ...", oWaitMess)

        ' Either source may be Nothing; the next check treats that the same as an empty view.
        If IsSeleF = True Then
            oWj1View = oFileManaForm.GetSeleDtView()
        Else
            oWj1View = oFileManaForm.wj1View
        End If

        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            MessageBox.Show("没有选择记录！。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            NoShow(oWaitMess)
            Exit Function
        End If

        ' This bmc also names the Wj1_<bmc> table counted by z_FzlCount and updated by
        ' z_UpdateWjfl, and it is passed to Wj1Delete.
        cBmc = CStr(oFileManaForm.wj5RowV("bmc"))
        If cBmc = "001" OrElse cBmc = "998" Then
            MessageBox.Show("本操作不支持‘合并检索’或‘书签’栏。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            NoShow(oWaitMess)
            Exit Function
        End If

        If lChecMethod = False Then
            '采用Wj1_nnn表比较方法时，要求‘废纸篓’为空
            nCount = z_FzlCount(oFileManaForm.Wj8RowV, cBmc)
            ' A single record with wjfl 'zzzzzz' is enough to stop the whole check before anything
            ' is shown in the thread window.
            If nCount > 0 Then
                MessageBox.Show("在本数据表的‘废纸篓’中有记录，执行本操作前必须先清空‘废纸篓’！。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                NoShow(oWaitMess)
                Exit Function
            End If
        End If

        '按识别码排序
        cWj1_I99 = "WJ1_I99"
        ' The descending order decides which member of a pair is flagged: the record met first is
        ' reported and its counterpart is skipped later, so with WJ1_I99 values 9 and 4 the record
        ' holding 9 is the one moved or deleted. Without the column, the view's own order decides.
        If oWj1View.Table.Columns.Contains(cWj1_I99) = True Then
            ' The sort is set on the view returned by CreaTbView, not on oWj1View.
            oWj1View_sort = claDatumBusi.CreaTbView(oWj1View.Table, cWj1_I99)
            oWj1View_sort.Sort = "[" & cWj1_I99 & "] DESC"  '降序排列
        Else
            oWj1View_sort = oWj1View
        End If


        '显示在‘线程’窗口里
        cTip = "核查重复试题"
        ' The window has to be open first because z_RepeatChec2 and z_RepeatChecWj1_2 append their
        ' progress lines to it.
        forThreadMdi.Show()
        forThreadMdi.Text = cTip
        forThreadMdi.z_AddNote(cTip & vbCrLf, False)

        cMess = ""
        If lChecMethod = True Then
            '采用Wj1表比较方法核查
            sRepe_rqsj = z_RepeatChecWj1(oFileManaForm.Wj8RowV, oWj1View_sort, cMess)
        Else
            '采用Wj1_nnn表比较方法核查
            sRepe_rqsj = z_RepeatCheck(oFileManaForm.Wj8RowV, oWj1View_sort, cMess)
        End If
        ' The checkers report failure only through cMess; an empty string means every batch was
        ' either answered or ignored.
        If cMess = "" Then
            nReturn = 1
        Else
            MessageBox.Show(cMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' After any checker error the result is Nothing, so nCount is 0 and the nFlag actions
        ' below are skipped, leaving the data unchanged.
        If sRepe_rqsj Is Nothing Then
            nCount = 0
        Else
            nCount = sRepe_rqsj.Length
        End If

        cInfo = "核查记录数: " & oWj1View_sort.Count.ToString & vbCrLf       '检查总数
        ' A zero count sends every nFlag value here. A nonzero nFlag other than 1 or 2 with
        ' repeats found adds nothing beyond the checked-record count.
        If nFlag = 0 OrElse nCount = 0 Then
            '只给出信息
            cInfo = cInfo & "有 " & nCount.ToString & "条‘重复试题’" & vbCrLf

        ElseIf nFlag = 1 Then
            '将重复的记录移动到废纸篓
            nRet = z_UpdateWjfl(oFileManaForm.Wj8RowV, cBmc, sRepe_rqsj)
            ' nRet counts only UPDATE statements that changed a row, so it can be lower than
            ' nCount when a record no longer exists.
            cInfo = cInfo & "有 " & nRet.ToString & "条‘重复试题’已被删除到‘废纸篓’。"

        ElseIf nFlag = 2 Then
            '删除
            cMess = claDatumBusi.Wj1Delete(oFileManaForm.Wj8RowV, cBmc, sRepe_rqsj, True)
            ' cMess now holds Wj1Delete's result; an empty string is taken as success, and the
            ' figure shown is nCount, not a count of deleted rows.
            If cMess = "" Then
                cInfo = cInfo & "有 " & nCount.ToString & "条‘重复试题’已被删除。"
            Else
                cInfo = cInfo & "，删除重复试题记录有误：" & vbCrLf & cMess
            End If
        End If

        z_EndShowDia(vbCrLf & cTip & " --操作完毕！" & vbCrLf & cInfo, 0)

        NoShow(oWaitMess)
        Return nReturn

    End Function
    
    
    '功能: 查核重复试题（Wj1_nnn表比较方法）
    '------------------------------------------------------------------------------------
    '返回： 重复试题记录的rqsj组成的数组
    '------------------------------------------------------------------------------------
    Private Shared Function z_RepeatCheck(ByVal oWj8RowV As System.Data.DataRowView, _
                                          ByVal oWj1View_sort As System.Data.DataView, _
                                          ByRef cErrMess As String _
                                          ) As String()
        ' Walks the sorted view, gathering up to 20 rqsj values into an IN list, and for each full
        ' batch reads the matching Wj1_<bmc>c rows whose wjmc_1c is '题.doc', handing them to
        ' z_RepeatChec2; a last partial batch is sent after the loop. sRepe_rqsj and aRqsj_ignor
        ' are kept parallel, so entry i of the second is the rqsj that entry i of the first
        ' repeats.
        Dim sRepe_rqsj() As String = Nothing    '重复试题记录的rqsj
        Dim aRqsj_ignor() As String = Nothing
        Dim rqsj As String
        Dim Sql1, Tbm, Cbm, cbmCen As String
        Dim sSql, sWjTable As String
        Dim nSum1, nn, nSuper As Integer
        Dim oWj1Row As System.Data.DataRowView
        Dim sRepeRqsj2() As String   '片段核查重复试题的记录，sRepe_rqsj()的一部分
        Dim sRqsj3() As String       '片段核查的与之重复的记录，aRqsj_ignor()的一部分
        Dim oWj1cTable As System.Data.DataTable
        Dim nLenT, mm As Integer
        Dim sRepeRqsj3() As String   '片段核查重复试题的记录，sRepe_rqsj()的一部分
        Dim oWj1cTable3 As System.Data.DataTable
        Dim nLenW, ee As Integer


        ' An empty view gives Nothing, which z_RepeCheck0 counts as zero repeats.
        If oWj1View_sort Is Nothing OrElse oWj1View_sort.Count <= 0 Then Return sRepe_rqsj

        nSum1 = 0
        sSql = ""
        ' The table name comes from the first row's bmc alone, so all rows are taken to belong to
        ' one section.
        Cbm = oWj1View_sort.Item(0).Item("bmc").Trim
        Tbm = "Select rqsj_1c, wbnr_sy From "
        cbmCen = " Where wjmc_1c='题.doc' AND rqsj_1c IN ("
        nSuper = 0
        nn = -1
        For Each oWj1Row In oWj1View_sort
            nn += 1
            rqsj = oWj1Row("rqsj").Trim
            '检查记录是否已在aRqsj_ignor里
            If aRqsj_ignor IsNot Nothing AndAlso aRqsj_ignor.Length > 0 AndAlso Array.IndexOf(aRqsj_ignor, rqsj) >= 0 Then
                Continue For
            End If

            nSum1 += 1
            If sSql = "" Then
                ' Single quotes are doubled so each rqsj stays one SQL string literal, e.g. a'b
                ' becomes 'a''b'.
                sSql = "'" & rqsj.Replace("'", "''") & "'"
            Else
                sSql = sSql & ",'" & rqsj.Replace("'", "''") & "'"
            End If

            ' With 45 records and none skipped, this sends batches of 20 and 20, and the block
            ' after the loop sends the last 5.
            If nSum1 >= 20 Then
                sWjTable = "Wj1_" & Cbm & "c"
                Sql1 = Tbm & sWjTable & cbmCen & sSql & ")"
                oWj1cTable = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV, Sql1)

                sRqsj3 = Nothing
                sRepeRqsj2 = z_RepeatChec2(oWj8RowV, Cbm, oWj1cTable, nSuper, cErrMess, sRqsj3)
                ' nSuper advances by rows read, not by rqsj sent, and it advances even for rows
                ' that produced no statement; z_RepeatChec2 uses it to number its progress range.
                nSuper += oWj1cTable.Rows.Count

                ' An error discards the repeats from earlier batches too, so the caller acts on
                ' nothing.
                If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
                If sRepeRqsj2 IsNot Nothing AndAlso sRepeRqsj2.Length > 0 Then
                    If sRepe_rqsj Is Nothing Then
                        sRepe_rqsj = sRepeRqsj2
                        aRqsj_ignor = sRqsj3
                    Else
                        ' Both arrays grow by this batch's length and are filled at the same
                        ' offsets, e.g. 3 earlier repeats plus 2 new ones fill indices 3 and 4 of
                        ' each.
                        nLenT = sRepe_rqsj.Length
                        ReDim Preserve sRepe_rqsj(nLenT - 1 + sRepeRqsj2.Length)
                        ReDim Preserve aRqsj_ignor(nLenT - 1 + sRepeRqsj2.Length)
                        For mm = 0 To sRepeRqsj2.Length - 1
                            sRepe_rqsj(nLenT + mm) = sRepeRqsj2(mm)
                            aRqsj_ignor(nLenT + mm) = sRqsj3(mm)
                        Next
                    End If
                End If

                nSum1 = 0
                sSql = ""
            End If
        Next

        ' Same steps as the loop body, for a final batch of fewer than 20 records.
        If sSql <> "" Then
            sWjTable = "Wj1_" & Cbm & "c"
            Sql1 = Tbm & sWjTable & cbmCen & sSql & ")"
            oWj1cTable3 = claDatumBusi.GetXxkTable("Wj1c", oWj8RowV, Sql1)

            sRqsj3 = Nothing
            sRepeRqsj3 = z_RepeatChec2(oWj8RowV, Cbm, oWj1cTable3, nSuper, cErrMess, sRqsj3)
            nSuper += oWj1cTable3.Rows.Count

            If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
            If sRepeRqsj3 IsNot Nothing AndAlso sRepeRqsj3.Length > 0 Then
                If sRepe_rqsj Is Nothing Then
                    sRepe_rqsj = sRepeRqsj3
                    aRqsj_ignor = sRqsj3
                Else
                    nLenW = sRepe_rqsj.Length
                    ReDim Preserve sRepe_rqsj(nLenW - 1 + sRepeRqsj3.Length)
                    ReDim Preserve aRqsj_ignor(nLenW - 1 + sRepeRqsj3.Length)
                    For ee = 0 To sRepeRqsj3.Length - 1
                        sRepe_rqsj(nLenW + ee) = sRepeRqsj3(ee)
                        aRqsj_ignor(nLenW + ee) = sRqsj3(ee)
                    Next
                End If
            End If

            nSum1 = 0
            sSql = ""
        End If

        Return sRepe_rqsj

    End Function

    '功能: 对一组Wj1_nnn表记录生成核查语句，再调用 z_RepeatChec3() 核查重复试题
    '返回： 重复试题记录的rqsj组成的数组；aRqsj_ignor返回与之重复的记录的rqsj
    Private Shared Function z_RepeatChec2(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, _
                                          ByVal oWj1cTable1 As System.Data.DataTable, _
                                          ByVal nCheckedCount As Integer, _
                                          ByRef cErrMess As String, ByRef aRqsj_ignor() As String _
                                          ) As String()
        ' Turns each Wj1_<bmc>c row into a check statement with z_GetRepeaTiSQL_sy, keeping
        ' aSqlComm1 and aSqlRqsj1 index-aligned, writes one progress line, and runs the statements
        ' through z_RepeatChec3, whose repeat and counterpart lists it hands back.
        Dim sRepe_rqsj() As String = Nothing    '重复试题记录的rqsj
        Dim aRqsj_ignor2() As String
        Dim sRepeRqsj2() As String
        Dim aSqlComm1() As String    '核查语句
        Dim aSqlRqsj1() As String    '核查语句对应记录的rqsj
        Dim cTip As String
        Dim nIndexc, nSum As Integer
        ' nCheckedCount is the number of rows read by earlier batches; with 20 already read and 20
        ' rows here, the note reads 21～40.
        Dim nIndexB As Integer = nCheckedCount + 1
        Dim cSql As String
        Dim oRow As System.Data.DataRow
        Dim nLenT, mm As Integer

        If oWj1cTable1 Is Nothing OrElse oWj1cTable1.Rows.Count <= 0 Then Return sRepe_rqsj

        aSqlComm1 = Nothing
        aSqlRqsj1 = Nothing
        nSum = 0

        For Each oRow In oWj1cTable1.Rows
            cSql = dllEvrerel_cj2.modRepeatCheck.z_GetRepeaTiSQL_sy(cBmc, oRow("rqsj_1c").ToString.Trim, CStr(oRow("wbnr_sy")))
            ' A row yielding Nothing or an empty statement is simply not checked, yet it still
            ' counts in the progress range below.
            If cSql IsNot Nothing Then
                If cSql = "" Then Continue For

                ReDim Preserve aSqlComm1(nSum)
                ReDim Preserve aSqlRqsj1(nSum)
                aSqlComm1(nSum) = cSql
                aSqlRqsj1(nSum) = oRow("rqsj_1c").Trim
                nSum += 1
            End If
        Next

        ' When no row yields a statement, the batch returns Nothing with no progress line and
        ' cErrMess untouched.
        If aSqlComm1 Is Nothing Then Return Nothing

        nIndexc = nIndexB + oWj1cTable1.Rows.Count - 1

        '记录提示信息
        cTip = "    核查重复试题 " & nIndexB.ToString & "～" & nIndexc.ToString
        forThreadMdi.z_AddNote(cTip, True)

        aRqsj_ignor2 = Nothing
        sRepeRqsj2 = z_RepeatChec3(oWj8RowV, aSqlComm1, aSqlRqsj1, cErrMess, aRqsj_ignor2)

        If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
        If sRepeRqsj2 IsNot Nothing AndAlso sRepeRqsj2.Length > 0 Then
            If sRepe_rqsj Is Nothing Then
                sRepe_rqsj = sRepeRqsj2
                aRqsj_ignor = aRqsj_ignor2
            Else
                nLenT = sRepe_rqsj.Length
                ReDim Preserve sRepe_rqsj(nLenT - 1 + sRepeRqsj2.Length)
                ReDim Preserve aRqsj_ignor(nLenT - 1 + sRepeRqsj2.Length)
                For mm = 0 To sRepeRqsj2.Length - 1
                    sRepe_rqsj(nLenT + mm) = sRepeRqsj2(mm)
                    aRqsj_ignor(nLenT + mm) = aRqsj_ignor2(mm)
                Next
            End If
        End If

        Return sRepe_rqsj

    End Function

    '功能: 执行核查语句，找出重复试题
    '参数: aSqlComm1():核查语句
    '      aSqlRqsj():核查语句对应记录的rqsj
    '      cErrMess:错误信息，为""表示检查有效
    '      aRqsj_ignor():返回与重复记录相重复的记录的rqsj
    '返回： 重复试题记录的rqsj组成的数组
    '------------------------------------------------------------------------------------
    Private Shared Function z_RepeatChec3(ByVal oWj8RowV As System.Data.DataRowView, _
                    ByVal aSqlComm1() As String, ByVal aSqlRqsj() As String, _
                    ByRef cErrMess As String, ByRef aRqsj_ignor() As String) As String()

        ' Sends the whole batch in one DatumOpera3_sele call and expects one answer per statement,
        ' in the same order. Each answer is read either as a bare index, meaning no match, or as
        ' index and rqsj separated by a comma, meaning the record behind that statement repeats
        ' the named rqsj; the pairs are then reduced so a pair found from both sides is reported
        ' once.
        Dim aRepe() As String = Nothing  '重复的试题的rqsj数组
        Dim aIgnor() As String = Nothing '与之重复的试题的rqsj数组
        Dim nn As Integer = 0    '重复条数计算
        Dim ss() As String       '从数据库传来的数据
        Dim i1, i2 As Integer
        Dim cFgfLeft1, cMess As String
        Dim oResu As System.Windows.Forms.DialogResult
        Dim jj As Integer


        Do
            ' A reply whose entry count differs from the number of statements counts as a failed
            ' query. Retry resends the same batch, Ignore abandons it without setting cErrMess,
            ' and any other choice sets cErrMess and returns Nothing.
            cMess = claDatumBusi.DatumOpera3_sele(oWj8RowV, aSqlComm1)
            ss = namArrays.StrToArr(cMess, False)
            If ss IsNot Nothing AndAlso ss.Length = aSqlComm1.Length Then
                Exit Do
            End If

            cMess = "核查重复试题有误，可能是线路不通或断线。"
            oResu = MessageBox.Show(cMess & vbCrLf & vbCrLf & _
                                "若要终止操作，按【终止】键；" & vbCrLf & _
                                "若要继续核查，按【重试】键；" & vbCrLf & _
                                "若要忽略错误继续核查，按【忽略】键。" & vbCrLf, _
                                "提示", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error)
            If oResu = Windows.Forms.DialogResult.Retry Then
                Continue Do
            ElseIf oResu = DialogResult.Ignore Then
                ' With ss cleared, parsing is skipped, so this batch yields no repeats while the
                ' overall check still ends as valid.
                ss = Nothing
                Exit Do
            Else
                cErrMess = cMess
                Exit Function
            End If
        Loop

        If ss IsNot Nothing AndAlso ss.Length > 0 Then
            For i1 = 0 To ss.Length - 1
                ' For an entry '2' with no left part, the index is read from the whole entry and
                ' nothing is recorded; for '3,ABC' the index is 3 and aSqlRqsj(3) is recorded as
                ' repeating ABC.
                cFgfLeft1 = namStrings.GetFgfLeft(ss(i1), ",")
                '把序号提取出来, 若不是数字的串，返回0
                If cFgfLeft1 Is Nothing OrElse cFgfLeft1 = "" Then
                    i2 = CInt(Val(ss(i1)))
                Else
                    i2 = CInt(Val(cFgfLeft1))
                End If
                ' Each index must equal its position. A mismatch sets the error and stops parsing,
                ' and the callers then drop the batch result.
                If i1 <> i2 Then
                    cErrMess = "核查重复试题时出现意外错误！"
                    Exit For
                End If

                If cFgfLeft1 IsNot Nothing AndAlso cFgfLeft1 <> "" Then
                    '有重复试题
                    ReDim Preserve aRepe(nn)
                    ReDim Preserve aIgnor(nn)
                    aRepe(nn) = aSqlRqsj(i1)
                    aIgnor(nn) = namStrings.GetFgfRight(ss(i1), ",")
                    nn = nn + 1
                End If
            Next
        End If

        ' A repeat is kept only when its counterpart is not already a kept repeat. If A and B
        ' match each other at indices 0 and 1, A is kept with counterpart B, and B is dropped
        ' because A is already in the result. With nothing found the result is Nothing and
        ' aRqsj_ignor is left as passed.
        z_RepeatChec3 = Nothing
        jj = 0
        If nn > 0 Then
            For i1 = 0 To nn - 1
                If z_RepeatChec3 Is Nothing OrElse Array.IndexOf(z_RepeatChec3, aIgnor(i1)) < 0 Then
                    ReDim Preserve z_RepeatChec3(jj)
                    ReDim Preserve aRqsj_ignor(jj)
                    z_RepeatChec3.SetValue(aRepe(i1), jj)
                    aRqsj_ignor(jj) = aIgnor(i1)
                    jj += 1
                End If
            Next
        End If

    End Function

    '核查重复试题的方法——Wj1表比较
    '功能: 查核重复试题..一组有20个，再调用 z_RepeatChecWj1_2() 具体操作
    '返回： 重复试题记录的rqsj组成的数组
    '-------------------------------------------------------------------------
    Private Shared Function z_RepeatChecWj1(ByVal oWj8RowV As System.Data.DataRowView, _
                                          ByVal oWj1View_sort As System.Data.DataView, _
                                          ByRef cErrMess As String _
                                          ) As String()
        ' Builds, for each record not yet named as a counterpart, a query on Wj1_<bmc> for other
        ' rows with the same WJ1_C01 and WJ1_C02, and sends them in groups of 20 to
        ' z_RepeatChecWj1_2. Results are merged into parallel repeat and counterpart arrays, as in
        ' z_RepeatCheck.
        Dim sRepe_rqsj() As String = Nothing    '重复试题记录的rqsj
        Dim aRqsj_ignor() As String = Nothing
        Dim rqsj As String
        Dim Cbm As String
        Dim sWjTable As String
        Dim sSql2 As String
        Dim sRqsj2() As String  '提供给z_RepeatChecWj1_2()的rqsj
        Dim sWjfl3() As String  '提供给z_RepeatChecWj1_2()的核查语句
        Dim nSum As Integer     '每20条实施一次
        Dim nSuper As Integer   '已核查数
        Dim oWj1Row As System.Data.DataRowView
        Dim cWj1_C01, cWj1_C02 As String
        Dim sRepe_rqsj2() As String   '片段核查重复试题的记录，sRepe_rqsj()的一部分
        Dim sRqsj3() As String        '片段核查的与之重复的记录，aRqsj_ignor()的一部分
        Dim nLenT, mm As Integer

        If oWj1View_sort Is Nothing OrElse oWj1View_sort.Count <= 0 Then Return sRepe_rqsj


        ' As in z_RepeatCheck, the first row's bmc names the table for every record.
        Cbm = oWj1View_sort.Item(0).Item("bmc").Trim
        sWjTable = "Wj1_" & Cbm
        sSql2 = "Select rqsj From " & sWjTable

        '初始化
        nSuper = 0
        nSum = 0
        sRqsj2 = Nothing
        sWjfl3 = Nothing


        For Each oWj1Row In oWj1View_sort
            rqsj = oWj1Row("rqsj").Trim
            '检查记录是否已在aRqsj_ignor里
            If aRqsj_ignor IsNot Nothing AndAlso aRqsj_ignor.Length > 0 AndAlso Array.IndexOf(aRqsj_ignor, rqsj) >= 0 Then
                Continue For
            End If

            cWj1_C01 = oWj1Row("Wj1_C01").Trim
            cWj1_C02 = oWj1Row("Wj1_C02").Trim

            ' The arrays are resized to nSum + 1 each time. After nSum is reset they shrink back
            ' to one element and are refilled, so each call sends only its own batch; a last batch
            ' of 5 sends exactly 5 entries.
            ReDim Preserve sRqsj2(nSum)
            ReDim Preserve sWjfl3(nSum)
            sRqsj2(nSum) = rqsj
            ' The rqsj<> condition stops a record from matching itself, and wjfl<>'zzzzzz' keeps
            ' records in the bin from counting as matches; all three values have their quotes
            ' doubled.
            sWjfl3(nSum) = sSql2 & " Where WJ1_C01='" & cWj1_C01.Replace("'", "''") & "' AND WJ1_C02='" & cWj1_C02.Replace("'", "''") & "' AND rqsj<>'" & rqsj.Replace("'", "''") & "' AND wjfl<>'zzzzzz'"

            nSum += 1
            If nSum >= 20 Then

                '本次检索的雷同记录的rqsj
                sRqsj3 = Nothing
                sRepe_rqsj2 = z_RepeatChecWj1_2(oWj8RowV, sRqsj2, sWjfl3, nSuper, cErrMess, sRqsj3)
                ' Here nSuper advances by statements sent, so the progress range counts records,
                ' unlike z_RepeatCheck, which counts rows read.
                nSuper += nSum

                ' As in z_RepeatCheck, an error discards the repeats from all batches.
                If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
                If sRepe_rqsj2 IsNot Nothing AndAlso sRepe_rqsj2.Length > 0 Then
                    If sRepe_rqsj Is Nothing Then
                        sRepe_rqsj = sRepe_rqsj2
                        aRqsj_ignor = sRqsj3
                    Else
                        nLenT = sRepe_rqsj.Length
                        ReDim Preserve sRepe_rqsj(nLenT - 1 + sRepe_rqsj2.Length)
                        ReDim Preserve aRqsj_ignor(nLenT - 1 + sRepe_rqsj2.Length)
                        For mm = 0 To sRepe_rqsj2.Length - 1
                            sRepe_rqsj(nLenT + mm) = sRepe_rqsj2(mm)
                            aRqsj_ignor(nLenT + mm) = sRqsj3(mm)
                        Next
                    End If
                End If

                '初始化
                nSum = 0
            End If
        Next

        ' Sends the last group of fewer than 20 statements.
        If nSum > 0 Then
            '本次检索的雷同记录的rqsj
            sRqsj3 = Nothing
            sRepe_rqsj2 = z_RepeatChecWj1_2(oWj8RowV, sRqsj2, sWjfl3, nSuper, cErrMess, sRqsj3)
            nSuper += nSum

            If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
            If sRepe_rqsj2 IsNot Nothing AndAlso sRepe_rqsj2.Length > 0 Then
                If sRepe_rqsj Is Nothing Then
                    sRepe_rqsj = sRepe_rqsj2
                    aRqsj_ignor = sRqsj3
                Else
                    nLenT = sRepe_rqsj.Length
                    ReDim Preserve sRepe_rqsj(nLenT - 1 + sRepe_rqsj2.Length)
                    ReDim Preserve aRqsj_ignor(nLenT - 1 + sRepe_rqsj2.Length)
                    For mm = 0 To sRepe_rqsj2.Length - 1
                        sRepe_rqsj(nLenT + mm) = sRepe_rqsj2(mm)
                        aRqsj_ignor(nLenT + mm) = sRqsj3(mm)
                    Next
                End If
            End If

            '初始化
            nSum = 0
        End If

        Return sRepe_rqsj

    End Function
    
    'aSqlRqsj1()为rqsj的集合，aSqlComm1()为对应的核查语句
    '功能: 查核重复试题
    '返回： 重复试题记录的rqsj组成的数组
    Public Shared Function z_RepeatChecWj1_2(ByVal oWj8RowV As System.Data.DataRowView, _
                ByVal aSqlRqsj1() As String, ByVal aSqlComm1() As String, _
                ByVal nCheckedCount As Integer, _
                ByRef cErrMess As String, ByRef aRqsj_ignor() As String _
                ) As String()

        ' Writes one progress line and runs the statements through z_RepeatChec3. aSqlRqsj1 and
        ' aSqlComm1 must match in length and order, because the answer at position i is credited
        ' to aSqlRqsj1(i); note that they come in the reverse order of z_RepeatChec3's parameters.
        Dim sRepe_rqsj() As String = Nothing    '重复试题记录的rqsj
        Dim sRepe_rqsj2() As String   '本次核查的重复试题记录
        Dim aRqsj_ignor2() As String    '与之重复的试题记录
        Dim nSum1, nIndexB, nIndexc As Integer
        Dim nLenT, mm As Integer
        Dim cTip As String

        ' No statements give Nothing, with no progress line.
        If aSqlComm1 Is Nothing OrElse aSqlComm1.Length <= 0 Then Return sRepe_rqsj

        nSum1 = aSqlComm1.Length
        ' With nCheckedCount 40 and 5 statements, the note reads 41～45.
        nIndexB = nCheckedCount + 1
        nIndexc = nIndexB + nSum1 - 1

        '记录提示信息
        cTip = "    核查重复试题 " & nIndexB.ToString & "～" & nIndexc.ToString
        forThreadMdi.z_AddNote(cTip, True)


        aRqsj_ignor2 = Nothing
        sRepe_rqsj2 = z_RepeatChec3(oWj8RowV, aSqlComm1, aSqlRqsj1, cErrMess, aRqsj_ignor2)

        If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then Return Nothing
        If sRepe_rqsj2 IsNot Nothing AndAlso sRepe_rqsj2.Length > 0 Then
            If sRepe_rqsj Is Nothing Then
                sRepe_rqsj = sRepe_rqsj2
                aRqsj_ignor = aRqsj_ignor2
            Else
                nLenT = sRepe_rqsj.Length
                ReDim Preserve sRepe_rqsj(nLenT - 1 + sRepe_rqsj2.Length)
                ReDim Preserve aRqsj_ignor(nLenT - 1 + sRepe_rqsj2.Length)
                For mm = 0 To sRepe_rqsj2.Length - 1
                    sRepe_rqsj(nLenT + mm) = sRepe_rqsj2(mm)
                    aRqsj_ignor(nLenT + mm) = aRqsj_ignor2(mm)
                Next
            End If
        End If

        Return sRepe_rqsj

    End Function

    '功能:文件包含'题.doc'
    Public Shared Function z_InCludeTi(ByVal cFilenames As String) As Boolean
        ' Splits the list with FilenamesToNameArr and returns True at the first name that starts
        ' with '题.doc', ignoring case under the current culture. Since this is a prefix test, a
        ' name such as '题.docx' also counts; an empty or Nothing list gives False.
        Dim acFilenames() As String
        Dim cFilename As String

        acFilenames = FilenamesToNameArr(cFilenames)
        If acFilenames IsNot Nothing AndAlso acFilenames.Length > 0 Then
            For Each cFilename In acFilenames
                If cFilename.StartsWith("题.doc", StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
        End If

        Return False

    End Function


    '把rqsj的记录，设置wjfl='zzzzzz'.返回值:转入废纸篓的条目数
    Private Shared Function z_UpdateWjfl(ByVal oWj8RowV As System.Data.DataRowView, ByVal cBmc As String, _
                                         ByVal aRqsj() As String) As Integer
        ' Issues one UPDATE per rqsj on Wj1_<bmc> and counts the statements whose ChangeTable
        ' result is above zero. An update that changes nothing is not retried, only left out of
        ' the count; a Nothing or empty list gives 0.
        Dim nSum As Integer = 0     '返回值
        Dim cWj1Table, sSql As String
        Dim i1, nn As Integer

        If aRqsj Is Nothing OrElse aRqsj.Length <= 0 Then Return nSum

        cWj1Table = "Wj1_" & cBmc
        For i1 = 0 To aRqsj.Length - 1
            sSql = "Update " & cWj1Table & " Set wjfl='zzzzzz' Where rqsj='" & Replace(aRqsj(i1), "'", "''") & "'"
            nn = claDatumBusi.ChangeTable(oWj8RowV, sSql)
            If nn > 0 Then nSum += 1
        Next

        Return nSum
    End Function

    '计算Wj1表中，该条目下wjfl=‘zzzzzz’的记录数
    Private Shared Function z_FzlCount(ByVal oWj8RowV As System.Data.DataRowView, _
                                             ByVal cBmc As String) As Integer
        ' Counts the wjfl 'zzzzzz' rows of Wj1_<bmc>; z_RepeCheck0 refuses the Wj1_nnn method
        ' whenever this is above zero.
        Dim cWj1Table, cSql As String

        cWj1Table = "Wj1_" & cBmc
        cSql = "Select Count(*) From " & cWj1Table & " Where wjfl='zzzzzz'"

        Return CInt(claDatumBusi.GetXmTbScalar(oWj8RowV, cSql))
    End Function
    
End Class
