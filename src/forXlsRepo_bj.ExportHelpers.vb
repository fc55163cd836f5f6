' Collects the export settings for this report form, builds the list of fields to export, and
' writes the result to Excel through z_OutputExcel. Field lists are two-dimensional arrays with
' one row per field: column 0 holds the caption, column 1 the sx_zd field name and column 2 the
' sx_cd value. z_GetSxZdmc builds that array, z_GetSxZdmc12 appends statistic columns to it, and
' z_ChecNumName rewrites captions in place before z_OutExcel uses it. The shared marker zc_Bmc_bj
' is compared with entries of za_Bmc_bj to choose which tab's controls and arrays are read.
' z_CheckOutPara is meant to pass before any export starts.
Imports System.Data
Imports System.IO
Imports dllEvrerel_cj

Partial Public Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

#Region "窗体级变量定义"

#End Region

#Region "窗体级自定义函数"
    ''' <summary>
    ''' Checks only the current tab. Every tab needs an exam number, and tab 1 also needs at least
    ''' two subjects in za_HzkmBmc2. Any other tab index passes with no check.
    ''' </summary>
    Private Function z_CheckOutPara() As Boolean
        Select Case Me.CjTabCtrl1.SelectedIndex
            Case 0
                If Me.texKsbhSele1.Text.Trim = "" Then
                    Return z_CheckOutFalse("没有选择‘考试编号’！")
                End If
            Case 1
                If Me.texKsbhSele2.Text.Trim = "" Then
                    Return z_CheckOutFalse("没有选择‘考试编号’！")
                End If
                If za_HzkmBmc2 Is Nothing OrElse za_HzkmBmc2.Length < 2 Then
                    Return z_CheckOutFalse("必须选择二个以上‘科目’！")
                End If
            Case 2
                If Me.texKsbhSele3.Text.Trim = "" Then
                    Return z_CheckOutFalse("没有选择‘考试编号’！")
                End If
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Shows the warning and returns False, so each check can end with a single Return.
    ''' </summary>
    Private Function z_CheckOutFalse(ByVal cMess As String) As Boolean
        MessageBox.Show(cMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function
    ''' <summary>
    ''' 返回桌面属性项目数组
    ''' </summary>
    ''' <param name="aZdmc_cur">为调整后的属性字段名称数组，即待预览的字段名称数组</param>
    ''' <remarks>返回一个二位数组：(字段中文名,字段名称)</remarks>
    Private Function z_GetSxZdmc(ByVal oWj1bView As DataView, _
                                ByVal aZdmc_cur As String(), _
                                ByVal oTexCtrl As TextBox) As String(,)
        Dim aZdmc1 As String(,) = Nothing
        Dim aCaption1 As String() = Nothing
        Dim aZdmc2 As String() = Nothing
        Dim aXh1 As String() = Nothing

        ' Each requested name is looked up in the view's underlying Table, so the view's own
        ' filter does not apply here. Names with no matching sx_zd row are skipped, and matches
        ' keep the requested order.
        If aZdmc_cur IsNot Nothing AndAlso aZdmc_cur.Length > 0 Then
            Dim nKount1 As Integer = -1
            Dim nCount1 As Integer = aZdmc_cur.Length
            Dim cZdmc1 As String
            Dim aDrow1 As DataRow()
            Dim cWhere1 As String
            For i As Integer = 0 To nCount1 - 1
                cZdmc1 = aZdmc_cur(i)
                cWhere1 = "sx_zd='" & cZdmc1 & "'"
                aDrow1 = oWj1bView.Table.Select(cWhere1)

                If aDrow1 IsNot Nothing AndAlso aDrow1.Length > 0 Then
                    nKount1 += 1
                    ' The three parallel arrays grow by one slot for each match, so the same index
                    ' always refers to one field.
                    ReDim Preserve aCaption1(nKount1)
                    ReDim Preserve aZdmc2(nKount1)
                    ReDim Preserve aXh1(nKount1)

                    aCaption1(nKount1) = aDrow1(0).Item("sx_mc").Trim
                    aZdmc2(nKount1) = aDrow1(0).Item("sx_zd").Trim
                    aXh1(nKount1) = aDrow1(0).Item("sx_cd").ToString
                End If
            Next
            If aCaption1 IsNot Nothing AndAlso aCaption1.Length > 0 Then
                Dim nCou1 As Integer = aCaption1.Length
                aZdmc1 = New String(nCou1 - 1, 2) {}
                For j As Integer = 0 To nCou1 - 1
                    aZdmc1(j, 0) = aCaption1(j)
                    aZdmc1(j, 1) = aZdmc2(j)
                    aZdmc1(j, 2) = aXh1(j)
                Next
            End If
        End If

        ' Falls back to the default field set when no names were given or none of them matched.
        If aZdmc1 Is Nothing Then
            aZdmc1 = z_GetSxZdmc(oWj1bView)
        End If

        ' For the third table marker the text box is filled by z_GetSxmcSele3. Otherwise the
        ' captions are joined with ", ", so captions A and B show as "A, B".
        If zc_Bmc_bj = za_Bmc_bj(2) Then
            oTexCtrl.Text = z_GetSxmcSele3(aZdmc1)
        Else
            Dim cSxmcAll1 As String
            cSxmcAll1 = ""
            If aZdmc1 IsNot Nothing AndAlso aZdmc1.GetLength(0) > 0 Then
                For i As Integer = 0 To aZdmc1.GetLength(0) - 1
                    If cSxmcAll1 = "" Then
                        cSxmcAll1 &= aZdmc1(i, 0)
                    Else
                        cSxmcAll1 &= ", " & aZdmc1(i, 0)
                    End If
                Next
            End If

            oTexCtrl.Text = cSxmcAll1
        End If

        ' Can still be Nothing when the fallback finds no eligible field either.
        Return aZdmc1
    End Function
    ''' <summary>
    ''' 返回桌面属性项目数组
    ''' </summary>
    ''' <remarks>返回一个二位数组：(字段中文名,字段名称)</remarks>
    Private Function z_GetSxZdmc(ByVal oWj1bView As DataView) As Array
        Dim aCaption1 As String() = Nothing
        Dim aZdmc1 As String() = Nothing
        Dim aXh1 As String() = Nothing
        Dim nKount1 As Integer = -1
        Dim cZdmc1 As String
        Dim lbPass As Boolean
        Dim oSxRow1 As DataRowView
        Dim nXh1 As Integer
        ' Walks the view itself, so the rows the fallback picks and their order follow the view's
        ' filter and sort.
        For Each oSxRow1 In oWj1bView
            cZdmc1 = oSxRow1.Item("sx_zd").Trim
            ' Any field that modSxAutoValue classifies as something other than ssNone is left out
            ' of the default set.
            If modSxAutoValue.GetEnuValue(oSxRow1.Item("sx_mc").Trim, cZdmc1) <> modSxAutoValue.enuAutoValueSx.ssNone Then
                Continue For
            End If

            lbPass = False

            ' For WJ1_C fields, Val reads the digits after the five-character prefix. "WJ1_C12"
            ' gives 12 and passes, "WJ1_C83" gives 83 and is dropped, and a suffix with no digits
            ' gives 0 and passes.
            If cZdmc1.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                nXh1 = Val(cZdmc1.Substring(5))

                If nXh1 <= 82 Then
                    lbPass = True
                End If

            ElseIf cZdmc1.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                lbPass = True
            End If

            If lbPass Then
                nKount1 += 1
                ReDim Preserve aCaption1(nKount1)
                ReDim Preserve aZdmc1(nKount1)
                ReDim Preserve aXh1(nKount1)

                aCaption1(nKount1) = oSxRow1.Item("sx_mc").Trim
                aZdmc1(nKount1) = oSxRow1.Item("sx_zd").Trim
                aXh1(nKount1) = oSxRow1.Item("sx_cd").ToString
            End If
        Next

        If aCaption1 IsNot Nothing AndAlso aCaption1.Length > 0 Then
            Dim nCount1 As Integer = aCaption1.Length
            Dim nRetu1(,) As String = New String(nCount1 - 1, 2) {}
            For i As Integer = 0 To nCount1 - 1
                nRetu1(i, 0) = aCaption1(i)
                nRetu1(i, 1) = aZdmc1(i)
                nRetu1(i, 2) = aXh1(i)
            Next

            Return nRetu1
        Else
            ' Returns Nothing rather than an empty array when no row passes, so callers test for
            ' Nothing.
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Takes only the field-name column. For example, rows for WJ1_I1 and WJ1_I2 give
    ''' {"WJ1_I1","WJ1_I2"}, which z_CheckedCompare can compare against another list.
    ''' </summary>
    Private Function z_GetZdmcArr_sel(ByVal aSxZdmc As Array) As String()
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then
            Return Nothing
        End If

        Dim nCount1 As Integer = aSxZdmc.GetLength(0)
        Dim aZdmc1() As String = New String(nCount1 - 1) {}

        For i As Integer = 0 To nCount1 - 1
            aZdmc1(i) = aSxZdmc(i, 1)
        Next

        Return aZdmc1
    End Function
    ''' <summary>
    ''' Joins the field names with ", " and then removes the last separator. Two rows give "WJ1_I1,
    ''' WJ1_I2", and empty or Nothing input gives "".
    ''' </summary>
    Private Function z_GetZdmcJh_sel(ByVal aSxZdmc As Array) As String
        Dim cZdmc1 As String = ""

        If aSxZdmc IsNot Nothing AndAlso aSxZdmc.GetLength(0) > 0 Then
            Dim nCou1 As Integer = aSxZdmc.GetLength(0)
            For i As Integer = 0 To nCou1 - 1
                cZdmc1 += aSxZdmc(i, 1) + ", "
            Next
            '去掉末尾两个字符
            cZdmc1 = cZdmc1.Substring(0, cZdmc1.Length - 2)
        End If

        Return cZdmc1
    End Function
    ''' <summary>
    ''' 输出EXCEL
    ''' </summary>
    ''' <param name="oWj1dRowV1">试卷信息行</param>
    ''' <param name="aSxZdmc">属性字段二位数组</param>
    Private Function z_OutExcel(ByVal oWj1dRowV1 As DataRowView, _
                                ByVal oDtView1 As DataView, _
                                ByVal aSxZdmc As String(,), _
                                ByVal nInclCount As Integer, _
                                ByVal cOutNote As String) As Integer
        ' Returns the count reported by z_OutputExcel, or 0 after telling the user there is no
        ' data.
        Dim nOutCount As Integer = 0
        If oDtView1 Is Nothing OrElse oDtView1.Count <= 0 Then
            MessageBox.Show("没有找到满足条件的输出数据！", "提示", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return nOutCount
        End If

        Dim cTempYbFile As String = Nothing
        ' The template path depends on the current table marker and the template name. A download
        ' is tried only when the file is missing locally and the row was not newly Added, because
        ' an Added row has nothing stored to fetch.
        If oWj1dRowV1 IsNot Nothing Then
            Dim nYbbh1 As Integer = oWj1dRowV1.Item("ybbh")
            Dim cYbmc1 As String = oWj1dRowV1.Item("ybmc").ToString.Trim
            cTempYbFile = z_GetTempYbFile(zc_Bmc_bj, cYbmc1)
            If Not File.Exists(cTempYbFile) AndAlso oWj1dRowV1.Row.RowState <> DataRowState.Added Then
                Dim cReturnStr As String
                cReturnStr = claDatumBusi.YbwjDownLoad(zo_Wj8RowV, oWj1dRowV1.Item("bmc").Trim, _
                                                       z_GetYbName(nYbbh1), cTempYbFile)
            End If
        End If
        Dim cOutFile As String = Me.CjFileBrowser1.texFile.Text.Trim
        Dim cXxkmc As String
        ' When a template file is present the combo text is passed as empty. Without a template
        ' the combo selection is used instead.
        If cTempYbFile IsNot Nothing AndAlso File.Exists(cTempYbFile) Then
            cXxkmc = ""
        Else
            cXxkmc = Me.CjXxkCombo1.CjComboBox1.Text.Trim
        End If
        Dim lbWtSumRowV As Boolean = True

        ' Rewrites captions inside the caller's array, so the caller also sees the new captions
        ' after this call.
        z_ChecNumName(aSxZdmc)
        Dim aEndNote As String()
        aEndNote = z_OutEndNote()

        nOutCount = z_OutputExcel(aSxZdmc, cTempYbFile, cXxkmc, cOutFile, zo_WaitMess, oDtView1, _
                                  lbWtSumRowV, nInclCount, cOutNote, 1, aEndNote, Nothing, 0)

        Return nOutCount
    End Function
    ''' <summary>
    ''' For the WJ1_IN1, WJ1_IN2 and WJ1_IN3 rows, replaces the first "N1", "N2" or "N3" in the
    ''' caption with the matching spinner value. For example, caption "TopN1" with numN1_1 = 10
    ''' becomes "Top10". The first table marker reads the _1 spinners and every other marker reads
    ''' the _2 spinners.
    ''' </summary>
    Private Sub z_ChecNumName(ByVal aSxZdmc As String(,))
        Dim cSxXm1 As String
        Dim nGueY1 As Integer
        Dim cFldName1 As String
        Dim nIndex1 As Integer
        Dim cNumName1 As String
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then Exit Sub

        For i As Integer = 0 To aSxZdmc.GetLength(0) - 1


            cSxXm1 = aSxZdmc(i, 1)
            If cSxXm1 = "WJ1_IN1" Then
                cFldName1 = "N1"
                If zc_Bmc_bj = za_Bmc_bj(0) Then
                    nGueY1 = CType(numN1_1.Value, Integer)
                Else
                    nGueY1 = CType(numN1_2.Value, Integer)
                End If
            ElseIf cSxXm1 = "WJ1_IN2" Then
                cFldName1 = "N2"
                If zc_Bmc_bj = za_Bmc_bj(0) Then
                    nGueY1 = CType(numN2_1.Value, Integer)
                Else
                    nGueY1 = CType(numN2_2.Value, Integer)
                End If
            ElseIf cSxXm1 = "WJ1_IN3" Then
                cFldName1 = "N3"
                If zc_Bmc_bj = za_Bmc_bj(0) Then
                    nGueY1 = CType(numN3_1.Value, Integer)
                Else
                    nGueY1 = CType(numN3_2.Value, Integer)
                End If
            Else
                cFldName1 = ""
            End If
            ' Rows with other field names, and captions that do not contain the token, are left as
            ' they are.
            If cFldName1 <> "" Then
                cNumName1 = aSxZdmc(i, 0)
                nIndex1 = cNumName1.IndexOf(cFldName1)
                If nIndex1 >= 0 Then
                    aSxZdmc(i, 0) = cNumName1.Substring(0, nIndex1) & nGueY1.ToString & cNumName1.Substring(nIndex1 + cFldName1.Length)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The first element is only a heading. The array is returned only when a grade-band line was
    ''' added, otherwise the result is Nothing.
    ''' </summary>
    Private Function z_OutEndNote() As String()
        Dim nNote1 As Integer = 0
        Dim aNote1 As String() = {"注释："}
        Dim aFsdjMc1 As String() = Nothing
        Dim aFsdjVal1 As Integer() = Nothing

        ' Only the first two table markers have grade bands, so no note is built for any other
        ' marker.
        If zc_Bmc_bj = za_Bmc_bj(0) Then
            If za_FsdjVal1 IsNot Nothing AndAlso za_FsdjVal1.Length > 0 Then
                aFsdjVal1 = za_FsdjVal1
                aFsdjMc1 = z_arrFsdjMc1()
            End If

        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            If za_FsdjVal2 IsNot Nothing AndAlso za_FsdjVal2.Length > 0 Then
                aFsdjVal1 = za_FsdjVal2
                aFsdjMc1 = z_arrFsdjMc2()
            End If

        End If

        If aFsdjMc1 IsNot Nothing Then
            nNote1 += 1
            ReDim Preserve aNote1(nNote1)
            aNote1(nNote1) = " ‘分数等级’中对应的分数段："

            For i As Integer = 0 To aFsdjVal1.Length - 1
                ' Builds a descending chain from the names and values. Names {优, 良} with values
                ' {90, 80} give "优 >= 90 > 良 >= 80 > 不及格". The names array must be at least as
                ' long as the values array.
                aNote1(nNote1) = aNote1(nNote1) & aFsdjMc1(i) & " >= " & aFsdjVal1(i).ToString & " > "
            Next
            aNote1(nNote1) = aNote1(nNote1) & "不及格"
            aFsdjVal1 = Nothing
        End If

        If nNote1 > 0 Then
            Return aNote1
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' True only when both lists have the same length and each field name in column 1 equals the
    ''' template name at the same index. An empty or Nothing template list always gives False.
    ''' </summary>
    Private Function z_CheckedCompare(ByVal aZdmc_yb As String(), ByVal aSxZdmc As Array) As Boolean
        If aZdmc_yb Is Nothing OrElse aZdmc_yb.Length = 0 Then Return False
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <> aZdmc_yb.Length Then Return False

        For i As Integer = 0 To aSxZdmc.GetLength(0) - 1
            If aSxZdmc(i, 1) <> aZdmc_yb(i) Then Return False
        Next

        Return True
    End Function
    ''' <summary>
    ''' 得到第Ⅰ卷的题目数量
    ''' </summary>
    ''' <param name="aZdmc1">该卷库表的所有字段名称</param>
    Private Function z_GetWj1_I_Count(ByVal aZdmc1 As String()) As Integer
        ' Counts WJ1_I fields that the single-argument GetEnuValue classifies as ssNone. Empty or
        ' Nothing input gives 0.
        If aZdmc1 Is Nothing OrElse aZdmc1.Length <= 0 Then Return 0

        Dim nBtmkCount1 As Integer = 0
        Dim cBtmkNum1 As String
        Dim cZdmc1 As String
        For i As Integer = 0 To aZdmc1.Length - 1
            cZdmc1 = aZdmc1(i)
            If cZdmc1.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                If modSxAutoValue.GetEnuValue(cZdmc1) = modSxAutoValue.enuAutoValueSx.ssNone Then
                    nBtmkCount1 += 1
                End If
            End If
        Next
        Return nBtmkCount1
    End Function
    ''' <summary>
    ''' 得到指定字段的平均值
    ''' </summary>
    Private Function z_GetAvg(ByVal oTb1 As DataTable, ByVal cZdmc As String) As Integer
        ' Sums the field over all rows and divides by the row count. Math.Round keeps one decimal,
        ' but storing the result in an Integer rounds it again to the nearest even whole number,
        ' so 7 over 2 rows gives 3.5, which becomes 4. An empty or Nothing table gives 0.
        Dim nValue As Integer = 0

        If oTb1 IsNot Nothing AndAlso oTb1.Rows.Count > 0 Then
            Dim nSumAll As Integer = 0
            For Each oDrow As DataRow In oTb1.Rows
                nSumAll += oDrow(cZdmc)
            Next

            nValue = Math.Round(nSumAll / oTb1.Rows.Count, 1)
        End If

        Return nValue
    End Function
    ''' <summary>
    ''' The results come back through the ByRef WHERE, sum and join strings, and the return value
    ''' stays "". Single quotes in the filter values are doubled before they are placed in the SQL.
    ''' </summary>
    Private Function z_GetSqlComm2(ByVal cKsbh1 As String, _
                                  ByVal aHzkmcBmc As String(), _
                                  ByVal cWjfl1 As String, _
                                  ByRef cWhere1 As String, _
                                  ByRef cSumStr1 As String, _
                                  ByRef cTbJoin1 As String) As String
        Dim cSqlComm As String = ""

        Dim cWjbJoin1 As String = ""
        ' Putting a comma in front of a.wjfl lets the LIKE pattern match a category at the start
        ' of the list as well as after any comma.
        cWhere1 = "','+a.wjfl Like '%," & Replace(cWjfl1, "'", "''") & "%'"
        If cKsbh1 <> "" Then
            cWhere1 &= " AND a.WJ1_C83='" & Replace(cKsbh1, "'", "''") & "'"
        End If
        Dim cKsWhere As String
        Dim cKsWhere1 As String = ""
        '未做试卷的科目表名数组
        For i As Integer = 0 To aHzkmcBmc.Length - 1
            Dim cBmc As String = aHzkmcBmc(i)
            Dim cTabName1 As String = "Wj1_" & cBmc
            '没有做此科目的试卷
            Dim cSql1 As String
            cSql1 = "Select Count(*) From " & cTabName1 & " AS a Where " & cWhere1 & " AND a.WJ1_I81>0 AND a.WJ1_C81<>''"
            If claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSql1) <= 0 Then
                cKsWhere1 &= cBmc & ","
            End If
        Next

        ' The counter starts one character before "a", so the kept subjects get aliases a, b, c in
        ' order. Three kept subjects give the sum "a.WJ1_I81 + b.WJ1_I81 + c.WJ1_I81".
        Dim xh1 As Integer = Asc("`"c)
        cKsWhere = ""
        '准备SqlWhere1,cbtmkSxStr,cTbName1
        Dim cValue As String = " + "
        For i As Integer = 0 To aHzkmcBmc.Length - 1
            Dim cbmc As String = aHzkmcBmc(i)
            If cKsWhere1 = "" OrElse cKsWhere1.IndexOf(cbmc & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                xh1 += 1
                cSumStr1 &= Chr(xh1) & ".WJ1_I81" & cValue '该考试的题目分数求总分
                cWhere1 &= " AND " & Chr(xh1) & ".WJ1_I81>0" '该考试的此科目大于0分，即做该科目了
                cWhere1 &= " AND " & Chr(xh1) & ".WJ1_C81<>''" '必须选择了该考试的某科试卷（即准考证号不为空）
            End If

        Next
        ' Removes the trailing " + " from the sum expression.
        If cSumStr1.Length > 0 Then
            cSumStr1 = cSumStr1.Substring(0, cSumStr1.Length - cValue.Length)
        End If

        '准备cTbJoin1
        xh1 = Asc("`"c)
        cValue = " INNER JOIN "
        ' Uses the same alias order as the sum, giving "wj1_x AS a INNER JOIN wj1_y AS b INNER
        ' JOIN wj1_z AS c".
        For i As Integer = 0 To aHzkmcBmc.Length - 1
            Dim cbmc As String = aHzkmcBmc(i)
            If cKsWhere1 = "" OrElse cKsWhere1.IndexOf(cbmc & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                xh1 += 1
                cTbJoin1 &= "wj1_" & cbmc & " AS " & Chr(xh1) & cValue
            End If
        Next
        If cTbJoin1.Length > 0 Then
            cTbJoin1 = cTbJoin1.Substring(0, cTbJoin1.Length - cValue.Length)
        End If

        '准备表连接条件
        Dim jb As String = ""
        ' Builds the ON clauses from the last alias back to the first. With aliases a, b and c it
        ' yields "ON c… = b…" and then "ON b… = a…", each matching on WJ1_C81 and WJ1_C83.
        Dim xh2 As Integer = xh1 + 1
        Dim xh3 As Integer = xh2 - 1
        cValue = " "
        For i As Integer = 0 To aHzkmcBmc.Length - 1
            ' With only one kept subject the last alias is "a", so no join condition is produced.
            If xh3 <= Asc("a"c) Then Exit For      '只剩一个科目时没有连接条件
            Dim cbmc As String = aHzkmcBmc(i)
            If cKsWhere1 = "" OrElse cKsWhere1.IndexOf(cbmc & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                xh2 -= 1
                xh3 -= 1
                jb &= "ON " & Chr(xh2) & ".WJ1_C81 = " & Chr(xh3) & ".WJ1_C81 AND " & Chr(xh2) & ".WJ1_C83 = " & Chr(xh3) & ".WJ1_C83" & cValue
                If xh3 <= Asc("a"c) Then
                    Exit For
                End If
            End If

        Next
        If jb.Length > 0 Then
            jb = jb.Substring(0, jb.Length - cValue.Length)
        End If
        cTbJoin1 &= " " & jb

        Return cSqlComm
    End Function

    Private Function z_GetFsdjArr() As Integer()
        Dim nFsdjVal1 As Integer() = Nothing
        Dim cWarn1 As String
        cWarn1 = ""

        ' The first marker uses the single subject picked in comKskm1 together with the tab-0 exam
        ' number. The second marker uses all subjects selected for tab 1.
        If zc_Bmc_bj = za_Bmc_bj(0) Then
            Dim cKm1 As String
            cKm1 = za_KmBmc1(comKskm1.SelectedIndex)
            Dim cKsbh1 As String
            cKsbh1 = Me.texKsbhSele1.Text.Trim
            nFsdjVal1 = z_GetFsdjArr1(zo_Wj8RowV, cKm1, cKsbh1)
            If nFsdjVal1 Is Nothing Then
                cWarn1 = "当前考试（" & cKsbh1 & "）没有设置‘优、良、...’分数段，故忽略‘分数等级’。"
            End If

        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            Dim cKsbh1 As String
            cKsbh1 = Me.texKsbhSele2.Text.Trim
            nFsdjVal1 = z_GetFsdjArr2(zo_Wj8RowV, cKsbh1, za_HzkmBmc2)
        End If

        ' Only the first-marker path sets a warning, and that warning says where in the data
        ' manager the grade bands can be set.
        If cWarn1 <> "" Then
            Dim cFsdjAddr As String = "" & vbNewLine & "注：" & vbNewLine _
                    & "打开‘数据管理器’，选择‘信息库 →考试信息设置表 →全年级’，在‘考试信息’记录列表栏中，用鼠标双击指定记录，在弹出的选单中选择‘考试细目’，打开‘考试细目管理器’，就可以设置‘优、良、...’等分数值了。"
            MessageBox.Show(cWarn1 & vbNewLine & cFsdjAddr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Return nFsdjVal1
    End Function
    ''' <summary>
    ''' Resizes the selection array to one flag per item row. Every row except the last four is set
    ''' to True, so with 10 rows indices 0 to 5 are True and 6 to 9 are False. With four or fewer
    ''' rows every flag is False.
    ''' </summary>
    Private Sub z_IncluItemsInt(ByRef aTjSele() As Boolean, ByVal aTjItems(,) As String)
        Dim nCount1 As Integer = aTjItems.GetLength(0) - 1
        ReDim aTjSele(nCount1)
        Dim xh1 As Integer = nCount1 - 3
        For i As Integer = 0 To nCount1
            If i < xh1 Then
                aTjSele(i) = True
            Else
                aTjSele(i) = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' The last three selection flags control the N1, N2 and N3 panels, and the group box is hidden
    ''' when none of those three is on. The selection array must have at least three entries.
    ''' </summary>
    Private Sub z_GroupBoxVisble12()
        Dim lbVisble1, lbVisble2, lbVisble3 As Boolean
        If zc_Bmc_bj = za_Bmc_bj(0) Then
            Dim nCou1 As Integer = za_TjSele1.Length
            lbVisble1 = za_TjSele1(nCou1 - 3)
            lbVisble2 = za_TjSele1(nCou1 - 2)
            lbVisble3 = za_TjSele1(nCou1 - 1)

            If lbVisble1 OrElse lbVisble2 OrElse lbVisble3 Then
                Me.GroupBox1.Visible = True
                Me.panN1_1.Visible = lbVisble1
                Me.panN2_1.Visible = lbVisble2
                Me.panN3_1.Visible = lbVisble3
            Else
                Me.GroupBox1.Visible = False
            End If

        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            Dim nCou1 As Integer = za_TjSele2.Length
            lbVisble1 = za_TjSele2(nCou1 - 3)
            lbVisble2 = za_TjSele2(nCou1 - 2)
            lbVisble3 = za_TjSele2(nCou1 - 1)

            If lbVisble1 OrElse lbVisble2 OrElse lbVisble3 Then
                Me.GroupBox2.Visible = True
                Me.panN1_2.Visible = lbVisble1
                Me.panN2_2.Visible = lbVisble2
                Me.panN3_2.Visible = lbVisble3
            Else
                Me.GroupBox2.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing for empty input and returns the input unchanged when no statistic is
    ''' included. Otherwise it copies the field rows and then appends one row for each included
    ''' item.
    ''' </summary>
    Private Function z_GetSxZdmc12(ByVal aSxZdmc_tmp As String(,), _
                                    ByVal aTjItems(,) As String, _
                                    ByVal aTjSele() As Boolean, _
                                    ByVal nComSeleIndex As Integer) As String(,)
        If aSxZdmc_tmp Is Nothing OrElse aSxZdmc_tmp.Length <= 0 Then Return Nothing

        Dim nComSele As String '人数或人数比
        ' Combo index 0 adds the ratio suffix to the statistic captions, and every other index
        ' adds the count suffix.
        If nComSeleIndex = 0 Then
            nComSele = "人数比"
        Else
            nComSele = "人数"
        End If

        Dim aTjIndex() As Integer = z_GetInclTjArr(aTjSele)
        If aTjIndex Is Nothing OrElse aTjIndex.Length <= 0 Then Return aSxZdmc_tmp
        Dim nCou1 As Integer = aSxZdmc_tmp.GetLength(0)
        Dim nTotal As Integer = nCou1 + aTjIndex.Length
        Dim aReturn As String(,) = New String(nTotal - 1, 2) {}
        Dim xh1 As Integer
        For i As Integer = 0 To nCou1 - 1
            aReturn(i, 0) = aSxZdmc_tmp(i, 0)
            aReturn(i, 1) = aSxZdmc_tmp(i, 1)
            aReturn(i, 2) = aSxZdmc_tmp(i, 2)
        Next

        xh1 = nCou1 - 1
        For i As Integer = 0 To aTjIndex.Length - 1
            Dim zx As Integer = aTjIndex(i)

            xh1 += 1
            aReturn(xh1, 0) = aTjItems(zx, 0) & nComSele
            aReturn(xh1, 1) = aTjItems(zx, 1)
            ' Appended statistic rows always get "1" in the third column.
            aReturn(xh1, 2) = "1"
        Next

        Return aReturn
    End Function
#End Region

    ''' <summary>
    ''' Scales the splitter only when shaSysSizeLarge is at least 110. For example, a distance of
    ''' 200 at 125 becomes 250.
    ''' </summary>
    Private Sub z_CtrlsBuju_bc()
        If shaSysSizeLarge < 110 Then Return
        Me.SpliCont11.SplitterDistance = Me.SpliCont11.SplitterDistance * shaSysSizeLarge / 100
    End Sub
End Class
