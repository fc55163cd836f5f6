' Manages the report templates (样板) stored in table wj1d and builds the single-subject statistics
' view of this form. Each of the three codes in za_Bmc_ks has its own wj1d view and template combo
' box (zo_Wj1dView1 with CombYbmc1, and so on). zc_Bmc_ks picks which pair a delete acts on.
' Adding and deleting keep the database row, the DataView row and the combo item in step, and
' z_UpdateYbFile uploads every template's temporary file. For display, z_Int1 fills the controls,
' z_PutSxValue1 loads the wj1b field list into za_SxZdmc1, and z_GetWj1View1 queries the chosen
' subject's Wj1_ table through z_CreaTbView1, then either filters it or passes it to
' z_CreaOutView12, which copies student rows into a cloned table and adds the ticked statistic
' items as columns or as extra rows.
Option Strict Off
Option Explicit On

Imports dllCommon_cj.namFiles
Imports dllCommon_cj.namArrays
Imports dllEvrerel_cj.modUniqueId
Imports dllEvrerel_cj.DatumDea_
Imports dllEvrerel_cj.DataBase

Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    '----用于根据班级、分数、名次产生数列模形

    Private Function z_YbDele() As Integer
        ' Asks for confirmation, then deletes the selected template for whichever of the three
        ' za_Bmc_ks codes equals zc_Bmc_ks. Returns 1 when the user declines or no code matches;
        ' otherwise it returns the result of the two-argument overload.
        Dim nResult As Integer = 1
        Dim oResult As DialogResult = MessageBox.Show("是否删除当前样板？", _
                                                      "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If oResult <> Windows.Forms.DialogResult.Yes Then Return nResult
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            nResult = z_YbDele(zo_Wj1dView1, CombYbmc1)
        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            nResult = z_YbDele(zo_Wj1dView2, CombYbmc2)
        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
            nResult = z_YbDele(zo_Wj1dView3, CombYbmc3)
        End If
        Return nResult
    End Function
    ''' <summary>
    ''' The combo index is used both to find the row through z_GetWj1dRowV and for RemoveAt, so the
    ''' combo items must stay in the same order as the rows they map to.
    ''' </summary>
    Private Function z_YbDele(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox) As Integer
        Dim nResult As Integer = 1 '返回结果
        Dim nIndex As Integer = oCombYbmc.SelectedIndex
        Dim oRowV As DataRowView = z_GetWj1dRowV(nIndex, oWj1dView)
        Dim cBmc As String = zc_Bmc_ks
        Dim cUniqueKey As String = oRowV("UniqueKey").Trim
        ' Single quotes are doubled so that names containing an apostrophe stay inside the SQL
        ' string literals; for example O'K becomes O''K.
        Dim cCommText1 As String = "Delete From wj1d Where bmc='" & cBmc.Replace("'", "''") & "' AND UniqueKey='" & cUniqueKey.Replace("'", "''") & "'"
        nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cCommText1)
        ' The stored file, the DataView row and the combo item are removed only when ChangeTable
        ' reports more than zero for the wj1d delete.
        If nResult > 0 Then
            Dim nYbbh As Integer = oRowV("Ybbh")
            Dim cYbmc As String = z_GetYbName(nYbbh)
            ' The file name comes from the row's Ybbh through z_GetYbName, so it has to be read
            ' before the row is deleted.
            claDatumBusi.YbwjDelete(zo_Wj8RowV, zc_Bmc_ks, cYbmc)
            oRowV.Delete()
            ' AcceptChanges turns the Deleted mark into a real removal, so the view ends with the
            ' same count as the combo after RemoveAt.
            oWj1dView.Table.AcceptChanges()
            oCombYbmc.Items.RemoveAt(nIndex)
        End If
        Return nResult
    End Function
    ''' <summary>
    ''' Asks for a new template name, validates it, adds a wj1d row and stores a format string built
    ''' from the current selections. Returns 1 if the dialog is cancelled or the name is rejected;
    ''' otherwise it returns the ChangeTable result of the insert.
    ''' </summary>
    Private Function z_YbAdd(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox, _
                             ByVal lBtOneChecked As Boolean, ByVal cKmBmc As String, _
                             ByVal aZdmc() As String, ByVal aTjSele() As Boolean, ByVal cKsbh As String) As Integer
        Dim nResult As Integer = 1 '返回结果
        Dim oCommText As New dllEvrerel_cj2.forCommText("新建", "样板名称", "")
        Dim oResult1 As DialogResult = oCommText.ShowDialog
        If oResult1 <> Windows.Forms.DialogResult.OK Then Return 1
        Dim cYbmc As String = oCommText.CjTextBox1.Text.Trim
        ' Both name checks run before z_AddNewRow, so a rejected name leaves the view untouched.
        If z_IsOk_Ybmc(oWj1dView, cYbmc, 0) = False Then Return nResult
        If FNameOk(cYbmc, 0, True) = False Then Return nResult '不合法
        ' uniquekey and ybbh are read back from this new row below, so z_AddNewRow is expected to
        ' fill them in.
        Dim oRowV As DataRowView = z_AddNewRow(oWj1dView, zc_Bmc_ks)
        oRowV("ybmc") = cYbmc

        ' The format is split by line breaks: first the 1/0 flag and the exam number joined by
        ' ~,~, then the subject code, then each sort field, then one 1 or 0 per statistic item.
        ' For example, checked, exam K1, subject M, fields a and b, and flags True and False give
        ' 1~,~K1, M, a, b, 1, 0 on six lines.
        Dim cYbgs_1 As String '包括表头、时间和成绩类型
        If lBtOneChecked Then
            cYbgs_1 = "1"
        Else
            cYbgs_1 = "0"
        End If
        cYbgs_1 = cYbgs_1 & "~,~" & cKsbh

        Dim cYbgs_2 As String '包括考试科目
        cYbgs_2 = vbCrLf & cKmBmc

        Dim cYbgs_4 As String = "" '包括排序字段
        If Not aZdmc Is Nothing AndAlso aZdmc.Length > 0 Then
            For ii As Integer = 0 To aZdmc.Length - 1
                cYbgs_4 &= vbCrLf & aZdmc(ii)
            Next
        End If

        Dim cYbgs_5 As String '包括统计项目
        cYbgs_5 = ""
        If aTjSele IsNot Nothing AndAlso aTjSele.Length > 0 Then
            For ii As Integer = 0 To aTjSele.Length - 1
                If aTjSele(ii) Then
                    cYbgs_5 &= vbCrLf & "1"
                Else
                    cYbgs_5 &= vbCrLf & "0"
                End If
            Next
        End If

        Dim cYbgs As String '样板格式
        cYbgs = cYbgs_1 & cYbgs_2 & cYbgs_4 & cYbgs_5

        oRowV("ybgs") = cYbgs

        Dim cBmc As String = zc_Bmc_ks '科室
        Dim cUniqueKey As String = oRowV("uniquekey").Trim '唯一关键字（可查找）
        ' The row is inserted with an empty ybgs; the multi-line format is written afterwards
        ' through a ? parameter, so it never goes through a quoted literal.
        Dim cCommText1 As String = _
            "Insert Into wj1d (ybbh, ybmc, ybgs, uniquekey, bmc) " & _
            "Values (" & oRowV("ybbh").ToString & ", '" & _
            oRowV("ybmc").Trim.Replace("'", "''") & "'" & _
            ", ''" & _
            ", '" & oRowV("uniquekey").Trim.Replace("'", "''") & "'" & _
            ", '" & oRowV("bmc").Trim.Replace("'", "''") & "'" & _
            ")"
        nResult = claDatumBusi.ChangeTable(zo_Wj8RowV, cCommText1)
        If nResult > 0 Then
            Dim cCommText2 As String = _
                "Update wj1d Set ybgs= ? Where bmc='" & cBmc.Replace("'", "''") & "' AND UniqueKey='" & cUniqueKey.Replace("'", "''") & "'"
            ' The update's result is not checked; only the insert result decides success.
            claDatumBusi.ChangeTable(zo_Wj8RowV, cCommText2, cYbgs)
            oWj1dView.Table.AcceptChanges()
            oCombYbmc.Items.Add(cYbmc)
            ' Selecting the item just added makes the new template the current one.
            oCombYbmc.SelectedIndex = oCombYbmc.Items.Count - 1
        Else
            ' On failure the row added by z_AddNewRow is discarded, so the view matches the
            ' database and the combo again.
            oWj1dView.Table.RejectChanges()
        End If

        Return nResult
    End Function
    ''' <summary>
    ''' Runs the upload for each of the three codes, pairing index ii of za_Bmc_ks with the view of
    ''' the same number.
    ''' </summary>
    Private Sub z_UpdateYbFile()
        For ii As Integer = 0 To 2
            If ii = 0 Then
                z_UpdateYbFile(za_Bmc_ks(ii), zo_Wj1dView1)
            ElseIf ii = 1 Then
                z_UpdateYbFile(za_Bmc_ks(ii), zo_Wj1dView2)
            ElseIf ii = 2 Then
                z_UpdateYbFile(za_Bmc_ks(ii), zo_Wj1dView3)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Skips a missing or empty view. Otherwise each row's file, found by code and ybmc through
    ''' z_GetTempYbFile, is uploaded under the name derived from its ybbh, and all of them carry the
    ''' same zt_TimeNow.
    ''' </summary>
    Private Sub z_UpdateYbFile(ByVal cBmc_ks As String, ByVal oWj1dView As DataView)
        If oWj1dView Is Nothing OrElse oWj1dView.Count <= 0 Then Return
        Dim oRowV As DataRowView
        Dim cYbmc As String
        Dim nYbbh As Integer
        Dim cYbPath As String
        For ii As Integer = 0 To oWj1dView.Count - 1
            oRowV = oWj1dView.Item(ii)
            cYbmc = oRowV("ybmc").Trim
            nYbbh = oRowV("Ybbh")
            cYbPath = z_GetTempYbFile(cBmc_ks, cYbmc)
            claDatumBusi.YbwjUpLoad(zo_Wj8RowV, cBmc_ks, z_GetYbName(nYbbh), cYbPath, zt_TimeNow)
        Next
    End Sub
    ''' <summary>
    ''' Enables the first four items of zo_YbSetStrip only while a template is selected. Item 0
    ''' stands for all four, so the loop runs only when the state changes, and the strip must hold
    ''' at least four items.
    ''' </summary>
    Private Sub z_YbEnable(ByVal oCombYbmc As ComboBox)
        If oCombYbmc.SelectedIndex < 0 Then
            If zo_YbSetStrip.Items(0).Enabled = True Then
                For ii As Integer = 0 To 3
                    zo_YbSetStrip.Items(ii).Enabled = False
                Next
            End If
        Else
            If zo_YbSetStrip.Items(0).Enabled = False Then
                For ii As Integer = 0 To 3
                    zo_YbSetStrip.Items(ii).Enabled = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the first tab in this order: statistic items, the two summary choices, then the
    ''' wj1d template list for zc_Bmc_ks. It then selects the first template or, when none exists,
    ''' sets up subjects and statistic text with defaults.
    ''' </summary>
    Private Sub z_Int1()
        z_IncluItemsInt(za_TjSele1, za_TjItems1)

        ' Index 0 is the non-summary choice tested in z_GetWj1bView1; index 1 makes that method
        ' strip the WJ1_ITmp_ rows.
        Me.comHzSele1.Items.Clear()
        Me.comHzSele1.Items.Add("总分＋单元")
        Me.comHzSele1.Items.Add("总分")

        zo_Wj1dView1 = z_GetWj1dView(zc_Bmc_ks)
        If zo_Wj1dView1 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", "forXlsRepo_xs.z_Int1 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        z_CombYbmcInit(Me.CombYbmc1, zo_Wj1dView1)
        If Me.CombYbmc1.Items.Count > 0 Then
            ' The defaults in the Else branch apply only to an empty template list; otherwise the
            ' first template is simply selected.
            Me.CombYbmc1.SelectedIndex = 0
        Else
            z_IntKskm("")
            ' Setting index 0 throws unless z_IntKskm has put at least one subject into comKskm1.
            Me.comKskm1.SelectedIndex = 0
            z_TexTjSele(za_TjItems1, za_TjSele1, texTjSele1)
            z_GroupBoxVisble12()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the wj1b field definitions for cBmc, adds the class-name and score-grade entries,
    ''' and recomputes za_SxZdmc1 from them, from the template fields aZdmc_yb1 and from
    ''' texSxmcSele1.
    ''' </summary>
    Private Sub z_PutSxValue1(ByVal cBmc As String, ByVal aZdmc_yb1() As String, ByVal IncluItemsChanged As Boolean)
        zo_Wj1bView1 = z_GetWj1bView1(cBmc)
        If zo_Wj1bView1 Is Nothing Then
            MessageBox.Show("连接数据表wj1b有误！", "forXlsRepo_xs.z_PutSxValue1 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On failure za_SxZdmc1 keeps its previous value.
            Return
        End If
        z_AddWj1b_bjmc(zo_Wj1bView1)
        z_AddWj1b_fsdj(zo_Wj1bView1)

        za_SxZdmc1 = z_GetSxZdmc(zo_Wj1bView1, aZdmc_yb1, texSxmcSele1)
        If IncluItemsChanged Then
            '重新计算标题或所含项目时，重新设置选中的统计项目
            z_TexTjSele(za_TjItems1, za_TjSele1, texTjSele1)
            z_GroupBoxVisble12()
        End If
    End Sub
    ''' <summary>
    ''' Returns the wj1b rows for cBmc, or Nothing when there are none, adjusted for the choice in
    ''' comHzSele1. That choice is forced to 0 when nothing is selected.
    ''' </summary>
    Private Function z_GetWj1bView1(ByVal cBmc As String) As DataView
        Dim cWj1bCommText As String = "Select * From wj1b Where bmc='" & cBmc.Replace("'", "''") & "'"
        Dim cWj1bSortText As String = ""
        Dim oWj1bView2 As DataView = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV, cWj1bCommText, cWj1bSortText)
        If oWj1bView2 Is Nothing OrElse oWj1bView2.Count <= 0 Then Return Nothing

        If Me.comHzSele1.SelectedIndex < 0 Then
            zn_HzIndex1 = 0
            Me.comHzSele1.SelectedIndex = 0
        End If
        If Me.comHzSele1.SelectedIndex = 0 Then
            '----必须非汇总命令才设置班级和分数等级
            If za_KmBmc1 IsNot Nothing AndAlso Me.comKskm1.SelectedIndex >= 0 Then
                ' The selected subject index picks the matching za_KmBXm1 entry. Together with the
                ' exam number, it fetches the table that z_ChangeWj1bV_ks applies to the view.
                Dim cWjflKm1 As String = za_KmBXm1(Me.comKskm1.SelectedIndex)
                Dim cKsbh As String = Me.texKsbhSele1.Text.Trim
                Dim oWj1_903_2 As DataTable = claDatumBus_st.z_GetWj1_903_2(zo_Wj8RowV, cKsbh, cWjflKm1)
                claDatumBus_st.z_ChangeWj1bV_ks(zo_Wj8RowV, oWj1_903_2, oWj1bView2, 0)
            End If
        Else
            '----汇总命令则先删除水平汇总中所添加的数据项
            oWj1bView2.Table.AcceptChanges()
            Dim cSx_Zd As String
            For Each oDaRo As DataRow In oWj1bView2.Table.Rows
                cSx_Zd = oDaRo("sx_zd").Trim
                ' The prefix test ignores case, so WJ1_ITmp_ and Wj1_ITmp_ both match.
                If cSx_Zd.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                    oDaRo.Delete()
                End If
            Next
            oWj1bView2.Table.AcceptChanges()
        End If

        Return oWj1bView2
    End Function
    Private Function z_GetWj1View1(ByVal cWjfl As String) As DataView
        '----添加“年级”到筛选项目中
        Dim hasChec_nj As Boolean = z_HasNjData12(za_TjSele1, cWjfl)

        Dim oWj1r1view1 As DataView = z_CreaTbView1(cWjfl, hasChec_nj)

        ' A missing or empty result from z_CreaTbView1 is returned unchanged.
        If oWj1r1view1 Is Nothing OrElse oWj1r1view1.Count <= 0 Then Return oWj1r1view1

        Dim lRadBtCheck_Row As Boolean = radBtRowOne1.Checked
        ' With radBtRowOne1 checked and no statistic item ticked (IndexOf returns -1),
        ' z_GetXsslView handles the view; any ticked item needs z_CreaOutView12.
        If lRadBtCheck_Row AndAlso Array.IndexOf(za_TjSele1, True) < 0 Then
            Return z_GetXsslView(za_SxZdmc1, oWj1r1view1)
        Else
            Return z_CreaOutView12(cWjfl, hasChec_nj, oWj1r1view1, za_TjSele1, radBtRowOne1)
        End If
    End Function
    '显示的行数和排序字段所在科目是否添加年级名次字段
    Private Function z_HasNjData12(ByVal aTjSele() As Boolean, ByVal cWjfl As String) As Boolean
        ' aTjSele needs at least ten entries: the grade items 1, 3, 5 and 7 to 9 read the grade
        ' view. An empty cWjfl also counts as requiring the grade-level data.
        If (aTjSele(1) OrElse aTjSele(3) OrElse aTjSele(5) OrElse aTjSele(7) _
            OrElse aTjSele(8) OrElse aTjSele(9)) OrElse cWjfl.Length = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies the rows to display into a clone of oWj1View1's table and adds the ticked statistic
    ''' items. They become columns of each row when z_GetWj1_I_Count gives at most 1, and extra rows
    ''' after each student row otherwise.
    ''' </summary>
    Private Function z_CreaOutView12(ByVal cWjfl As String, ByVal hasChec_nj As Boolean, ByVal oWj1View1 As DataView, ByVal aTjSele() As Boolean, ByVal oRadBtRowOne As RadioButton) As DataView
        '----用于创建输出文件数据表、全校、班级数据视图和最大、最小值等
        Dim oOutView1, oBjView1 As DataView
        ' oOutView1, the grade-wide view, exists only when hasChec_nj. z_HasNjData12 returns True
        ' whenever item 1, 3, 5, 7, 8 or 9 is ticked, so with the same array, as z_GetWj1View1
        ' passes, those items never meet a Nothing view.
        If hasChec_nj Then
            oOutView1 = oWj1View1
        Else
            oOutView1 = Nothing
        End If
        If hasChec_nj = False Then
            '----1.文件类型为全校的，则班级为其总体
            oBjView1 = oWj1View1
        ElseIf cWjfl.Length = 2 AndAlso hasChec_nj Then
            oBjView1 = z_GetTbView_Bj(oWj1View1, cWjfl)
        Else
            oBjView1 = Nothing
        End If

        ' Clone copies only the columns, so oOutTable starts with no rows.
        Dim oOutTable As DataTable = oWj1View1.Table.Clone
        ' aNewRow holds the figures shared by every student row, indexed like aTjSele; items 1 and
        ' 2 depend on the student and stay Nothing here.
        Dim aNewRow(aTjSele.Length - 1) As DataRow '——临时对象，用于选项前的变量
        For ii As Integer = 0 To aTjSele.Length - 1
            If aTjSele(ii) = False Then Continue For

            If ii = 0 Then
                If Me.CjTabCtrl1.SelectedIndex = 0 Then
                    aNewRow(ii) = z_GetNewRow_mffs1(oWj1View1.Table)
                Else
                    aNewRow(ii) = z_GetNewRow_mffs2(oWj1View1.Table)
                End If
            ElseIf ii = 1 OrElse ii = 2 Then
                '----编辑“组内排列”时，牵连到oDataView与oWj1View1(无用_未改变)
                '----牵连到oWj1View1的原因是表结构发生了改变
            ElseIf ii = 3 Then
                ' Items 3 and 5 are computed over the grade view and items 4 and 6 over the class
                ' view; the loop below reads their WJ1_I81 value.
                aNewRow(ii) = z_GetNewRowAver(oOutTable, oOutView1, za_TjItems1(ii, 0))
            ElseIf ii = 4 Then
                aNewRow(ii) = z_GetNewRowAver(oOutTable, oBjView1, za_TjItems1(ii, 0))
            ElseIf ii = 5 Then
                aNewRow(ii) = z_GetNewRowMax(oOutTable, oOutView1, za_TjItems1(ii, 0))
            ElseIf ii = 6 Then
                aNewRow(ii) = z_GetNewRowMax(oOutTable, oBjView1, za_TjItems1(ii, 0))
            ElseIf ii = 7 OrElse ii = 8 OrElse ii = 9 Then
                Dim iPm As Integer
                If zc_Bmc_ks = za_Bmc_ks(0) Then
                    If ii = 7 Then
                        iPm = Me.numN1_1.Value
                    ElseIf ii = 8 Then
                        iPm = Me.numN2_1.Value
                    Else
                        iPm = Me.numN3_1.Value
                    End If
                Else
                    If ii = 7 Then
                        iPm = Me.numN1_2.Value
                    ElseIf ii = 8 Then
                        iPm = Me.numN2_2.Value
                    Else
                        iPm = Me.numN3_2.Value
                    End If
                End If
                ' The label is built from the chosen N; for example, N = 10 gives 年级10名. The first
                ' code in za_Bmc_ks uses the numN*_1 controls, and the other codes use numN*_2.
                Dim cFlmc As String = "年级" & iPm.ToString & "名"
                aNewRow(ii) = z_GetNewRowNum(oOutTable, oOutView1, iPm, cFlmc)
            End If
        Next
        Dim curFjIn As Integer = -1

        Dim oBgckView1 As DataView
        ' oBgckView1 supplies the student rows: the class view for a two-character cWjfl, the
        ' grade view otherwise.
        If cWjfl.Length = 2 Then
            oBgckView1 = oBjView1
        Else
            oBgckView1 = oOutView1
        End If

        Dim cZdmc1(,) As String
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            cZdmc1 = za_SxZdmc1
        Else
            cZdmc1 = z_GetSxZdmc2()
        End If

        '----应该先处理行，以便后续的对象能使用
        If Me.comXssl.SelectedIndex = 1 AndAlso Me.comXspx.SelectedIndex = 1 Then
            ' The sort is replaced before the loop, so the row limit below counts rows in the new
            ' order.
            oBgckView1.Sort = z_GetSort_asc(oBgckView1.Sort)
        End If
        '----添加“分数等级”列，班级列防止长文件名的截取
        Dim nCount1 As Integer = z_GetWj1_I_Count(cZdmc1) 'WJ1_I
        ' With at most one WJ1_I field, each ticked item becomes a column filled per student;
        ' otherwise the items become rows.
        If nCount1 <= 1 Then
            z_AddFd_InclTj(oOutTable, za_TjItems1, aTjSele)
        End If

        ' These Boolean results decide whether the loop fills the class-name and score-grade
        ' columns.
        Dim hasChec_bj As Boolean = z_AddColum_Out(cZdmc1, oOutTable, conZdmc_Bjmc)
        Dim hasChec_fd As Boolean = z_AddColum_Out(cZdmc1, oOutTable, conZdmc_Fsdj)

        Dim oFsdjArr() As Integer = Nothing '存放wj1b表的分数等级项目
        If hasChec_fd Then oFsdjArr = z_GetFsdjArr()

        Dim iRows As Integer = 0
        For Each oRowV As DataRowView In oBgckView1
            iRows += 1
            ' With comXssl at index 1, only the first numXssl.Value rows are used; for example, 20
            ' exits when the 21st row is reached.
            If Me.comXssl.SelectedIndex = 1 _
            AndAlso iRows > Me.numXssl.Value Then Exit For

            '----将第一行的值附加在后面
            Dim oBgckRow As DataRow = oOutTable.NewRow
            RowDataCopy(oBgckRow, oRowV.Row, "")
            oOutTable.Rows.Add(oBgckRow)

            '----班级列防止长文件名的截取
            If hasChec_bj Then
                ' The class name is looked up from the row's wjfl code through zo_FlCMStrip.
                oBgckRow(conZdmc_Bjmc) = GetWjflName(zo_FlCMStrip, oBgckRow("wjfl").Trim)
            End If

            '----添加分数等级
            If hasChec_fd Then
                z_PutFsdj(oBgckRow, oFsdjArr)
            End If

            '-----行数越多，则越好的为：
            '------1.班级排名（总分、单元排名和日期都不一样）
            '------2.全校排名
            '------3.高分人数
            '------4.低分人数
            '-----5系数组内和单元总分计算对象无关
            If nCount1 <= 1 Then
                Dim iWj1_I81 As Integer = 0 '---存放为oOutTable添加行的wj1_I81值
                For ii As Integer = 0 To aTjSele.Length - 1
                    If aTjSele(ii) = False Then Continue For

                    If ii = 0 OrElse ii = 3 OrElse ii = 5 OrElse ii = 7 OrElse ii = 8 OrElse ii = 9 Then
                        ' -1001 marks a missing shared figure, and the check before writing skips
                        ' it, so that cell stays empty.
                        If aNewRow(ii) Is Nothing OrElse aNewRow(ii).Item("WJ1_I81") Is DBNull.Value Then
                            iWj1_I81 = -1001
                        Else
                            iWj1_I81 = aNewRow(ii).Item("WJ1_I81")
                        End If
                    Else
                        Dim oNewRowPm As DataRow
                        If ii = 1 Then
                            ' Ranks depend on the student, so a rank row is computed for each row
                            ' against the grade view (item 1) or the class view (item 2). Without
                            ' a class view, the class is picked by the row's wjfl.
                            oNewRowPm = z_GetNewRowSort(oOutTable, oOutView1, oBgckRow, za_TjItems1(ii, 0))
                            iWj1_I81 = oNewRowPm.Item("WJ1_I81")
                        ElseIf ii = 2 Then
                            If oBjView1 IsNot Nothing Then
                                oNewRowPm = z_GetNewRowSort(oOutTable, oBjView1, oBgckRow, za_TjItems1(ii, 0))
                            Else
                                oNewRowPm = z_GetNewRowSort(oOutTable, oOutView1, oBgckRow, oBgckRow("wjfl").Trim, "班级排名")
                            End If
                            iWj1_I81 = oNewRowPm.Item("WJ1_I81")
                        ElseIf ii = 4 Then
                            ' The shared class row is reused only when one class view covers all
                            ' rows; otherwise the student's class is filtered from the grade view
                            ' each time.
                            If oBjView1 IsNot Nothing Then
                                '----原来有oBjView1能快些，放在前面
                                iWj1_I81 = aNewRow(ii).Item("WJ1_I81")
                            Else
                                Dim oBjView5 As DataView = z_GetTbView_Bj(oOutView1, oBgckRow("wjfl").Trim)
                                Dim oNewRowAver As DataRow = z_GetNewRowAver(oOutTable, oBjView5, za_TjItems1(ii, 0))
                                iWj1_I81 = oNewRowAver.Item("WJ1_I81")
                            End If
                        ElseIf ii = 6 Then
                            If oBjView1 IsNot Nothing Then
                                iWj1_I81 = aNewRow(ii).Item("WJ1_I81")
                            Else
                                Dim oBjView5 As DataView = z_GetTbView_Bj(oOutView1, oBgckRow("wjfl").Trim)
                                Dim oNewRowMax As DataRow = z_GetNewRowMax(oOutTable, oBjView5, za_TjItems1(ii, 0))
                                iWj1_I81 = oNewRowMax.Item("WJ1_I81")
                            End If
                        End If
                    End If
                    ' Each item writes into its own column, named in za_TjItems1(ii, 1).
                    If iWj1_I81 <> -1001 Then oBgckRow(za_TjItems1(ii, 1)) = iWj1_I81
                Next
            Else
                For ii As Integer = 0 To aTjSele.Length - 1
                    If aTjSele(ii) = False Then Continue For

                    ' In row mode, shared figures are copied into a new row added after the
                    ' student row. A missing full-marks row still gets the 满分分数 label in WJ1_C82.
                    If ii = 0 OrElse ii = 3 OrElse ii = 5 OrElse ii = 7 OrElse ii = 8 OrElse ii = 9 Then
                        '----添加到oOutTable的对象
                        Dim oAddRowPm As DataRow = oOutTable.NewRow
                        If aNewRow(ii) Is Nothing Then
                            If ii = 0 Then
                                oAddRowPm("WJ1_C82") = "满分分数"
                            End If
                        Else
                            RowDataCopy(oAddRowPm, aNewRow(ii), "")
                        End If
                        oOutTable.Rows.Add(oAddRowPm)
                    Else
                        '----添加到oOutTable的对象
                        Dim oAddRowPm As DataRow
                        ' Per-student items are computed as in column mode, but the whole returned
                        ' row is appended. Any other index gets an empty row, so each ticked item
                        ' adds exactly one row.
                        If ii = 1 Then
                            oAddRowPm = z_GetNewRowSort(oOutTable, oOutView1, oBgckRow, za_TjItems1(ii, 0))
                        ElseIf ii = 2 Then
                            If oBjView1 IsNot Nothing Then
                                oAddRowPm = z_GetNewRowSort(oOutTable, oBjView1, oBgckRow, za_TjItems1(ii, 0))
                            Else
                                oAddRowPm = z_GetNewRowSort(oOutTable, oOutView1, oBgckRow, oBgckRow("wjfl").Trim, za_TjItems1(ii, 0))
                            End If
                        ElseIf ii = 4 Then
                            If oBjView1 IsNot Nothing Then
                                oAddRowPm = oOutTable.NewRow
                                If aNewRow(ii) IsNot Nothing Then
                                    RowDataCopy(oAddRowPm, aNewRow(ii), "")
                                End If
                            Else
                                Dim oBjView5 As DataView = z_GetTbView_Bj(oOutView1, oBgckRow("wjfl").Trim)
                                oAddRowPm = z_GetNewRowAver(oOutTable, oBjView5, za_TjItems1(ii, 0))
                            End If
                        ElseIf ii = 6 Then
                            If oBjView1 IsNot Nothing Then
                                oAddRowPm = oOutTable.NewRow
                                If aNewRow(ii) IsNot Nothing Then
                                    RowDataCopy(oAddRowPm, aNewRow(ii), "")
                                End If
                            Else
                                Dim oBjView5 As DataView = z_GetTbView_Bj(oOutView1, oBgckRow("wjfl").Trim)
                                oAddRowPm = z_GetNewRowMax(oOutTable, oBjView5, za_TjItems1(ii, 0))
                            End If
                        Else
                            oAddRowPm = oOutTable.NewRow
                        End If
                        oOutTable.Rows.Add(oAddRowPm)
                    End If
                Next
            End If
        Next

        ' The default view has no sort, so rows appear in insertion order; in row mode each
        ' student row is followed by its item rows.
        Return oOutTable.DefaultView
    End Function

    ''' <summary>
    ''' Queries the selected subject's table Wj1_&lt;code&gt; for the non-temporary fields of
    ''' za_SxZdmc1, returning Nothing when there are none or the query fails. Afterwards it adds the
    ''' computed WJ1_ITmp_ columns if any are listed.
    ''' </summary>
    Private Function z_CreaTbView1(ByVal cWjfl As String, ByVal hasChec_nj As Boolean) As DataView
        '----添加“年级”到筛选项目中
        Dim cWjflNjS As String = z_GetZdmcJh1(za_SxZdmc1, 1)
        If cWjflNjS Is Nothing OrElse cWjflNjS = "" Then Return Nothing

        Dim cWjfl_x As String
        Dim iLen1 As Integer = 0
        ' iLen1 is 0, so with grade data and a code of two or more characters cWjfl_x becomes an
        ' empty string (31 gives ''), and no class code is passed on.
        If hasChec_nj AndAlso cWjfl.Length >= 2 Then
            cWjfl_x = cWjfl.Substring(0, iLen1)
        Else
            cWjfl_x = cWjfl
        End If

        ' za_NoFlFw(1) is split on commas and rejoined by ArrToStr into the string handed to
        ' GetWj1SqlComm_2; an empty list gives an empty string.
        Dim aNoFlFw() As String = StriToArra(za_NoFlFw(1), ",")
        Dim cNoFlFw As String
        If Not aNoFlFw Is Nothing AndAlso aNoFlFw.Length > 0 Then
            cNoFlFw = ArrToStr(aNoFlFw, False)
        Else
            cNoFlFw = ""
        End If

        Dim cCommText1 As String = GetWj1SqlComm_2(cWjfl_x, cNoFlFw)
        Dim cKsbh As String = Me.texKsbhSele1.Text.Trim
        If cKsbh <> "" Then
            cCommText1 &= " AND WJ1_C83='" & cKsbh.Replace("'", "''") & "'"
        End If
        Dim cSortText As String
        cCommText1 &= " AND WJ1_I81>0" 'id字段必须大于零
        cCommText1 &= " AND WJ1_C81<>''" '姓名不能为空

        Dim cZdmcs_1 As String = "wjfl, rqsj, " & cWjflNjS
        ' The sort text is set only when WJ1_I81 is among the requested fields; the match ignores
        ' case.
        If cZdmcs_1.IndexOf("WJ1_I81", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            cSortText = "WJ1_I81_DES"
        Else
            cSortText = ""
        End If

        Dim iSelectKm As Integer = Me.comKskm1.SelectedIndex
        ' comKskm1 must have a selection, because its index reads za_KmBmc1 directly.
        Dim cWjfl1 As String = za_KmBmc1(iSelectKm)
        Dim cTbName As String = "Wj1_" & cWjfl1
        If zl_Pingyu1 Then
            ' wjzy is requested only when zl_Pingyu1 is set.
            cZdmcs_1 &= ", wjzy"
        End If
        Dim oWj1r1view1 As DataView = claDatumBusi.GetWj1View(zo_Wj8RowV, cTbName, cZdmcs_1, cCommText1, cSortText, 1, 0)
        If oWj1r1view1 Is Nothing Then Return Nothing

        '检验排序字段
        Dim cWjflNjS2 As String = z_GetZdmcJh1(za_SxZdmc1, 2)
        ' Without WJ1_ITmp_ fields, the view is returned as queried.
        If cWjflNjS2 Is Nothing OrElse cWjflNjS2 = "" Then Return oWj1r1view1

        '----计算并添加“wj1_I”，该字段用于Sum和Average命令
        z_WJ1_ITmp_add(oWj1r1view1.Table, za_SxZdmc1)
        z_WJ1_ITmp_put(oWj1r1view1.Table, cWjfl1)

        Return oWj1r1view1
    End Function
    ''' <summary>
    ''' Joins column 1 of each row of the two-dimensional aSxZdmc with commas, skipping the
    ''' class-name and score-grade constants. nFlag 2 keeps only names starting with Wj1_ITmp_ in
    ''' any case, nFlag 1 drops them, and any other value keeps all. For example, WJ1_I81 and
    ''' Wj1_ITmp_A give WJ1_I81 for 1 and Wj1_ITmp_A for 2; Nothing or no match gives an empty
    ''' string.
    ''' </summary>
    Private Function z_GetZdmcJh1(ByVal aSxZdmc As Array, ByVal nFlag As Integer) As String
        Dim cZdmcJh As String = ""
        If Not aSxZdmc Is Nothing AndAlso aSxZdmc.GetLength(0) > 0 Then
            Dim nLengIH As Integer = aSxZdmc.GetLength(0)
            For ii As Integer = 0 To nLengIH - 1
                Dim cZdmc As String = aSxZdmc(ii, 1)
                If cZdmc = conZdmc_Bjmc OrElse cZdmc = conZdmc_Fsdj Then Continue For
                If nFlag = 2 Then
                    '----只取以wj1_itmp_开头的字段
                    If Not cZdmc.StartsWith("Wj1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then Continue For
                ElseIf nFlag = 1 Then
                    '----不取wj1_itmp_开头的字段
                    If cZdmc.StartsWith("Wj1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then Continue For
                End If
                cZdmcJh &= cZdmc & ", "
            Next
            ' Removes the trailing comma and space left after the last field.
            If cZdmcJh <> "" Then cZdmcJh = cZdmcJh.Substring(0, cZdmcJh.Length - 2)
        End If
        Return cZdmcJh
    End Function
End Class
