' Runs two class-level score analysis panels of the form, each tied to saved templates held as
' rows of table wj1d. z_YbAdd stores the chosen exam batch, subject table, output fields and
' classes in a template's ybgs text. z_Int1 and z_Int2 fill each panel's controls and select the
' first template; for panel 1 this raises CombYbmc1_SelectedIndexChanged, which loads that
' template. z_GetWj1View1 and z_GetWj1View2 build one row per selected class from SQL aggregates
' filtered by z_GetWhere1 or z_GetSqlComm2, add band counts or ratios, and z_CreaView12 ranks the
' rows by average. z_OutExce_1 runs this pipeline for panel 1 and passes the view to z_OutExcel,
' with form-level fields such as zo_Wj8RowV, za_Bjkey and zo_Wj1dView1 to 3 shared across the
' steps.
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj
Imports SchoolAll.modFilesOu2

Partial Public Class forXlsRepo_bj
    Inherits for_Mod1
#Region "样板分析模块 -- 1"
    ''' <summary>
    ''' Returns 1 when the dialog is cancelled or either name check fails, so 1 alone does not mean
    ''' a row was saved; otherwise it returns the insert result from ChangeTable, which is 0 or less
    ''' on failure.
    ''' </summary>
    Private Function z_YbAdd(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox, _
                            ByVal lBtOneChecked As Boolean, ByVal cKmBmc As String, ByVal aZdmc() As String, _
                            ByVal aBjSeleKeys() As String, ByVal cKsbh As String) As Integer
        '处理新建一个样板
        '======
        ':输入：oWj1dView --数据源；
        '      oCombYbmc --展示样板名称动态库；
        '      lBtOneChecked --是否只有一参与评价的班级；
        '      cKmBmc --考试科目的字段名称；
        '      aZdmc()  --已选择的自动生成的字段；可=Nothing；
        '      aBjSeleKeys --已选择的班级；自动生成的“排序”、“各班人数差”、“各班控制率差”、“升幅比”，此参数；
        '      cKsbh --考试批次号；
        '=====
        Dim cCreaF As String, cCreaV As String
        Dim cYbbh As String, cYbmc As String, cYbgs As String
        Dim cZdmc_Sql As String, cBjwdwZhtjv As String, cUnique As String			 '样板主要内容；
        Dim i As Integer, j As Integer, cAddStr As String
        Dim nResult As Integer = 1, oDialogRe As DialogResult
        Dim oTexBo1 As New forCommText("新建", "样板名称", "")

        oDialogRe = oTexBo1.ShowDialog()
        If oDialogRe <> Windows.Forms.DialogResult.OK Then Return 1

        cYbmc = oTexBo1.CjTextBox1.Text.Trim
        ' Both name checks run before any row is added, so a rejected name leaves the view
        ' unchanged.
        If z_IsOk_Ybmc(oWj1dView, cYbmc, 0) <> True Then Return nResult
        If namFiles.FNameOk(cYbmc, 0, True) <> True Then Return nResult

        ' The row is added to the view before the database insert, and the RejectChanges below
        ' removes it again if the insert fails.
        Dim oNewRow As DataRowView = z_AddNewRow(oWj1dView, zc_Bmc_bj)
        oNewRow.Item("ybmc") = cYbmc

        ' ybgs is built as newline-separated lines: '1' or '0' for lBtOneChecked joined to the
        ' batch by '~,~', then the subject field, then each aZdmc entry, then each class key; e.g.
        ' True, batch K1, subject S, fields {a}, classes {01, 02} give five lines: 1~,~K1, S, a,
        ' 01, 02.
        If lBtOneChecked Then
            cCreaV = "1"
        Else
            cCreaV = "0"
        End If

        cCreaV = cCreaV & "~,~" & cKsbh '20070902,增加考试场次批号的保存；在功能上，按“各科均分选取，定段排名”，将需要此批号；
        cCreaV = cCreaV & vbCrLf & cKmBmc
        cAddStr = ""
        ' A Nothing or empty array adds no lines, so the text can end right after the subject
        ' line.
        If Not aZdmc Is Nothing AndAlso aZdmc.Length > 0 Then
            For j = 0 To aZdmc.Length - 1
                cAddStr = cAddStr & vbCrLf & aZdmc(j)
            Next
        End If
        cCreaV = cCreaV & cAddStr

        cAddStr = ""
        If Not aBjSeleKeys Is Nothing AndAlso aBjSeleKeys.Length > 0 Then
            For j = 0 To aBjSeleKeys.Length - 1
                cAddStr = cAddStr & vbCrLf & aBjSeleKeys(j)
            Next
        End If
        cCreaV = cCreaV & cAddStr
        oNewRow.Item("ybgs") = cCreaV

        cBjwdwZhtjv = zc_Bmc_bj
        cUnique = oNewRow.Item("uniquekey").Trim
        ' The insert stores ybgs as an empty string and escapes quotes only in the name; the full
        ' ybgs text is written by the parameterised update below.
        cCreaF = "Insert Into wj1d" & _
                                " (ybbh, ybmc, ybgs, uniquekey, bmc)" & _
                                " Values (" & oNewRow.Item("ybbh").ToString & _
                                ", '" & Replace(oNewRow.Item("ybmc").Trim, "'", "''") & "'" & _
                                ", ''" & _
                                ", '" & oNewRow.Item("uniquekey").Trim & "'" & _
                                ", '" & oNewRow.Item("bmc").Trim & "'" & _
                                ")"
        '这个增加新行，不具有同步功能，因此，不需要update 数据源 mo_Wj8RowV；
        nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cCreaF)
        ' A failed insert rolls back every pending change in the view's table, not just the new
        ' row.
        If nResult <= 0 Then
            oWj1dView.Table.RejectChanges()
            Return nResult
        End If

        '当 增加 新的样板者，updata，就不再使用 是否 .Value（考虑缺省为0） 的判断了；
        cZdmc_Sql = "Update wj1d Set ybgs= ?" & " Where bmc='" & _
                        cBjwdwZhtjv & "' AND UniqueKey='" & cUnique & "'"
        ' The row is found by bmc and its uniquekey, and cCreaV is passed as the value of the ?
        ' parameter, so the multi-line text is not spliced into the SQL.
        claDatumBusi.ChangeTable(zo_Wj8RowV, cZdmc_Sql, cCreaV)

        ' AcceptChanges marks the new row as unchanged, so it no longer counts as an added row.
        oWj1dView.Table.AcceptChanges()

        '同步 空间数据；这个步骤影响到定位的精确性；
        oCombYbmc.Items.Add(cYbmc)
        ' The new name is appended and selected as the last item, matching the row just added at
        ' the end; selecting it raises the combo's SelectedIndexChanged.
        oCombYbmc.SelectedIndex = oCombYbmc.Items.Count - 1

        Return nResult
    End Function

    ''' <summary>
    ''' Calls the per-table overload for i = 0, 1, 2, pairing za_Bmc_bj entries with zo_Wj1dView1, 2
    ''' and 3, so za_Bmc_bj needs at least three entries.
    ''' </summary>
    Private Sub z_UpdateYbFile()
        '输出到 样板分析 的 三张表；
        Dim i As Integer = 0
        Do
            Select Case i
                Case 0
                    z_UpdateYbFile(za_Bmc_bj(i), zo_Wj1dView1)
                Case 1
                    z_UpdateYbFile(za_Bmc_bj(i), zo_Wj1dView2)
                Case 2
                    z_UpdateYbFile(za_Bmc_bj(i), zo_Wj1dView3)
            End Select
            i += 1
        Loop While i <= 2
    End Sub
    ''' <summary>
    ''' For each template row, finds the local file from the table name and template name and
    ''' uploads it under the name z_GetYbName derives from the row's ybbh, stamped with zt_TimeNow;
    ''' a Nothing or empty view uploads nothing.
    ''' </summary>
    Private Sub z_UpdateYbFile(ByVal cBmc_ks As String, ByVal oWj1dView As DataView)
        If oWj1dView Is Nothing OrElse oWj1dView.Count <= 0 Then Return

        Dim i As Integer
        Dim oRowView As DataRowView
        Dim cYbmc As String, nYbbh As Integer
        Dim cYbwjm As String

        For i = 0 To oWj1dView.Count - 1
            oRowView = oWj1dView.Item(i)
            cYbmc = oRowView.Item("ybmc").Trim
            nYbbh = CInt(oRowView.Item("Ybbh"))
            cYbwjm = z_GetTempYbFile(cBmc_ks, cYbmc)
            claDatumBusi.YbwjUpLoad(zo_Wj8RowV, cBmc_ks, z_GetYbName(nYbbh), cYbwjm, zt_TimeNow)
        Next
    End Sub

    Private Sub z_YbEnable(ByVal oCombYbmc As ComboBox)
        '控制 样板分析 的此按钮的 可用性；
        If oCombYbmc.SelectedIndex < 0 Then
            ' Only item 0 is tested because items 0 to 3 are always switched together here, so
            ' item 0 stands for all four; the strip must hold at least four items.
            If zo_YbSetStrip.Items(0).Enabled = True Then
                Dim lEnable As Boolean = False, i As Integer
                For i = 0 To 3
                    zo_YbSetStrip.Items(i).Enabled = lEnable
                Next
            End If
        Else
            If zo_YbSetStrip.Items(0).Enabled = False Then
                Dim lEnable As Boolean = True, i As Integer
                For i = 0 To 3
                    zo_YbSetStrip.Items(i).Enabled = lEnable
                Next
            End If
        End If
    End Sub
    Private Sub z_Int1()
        '1。初始化界面参数；
        z_IncluItemsInt(za_TjSele1, za_TjItems1)
        comTjSele1.Items.Clear()
        comTjSele1.Items.Add("人数比")
        comTjSele1.Items.Add("人数")
        comTjSele1.SelectedIndex = 0

        ' Clone gives this panel its own array, so later class choices stored in za_BjSeleKeys1 do
        ' not alter za_Bjkey.
        za_BjSeleKeys1 = za_Bjkey.Clone

        comKskm1.Items.Clear()
        ' The selected index of this combo is used to index za_KmBmc1 in z_GetWj1View1, so that
        ' array must line up with the items added here.
        comKskm1.Items.AddRange(za_Km_BXm)

        '2。获得样板动态表；
        zo_Wj1dView1 = z_GetWj1dView(zc_Bmc_bj)
        ' On failure the method stops before the template combo and text fields are set up.
        If zo_Wj1dView1 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", _
                    "forXlsRepo_bj.z_Int1 --提示", _
                        MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return
        End If
        '3。初始化样板名称；
        z_CombYbmcInit(Me.CombYbmc1, zo_Wj1dView1)
        ' Selecting index 0 raises CombYbmc1_SelectedIndexChanged, which loads the first template;
        ' with no templates the subject and output fields are reset directly instead.
        If Me.CombYbmc1.Items.Count > 0 Then
            Me.CombYbmc1.SelectedIndex = 0
        Else
            z_IntKskm("")
            Me.comKskm1.SelectedIndex = 0
            z_PutSxValue1(Nothing) '在 样板选择的目录不存在时，选择“输出项”都没有意义；
        End If
        '4。设置文本值；
        z_TexTjSele(za_TjItems1, za_TjSele1, texTjSele1)

        z_GroupBoxVisble12()
    End Sub
    Private Sub z_PutSxValue1(ByVal aZdmc_yb1 As String())
        '需要考虑没有样板的情况；
        '	得到 原始字段；
        zo_Wj1bView1 = z_CreaWj1bV_bj12()
        If zo_Wj1bView1 Is Nothing Then
            MessageBox.Show("连接数据表wj1b有误！", _
                    "forXlsRepo_bj.z_PutSxValue1 --提示", _
                        MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return
        End If

        ' za_SxZdmc1 is what z_OutExce_1 checks before exporting; if wj1b cannot be read this line
        ' is skipped and the previous value stays.
        za_SxZdmc1 = z_GetSxZdmc(zo_Wj1bView1, aZdmc_yb1, Me.texSxmcSele1)
        z_TexBjSele(za_BjSeleKeys1, texBjSele1)
    End Sub

    Private Function z_GetWj1View1(ByVal aSxZdmc(,) As String) As DataView
        ':输入：aSxZdmc-- aSxZdmc(0:size-1,0:1)；0。代表mc;1。代表 zd；
        '分析结果：已对数据排序；
        '暂不处理“其它含分数段的情况”；
        '20080128,不再进行合班处理；
        Dim cHzkmBmh As String = za_KmBmc1(Me.comKskm1.SelectedIndex)
        Dim cKsbh As String = Me.texKsbhSele1.Text
        Dim i As Integer, nNew As Integer

        Dim oWj1Tb As DataTable = modXlsRepo.z_CreaWj1Tb(aSxZdmc)
        Dim aIncludeSeleTjItemsRows() As Integer = modXlsRepo.z_GetInclTjArr(za_TjSele1)

        ' Ranking needs averages, so a request for the rank column alone still adds a Double
        ' average column for z_CreaView12 to sort on.
        If oWj1Tb.Columns.Contains("WJ1_Ipm") AndAlso _
              Not oWj1Tb.Columns.Contains("WJ1_Ipjz") Then
            Dim oColumn As New DataColumn("WJ1_Ipjz", GetType(Double))
            oWj1Tb.Columns.Add(oColumn)
        End If

        Dim nTjItems As Integer = za_TjItems1.GetLength(0)

        ' Band limits are fetched only when the first selected statistic lies before the last
        ' three items, which use the numeric boxes in z_AddTjData1; e.g. with 8 items and first
        ' selection 5, nothing is fetched.
        If aIncludeSeleTjItemsRows Is Nothing OrElse aIncludeSeleTjItemsRows(0) >= nTjItems - 3 Then
            za_FsdjVal1 = Nothing
        Else
            za_FsdjVal1 = z_GetFsdjArr()
        End If

        Dim nValue As Integer = conInt, nNumAll As Integer = 0

        '下面的 oWj1Tb.Rows.Add(oNewRow) 放到此循环体的最后，因此，for i 的循环体中，可以不必增加 continue的语句；
        For i = 0 To Me.za_BjSeleKeys1.Length - 1
            Dim cBjxh As String = za_BjSeleKeys1(i)
            Dim oNewRow As DataRow = oWj1Tb.NewRow
            Dim oColumn As DataColumn

            For Each oColumn In oWj1Tb.Columns
                Dim cColumnName As String = oColumn.ColumnName
                ' Resetting to conInt per column means only the four aggregate columns reach the
                ' check below; name and rank columns leave it at conInt.
                nValue = conInt '为了下面的判断；
                If cColumnName = "WJ1_Cbj" Then
                    oNewRow.Item(cColumnName) = modXlsRepo.z_IdToMc(za_Bjmc, za_Bjkey, cBjxh)

                ElseIf cColumnName = "WJ1_Ipm" Then
                    '保留

                ElseIf cColumnName = "WJ1_Ipjz" Then
                    nValue = z_GetPjz1(cHzkmBmh, cBjxh, cKsbh)


                ElseIf cColumnName = "WJ1_Izgz" Then
                    nValue = z_GetZgz1(cHzkmBmh, cBjxh, cKsbh)

                ElseIf cColumnName = "WJ1_Izdz" Then
                    nValue = z_GetZdz1(cHzkmBmh, cBjxh, cKsbh)

                ElseIf cColumnName = "WJ1_Iksrs" Then
                    nValue = z_GetKsrs1(cHzkmBmh, cBjxh, cKsbh)
                End If

                ' The getters return 0 for a null or non-positive result, so 0 means the class has
                ' no valid scores: the class is counted once in nNumAll and the jump skips its
                ' remaining columns and statistics, yet the partly filled row is still added.
                If nValue <> conInt Then
                    If nValue > 0 Then
                        oNewRow.Item(cColumnName) = nValue
                    Else
                        nNumAll += 1    'wj1_Cbj,wj1_Crs根据同一个 cBjxh 是一致的；
                        GoTo lblContloop1
                    End If
                End If
            Next

            '2006.11.24,增加对“头10名”平均分、“后10名”平均分的处理；
            '	但它不再是一个 款项，尚未整理； 
            If Not aIncludeSeleTjItemsRows Is Nothing _
                         AndAlso aIncludeSeleTjItemsRows.Length > 0 _
                             AndAlso nValue > 0 Then    '不需要对 “平均分”、“最高分”的合法性进行检查；
                z_AddTjData1(cHzkmBmh, cBjxh, cKsbh, oNewRow, aIncludeSeleTjItemsRows)
            End If
lblContloop1:
            oWj1Tb.Rows.Add(oNewRow)
        Next

        ' nNumAll counts each failing class at most once, so Nothing is returned when every
        ' selected class failed; e.g. 3 classes with nNumAll = 3.
        If oWj1Tb.Rows.Count <= 0 OrElse nNumAll >= Me.za_BjSeleKeys1.Length Then
            Return Nothing
        End If

        Return z_CreaView12(oWj1Tb)
    End Function

    Private Function z_CreaView12(ByVal oWj1Tb1 As DataTable) As DataView
        '按平均分降序排列，并计算名次（同分同名次）；
        Dim oWj1View As DataView
        Dim cSort As String
        Dim nNum As Integer, nPm As Integer, nPjz As Integer
        Dim oRowView As DataRowView

        ' Ranks are written only when both the rank and average columns exist.
        If oWj1Tb1.Columns.Contains("WJ1_Ipm") AndAlso oWj1Tb1.Columns.Contains("WJ1_Ipjz") Then
            cSort = "[WJ1_Ipjz] DESC"
            oWj1View = claDatumBusi.CreaTbView(oWj1Tb1, cSort)
            ' Starts at -2 so the first non-null average always differs and opens rank 1.
            nPjz = -2
            nPm = 0
            nNum = 0
            For Each oRowView In oWj1View
                If Not oRowView.Item("WJ1_Ipjz") Is DBNull.Value Then
                    nNum += 1
                    ' Tied averages share the rank of the first row of the tie, and the next
                    ' distinct average takes its position count, e.g. 88, 80, 80, 75 rank 1, 2, 2,
                    ' 4; rows with a null average get no rank and do not advance the count. Only
                    ' WJ1_Ipm is written, so the sorted order does not shift during the loop.
                    If oRowView.Item("WJ1_Ipjz") = nPjz Then
                        oRowView.Item("WJ1_Ipm") = nPm
                    Else
                        nPjz = CInt(oRowView.Item("WJ1_Ipjz"))
                        nPm = nNum
                        oRowView.Item("WJ1_Ipm") = nNum
                    End If
                End If
            Next
        Else
            ' Without both columns the table is returned in its default order, unranked.
            oWj1View = oWj1Tb1.DefaultView
        End If

        Return oWj1View
    End Function

    Private Function z_GetWhere1(ByVal cWjfl As String, ByVal cKsbh As String) As String
        ': 2006.7.29，改变取得的参数；
        ':	增加 .WJ1_I81>0 的条件，以剔除考试成绩的错误；
        z_GetWhere1 = "','+wjfl Like '%," & Replace(cWjfl, "'", "''") & "%'" & _
                        " AND WJ1_C83='" & Replace(cKsbh, "'", "''") & "'" & _
                        " AND WJ1_I81>0" & _
                        " AND WJ1_C81<>''"
    End Function
    Private Function z_GetPjz1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        Dim cSqlCommV As String = "Select AVG(WJ1_I81) From " & cWj1TbBm & _
                                                " Where " & z_GetWhere1(cWjfl, cKsbh)
        Dim nPjfz As Integer = 0
        Dim oTimeV As Object = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV)
        ' A null average, from no matching rows, and a non-positive one both give 0, which the
        ' caller treats as a class without data; CInt rounds a fractional result to the nearest
        ' integer, halves to even.
        If Not (oTimeV Is Nothing OrElse oTimeV Is DBNull.Value) AndAlso CInt(oTimeV) > 0 Then
            nPjfz = CInt(oTimeV)
        End If
        Return nPjfz
    End Function
    Private Function z_GetZgz1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        Dim cSqlCommV As String = "Select MAX(WJ1_I81) From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh)
        Dim nPjfz As Integer = 0
        Dim oTimeV As Object = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV)
        ' Same null and non-positive handling as z_GetPjz1, for the highest score.
        If Not (oTimeV Is Nothing OrElse oTimeV Is DBNull.Value) AndAlso CInt(oTimeV) > 0 Then
            nPjfz = CInt(oTimeV)
        End If
        Return nPjfz
    End Function
    Private Function z_GetZdz1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        Dim cSqlCommV As String = "Select MIN(WJ1_I81) From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh)
        Dim nPjfz As Integer = 0
        Dim oTimeV As Object = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV)
        ' Same handling for the lowest score; since the filter drops scores of 0 or less, a valid
        ' class always yields a positive minimum.
        If Not (oTimeV Is Nothing OrElse oTimeV Is DBNull.Value) AndAlso CInt(oTimeV) > 0 Then
            nPjfz = CInt(oTimeV)
        End If
        Return nPjfz
    End Function
    Private Function z_GetQ10_1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        ' Takes up to ten highest scores and averages them with z_GetAvg; a class with fewer
        ' students averages all of its rows.
        Dim cSqlCommV As String = "Select Top (10) WJ1_I81 From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh) & " Order By WJ1_I81 DESC"
        Dim oTexTb1 As DataTable = claDatumBusi.GetXxkTable(cWj1TbBm, zo_Wj8RowV, cSqlCommV)
        Return z_GetAvg(oTexTb1, "WJ1_I81")
    End Function
    Private Function z_GetH10_1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        ' As z_GetQ10_1 but with the ten lowest valid scores.
        Dim cSqlCommV As String = "Select Top (10) WJ1_I81 From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh) & " Order By WJ1_I81 ASC"
        Dim oTexTb1 As DataTable = claDatumBusi.GetXxkTable(cWj1TbBm, zo_Wj8RowV, cSqlCommV)
        Return z_GetAvg(oTexTb1, "WJ1_I81")
    End Function
    Private Function z_GetKsrs1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        Dim cSqlCommV As String = "Select Count(*) From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh)
        ' Count(*) returns 0 for no matching rows, which the caller treats as a class without
        ' data.
        Return CInt(claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV))
    End Function
    Private Sub z_AddTjData1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String, _
                    ByVal oNewRow As DataRow, ByVal aTjSeleIndex() As Integer)
        If aTjSeleIndex Is Nothing OrElse aTjSeleIndex.Length <= 0 Then Return

        '需要增加的数据；
        'a。任一年级总人数
        Dim i As Integer, j As Integer, nTjNum As Integer
        '20100225,增加如下三个参数,可以选择附加的统计项“上线75%”类；
        Dim nTjItems As Integer = za_TjItems1.GetLength(0)
        Dim nNum1 As Integer
        Dim nNum2 As Integer

        ' comTjSele1 index 1 is 人数 (plain counts); index 0 is 人数比, which needs the class total as
        ' divisor.
        Dim nTotal As Integer, nTjLx As Integer = Me.comTjSele1.SelectedIndex

        If nTjLx = 1 Then '人数
            nTotal = 0
        Else
            ' The total comes from the row when the Iksrs column exists, and is queried otherwise;
            ' a total of 0 or less ends the method so no division by zero occurs.
            If oNewRow.Table.Columns.Contains("WJ1_Iksrs") Then
                If Not oNewRow.Item("WJ1_Iksrs") Is DBNull.Value Then
                    nTotal = CInt(oNewRow.Item("WJ1_Iksrs"))
                Else
                    nTotal = 0
                End If
            Else
                nTotal = z_GetKsrs1(cBmc, cWjfl, cKsbh)
            End If
            If nTotal <= 0 Then Return
        End If


        For i = 0 To aTjSeleIndex.Length - 1
            j = aTjSeleIndex(i)
            Dim cColumName As String = za_TjItems1(j, 1)

            ' The last three items count scores at or above the thresholds in numN3_1, numN2_1 and
            ' numN1_1 respectively, with no upper limit.
            If j = nTjItems - 1 Then
                nNum1 = 0
                nNum2 = CInt(Me.numN3_1.Value)
            ElseIf j = nTjItems - 2 Then
                nNum1 = 0
                nNum2 = CInt(Me.numN2_1.Value)
            ElseIf j = nTjItems - 3 Then
                nNum1 = 0
                nNum2 = CInt(Me.numN1_1.Value)
            Else
                ' Other items are bands of za_FsdjVal1: the upper bound is the previous entry and
                ' the lower bound is entry j, with 0 meaning unbounded; e.g. {90, 75, 60} gives
                ' j=0 as 90 and up, j=1 as 75 to below 90, j=3 as below 60.
                If Not za_FsdjVal1 Is Nothing AndAlso za_FsdjVal1.Length > 0 _
                         AndAlso j <= za_FsdjVal1.Length Then
                    '合理的逻辑下，j 是不会等于 0的，以上的前置检查，仅仅提出功能的可靠性；
                    If j = 0 Then
                        nNum1 = 0
                    Else
                        nNum1 = za_FsdjVal1(j - 1)
                    End If

                    If j = za_FsdjVal1.Length Then
                        nNum2 = 0
                    Else
                        nNum2 = za_FsdjVal1(j)
                    End If
                Else
                    ' Exit For ends the whole loop, so any later selected items in the array are
                    ' left empty too.
                    Exit For
                End If
            End If

            nTjNum = z_GetTjrs1(cBmc, cWjfl, cKsbh, nNum1, nNum2)
            ' In count mode the raw count is stored; in ratio mode it is Math.Round(count / total,
            ' 2) with halves to even, e.g. 12 of 40 gives 0.3, and the cell stays null if the
            ' count exceeds the total.
            If nTjLx = 1 Then '人数
                oNewRow.Item(cColumName) = nTjNum
            ElseIf nTotal >= nTjNum Then
                oNewRow.Item(cColumName) = Math.Round(nTjNum / nTotal, 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A bound of 0 adds no condition, so (0, 0) counts every valid score; nNum1 is exclusive above
    ''' and nNum2 inclusive below.
    ''' </summary>
    Private Function z_GetTjrs1(ByVal cBmc As String, ByVal cWjfl As String, ByVal cKsbh As String, _
                    ByVal nNum1 As Integer, ByVal nNum2 As Integer) As Integer
        Dim cWj1TbBm As String = "Wj1_" & cBmc
        Dim cWhere As String = ""
        If nNum1 > 0 Then
            cWhere = cWhere & " AND WJ1_I81<" & nNum1.ToString
        End If
        If nNum2 > 0 Then
            cWhere = cWhere & " AND WJ1_I81>=" & nNum2.ToString
        End If
        Dim cSqlCommV As String = "Select COUNT(*) From " & cWj1TbBm & _
                                               " Where " & z_GetWhere1(cWjfl, cKsbh) & _
                                                cWhere

        Return CInt(claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV))
    End Function
#End Region


    Private Function z_OutExce_1() As Integer
        'zo_Wj1dView1 --呈现的当前行；
        'ewj1b，及对应的 输出项目；
        'ewj1b --系列顺序域组合（包括组合项目的升序、升幅条件）；
        'aConstWj8Item--各班科目与其它项目；
        'aBjSeleKeys --已选择的班级组；

        If za_SxZdmc1 Is Nothing Then
            MessageBox.Show("没有选择‘输出项’！", _
                                    "提示", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If

        Dim oWj1dRowV As DataRowView = z_GetWj1dRowV(CombYbmc1.SelectedIndex, zo_Wj1dView1)
        ' Combines the output fields with the selected statistic items and the count/ratio choice
        ' into the column list used both for the table and for the sheet.
        Dim aKsSxZdmc(,) As String = z_GetSxZdmc12(za_SxZdmc1, za_TjItems1, za_TjSele1, comTjSele1.SelectedIndex)
        '2。开始进行分析数据；

        ShowMess("正在进行数据统计 ... ", zo_WaitMess)
        ' The wait message stays up only while the statistics run; z_GetWj1View1 can return
        ' Nothing, and that value is passed to z_OutExcel as is.
        Dim oWj1View As DataView = z_GetWj1View1(aKsSxZdmc)
        NoShow(zo_WaitMess)

        Dim nStartIndex As Integer = 0, cTitle As String = ""
        cTitle = Me.texKsbhSele1.Text & "——" & Me.comKskm1.Text & "——考试成绩统计表"

        Return z_OutExcel(oWj1dRowV, oWj1View, aKsSxZdmc, nStartIndex, cTitle)
    End Function

    Private Sub CombYbmc1_SelectedIndexChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                    Handles CombYbmc1.SelectedIndexChanged
        ' Index -1 occurs when the combo has no selection, and nothing is loaded then.
        If Me.CombYbmc1.SelectedIndex < 0 Then Return

        If Me.CombYbmc1.Enabled = False Then
            Me.CombYbmc1.Enabled = True
            '没必要改变 样板的名称，已跳过； 只需要改变 相关联的内容；
        End If

        ' Loads the chosen template's subject, classes and fields into panel 1.
        z_YbmcChange(zo_Wj1dView1, Me.CombYbmc1, Me.comKskm1, za_BjSeleKeys1)
    End Sub

    Private Sub comKskm1_SelectedIndexChanged(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                            Handles comKskm1.SelectedIndexChanged
    End Sub


    Private Sub butSxSele1_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
        Handles butSxSele1.Click
        z_SxmcSele(za_SxZdmc1, zo_Wj1bView1, Me.texSxmcSele1)
    End Sub

    Private Sub butTjSele1_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
        Handles butTjSele1.Click
        '控制“统计要素”的生成；
        z_TjItemsSele(za_TjItems1, za_TjSele1, texTjSele1)
    End Sub

    Private Sub butBjSele1_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
        Handles butBjSele1.Click
        '控制“班级名称”的生成；
        z_BjSele(za_BjSeleKeys1, texBjSele1)
    End Sub

    Private Sub butKsbhSele1_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
        Handles butKsbhSele1.Click
        z_KsbhSele(texKsbhSele1)
    End Sub
    Private Sub butYbEdit1_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
        Handles butYbEdit1.Click
        '控制是否 enable；
        z_YbEnable(Me.CombYbmc1)
        ' The strip opens just beside the cursor after z_YbEnable has set which of its first four
        ' items can be used.
        zo_YbSetStrip.Show(New Point(Cursor.Position.X + 1, Cursor.Position.Y + 1))
        zo_YbSetStrip.Focus()
    End Sub
#Region "样板分析模块 -- 2"
    Private Sub z_Int2()
        '1。初始化界面参数；
        z_IncluItemsInt(za_TjSele2, za_TjItems2)
        comTjSele2.Items.Clear()
        comTjSele2.Items.Add("人数比")
        comTjSele2.Items.Add("人数")
        comTjSele2.SelectedIndex = 0

        za_BjSeleKeys2 = za_Bjkey.Clone
        ' Panel 2 takes its own copy of the full subject table list, so its statistics can span
        ' several subjects.
        za_HzkmBmc2 = za_Km_Bmc.Clone

        '2。获得样板动态表；
        zo_Wj1dView2 = z_GetWj1dView(zc_Bmc_bj)
        If zo_Wj1dView2 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", _
                    "forXlsRepo_bj.z_Int2 --提示", _
                        MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return
        End If
        '3。初始化样板名称；
        z_CombYbmcInit(Me.CombYbmc2, zo_Wj1dView2)
        If Me.CombYbmc2.Items.Count > 0 Then
            Me.CombYbmc2.SelectedIndex = 0
        Else
            ' Unlike z_Int1, no subject combo index is set here.
            z_IntKskm("")
            z_PutSxValue2(Nothing) '在 样板选择的目录不存在时，选择“输出项”都没有意义；
        End If
        '4。设置文本值；
        z_TexTjSele(za_TjItems2, za_TjSele2, texTjSele2)

        z_GroupBoxVisble12()
    End Sub
    Private Sub z_PutSxValue2(ByVal aZdmc_yb() As String)
        '需要考虑没有样板的情况；
        '	得到 原始字段；
        zo_Wj1bView2 = z_CreaWj1bV_bj12()
        If zo_Wj1bView2 Is Nothing Then
            MessageBox.Show("连接数据表wj1b有误！", _
                    "forXlsRepo_bj.z_PutSxValue2 --提示", _
                        MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return
        End If

        za_SxZdmc2 = z_GetSxZdmc(zo_Wj1bView2, aZdmc_yb, Me.texSxmcSele2)
        z_TexBjSele(za_BjSeleKeys2, texBjSele2)

        ' Also shows the subject set, from za_HzkmBmc2 and its name arrays.
        Me.texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
    End Sub

    Private Function z_GetWj1View2(ByVal aSxZdmc(,) As String) As DataView
        ':输入：aSxZdmc-- aSxZdmc(0:size-1,0:1)；0。代表mc;1。代表 zd；
        '20080128,不进行合班处理；
        Dim nValue As Integer
        Dim cKsbh As String = Me.texKsbhSele2.Text
        Dim i As Integer, j As Integer, nNew As Integer

        Dim oWj1Tb As DataTable = modXlsRepo.z_CreaWj1Tb(aSxZdmc)
        Dim aIncludeSeleTjItemsRows() As Integer = modXlsRepo.z_GetInclTjArr(za_TjSele2)

        If oWj1Tb.Columns.Contains("WJ1_Ipm") AndAlso _
                     Not oWj1Tb.Columns.Contains("WJ1_Ipjz") Then
            'WJ1_Ipjz
            Dim oColumn1 As New DataColumn("WJ1_Ipjz", GetType(Double))
            oWj1Tb.Columns.Add(oColumn1)
        End If

        Dim nTjItems As Integer = za_TjItems2.GetLength(0)

        ' Same band rule as panel 1, using za_TjItems2 and za_FsdjVal2.
        If aIncludeSeleTjItemsRows Is Nothing OrElse aIncludeSeleTjItemsRows(0) >= nTjItems - 3 Then
            za_FsdjVal2 = Nothing
        Else
            za_FsdjVal2 = z_GetFsdjArr()
        End If

        Dim nNumAll As Integer = 0

        For i = 0 To Me.za_BjSeleKeys2.Length - 1
            Dim cBjxh As String = za_BjSeleKeys2(i)
            Dim oNewRow As DataRow = oWj1Tb.NewRow
            Dim oColumn As DataColumn

            For Each oColumn In oWj1Tb.Columns
                Dim cColumnName As String = oColumn.ColumnName
                nValue = conInt '为了下面的判断；
                If cColumnName = "WJ1_Cbj" Then
                    oNewRow.Item(cColumnName) = modXlsRepo.z_IdToMc(za_Bjmc, za_Bjkey, cBjxh)

                ElseIf cColumnName = "WJ1_Ipm" Then
                    '保留

                ElseIf cColumnName = "WJ1_Ipjz" Then
                    ' Each aggregate covers the whole subject array za_HzkmBmc2 rather than one
                    ' subject table.
                    nValue = z_GetPjz2(za_HzkmBmc2, cBjxh, cKsbh)

                ElseIf cColumnName = "WJ1_Izgz" Then
                    nValue = z_GetZgz2(za_HzkmBmc2, cBjxh, cKsbh)

                ElseIf cColumnName = "WJ1_Izdz" Then
                    nValue = z_GetZdz2(za_HzkmBmc2, cBjxh, cKsbh)

                ElseIf cColumnName = "WJ1_Iksrs" Then
                    nValue = z_GetKsrs2(za_HzkmBmc2, cBjxh, cKsbh)
                End If

                If nValue <> conInt Then
                    If nValue > 0 Then
                        oNewRow.Item(cColumnName) = nValue
                    Else
                        nNumAll += 1    'wj1_Cbj,wj1_Crs根据同一个 cBjxh 是一致的；
                        GoTo lblContloop1
                    End If
                End If
            Next

            '2006.11.24,增加对“头10名”平均分、“后10名”平均分的处理；
            '	但它不再是一个 款项，尚未整理； 
            If Not aIncludeSeleTjItemsRows Is Nothing _
                        AndAlso aIncludeSeleTjItemsRows.Length > 0 _
                            AndAlso nValue > 0 Then    '不需要对 “平均分”、“最高分”的合法性进行检查；
                z_AddTjData2(Me.za_HzkmBmc2, cBjxh, cKsbh, oNewRow, aIncludeSeleTjItemsRows)
            End If
lblContloop1:
            oWj1Tb.Rows.Add(oNewRow)
        Next

        If oWj1Tb.Rows.Count <= 0 OrElse nNumAll >= Me.za_BjSeleKeys2.Length Then
            Return Nothing
        End If

        Return z_CreaView12(oWj1Tb)
    End Function

    Private Function z_GetPjz2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim cHzkmBmc As String = "", cCja2 As String = ""
        Dim cWhere1 As String = ""
        ' z_GetSqlComm2 is expected to fill cWhere1, cCja2 and cHzkmBmc; the query below is built
        ' from whatever it leaves in them.
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, cWhere1, cCja2, cHzkmBmc)

        Dim cSqlCommV As String = "Select AVG(" & cCja2 & ") From " & cHzkmBmc & _
                                                " Where " & cWhere1
        Dim nPjfz As Integer = 0
        Dim oTimeV As Object = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cSqlCommV)
        ' Same null and non-positive handling as z_GetPjz1, so 0 marks a class without valid
        ' combined scores.
        If Not (oTimeV Is Nothing OrElse oTimeV Is DBNull.Value) AndAlso CInt(oTimeV) > 0 Then
            nPjfz = CInt(oTimeV)
        End If
        Return nPjfz
    End Function
#End Region

End Class
