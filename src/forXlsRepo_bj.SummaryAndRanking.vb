' Backs two report tabs of a class-level score form. The tab-two helpers build SQL from the where
' clause, score field and table that z_GetSqlComm2 supplies, and return per-class figures:
' maximum, minimum, top-ten and bottom-ten averages, head count and score-band counts.
' z_AddTjData2 writes the band counts or ratios into a summary row. Tab three fills one row per
' selected class with an average per selected exam. z_TbToView3 turns each exam column into class
' ranks and sorts the classes by their change in rank from the first exam to the last. Both tabs
' keep their choices in za_* fields set by the button handlers, so each export method checks those
' fields before z_OutExcel writes the workbook.
Imports System.Data.SqlClient

Imports dllEvrerel_cj.modPubTip
Imports dllEvrerel_cj.modOperateFile
Imports dllEvrerel_cj.cjStatForm
Imports dllEvrerel_cj.modClass

Imports dllEvrerel_cj2.cjDatum2
Imports dllEvrerel_cj2.cjIniFile
Imports dllEvrerel_cj2.cjTable
Imports dllEvrerel_cj2.cjExcel
Imports dllEvrerel_cj2.cjData
Imports dllEvrerel_cj2.cjOffice
Imports dllEvrerel_cj2.modOffice

Imports dllCommon_cj.cjConstStr
Imports dllCommon_cj.cjDatum
Imports dllCommon_cj.cjDatumBusi

Imports SchoolAll.modXlsRepo
Imports SchoolAll.modForXlsRepo
Imports SchoolAll.claCommBusi

Imports System.Runtime.InteropServices.Marshal

Partial Public Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

    '初始化设置Wj8表的相关信息

    '=======================================================================================
    '第二选项卡相关

    '=======================================================================================
    '第三选项卡相关

    Private Function z_GetZgz2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        ' Returns the highest score for the subjects, exam category and exam. It returns 0 when
        ' the query yields no row, a DBNull, or a maximum that is not above zero.
        Dim lo_SelComm, cField, cTable As String

        cTable = ""
        cField = ""
        lo_SelComm = ""
        ' z_GetSqlComm2 fills the where clause, score field and table; the three strings are
        ' combined into the query on the next line.
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_SelComm, cField, cTable)

        lo_SelComm = "Select MAX(" & cField & ") From " & cTable & " Where " & lo_SelComm

        z_GetZgz2 = 0

        Dim lo_MaxV As Object
        lo_MaxV = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, lo_SelComm)
        If lo_MaxV Is Nothing OrElse lo_MaxV Is DBNull.Value Then
            Exit Function
        End If

        If CInt(lo_MaxV) > 0 Then
            z_GetZgz2 = CInt(lo_MaxV)
        End If
    End Function

    ''' <summary>
    ''' Same query as z_GetZgz2, with MIN in place of MAX. It returns 0 when there is no data or
    ''' when the lowest score is zero or below.
    ''' </summary>
    Private Function z_GetZdz2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim lo_SelComm, cField, cTable As String

        cTable = ""
        cField = ""
        lo_SelComm = ""
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_SelComm, cField, cTable)

        lo_SelComm = "Select MIN(" & cField & ") From " & cTable & " Where " & lo_SelComm

        z_GetZdz2 = 0

        Dim lo_MinV As Object
        lo_MinV = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, lo_SelComm)
        If lo_MinV Is Nothing OrElse lo_MinV Is DBNull.Value Then
            Exit Function
        End If
        If CInt(lo_MinV) > 0 Then
            z_GetZdz2 = CInt(lo_MinV)
        End If
    End Function

    ''' <summary>
    ''' Aliasing the score field as WJ1_I81 lets ORDER BY and z_GetAvg use one fixed column name
    ''' whatever field z_GetSqlComm2 chose. With fewer than ten matching rows, TOP (10) returns them
    ''' all.
    ''' </summary>
    Private Function z_GetQ10_2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim lo_SelComm, cField, cTable As String

        cTable = ""
        cField = ""
        lo_SelComm = ""
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_SelComm, cField, cTable)

        lo_SelComm = "Select Top (10) " & cField & " AS WJ1_I81 From " & cTable & " Where " & lo_SelComm & " Order By WJ1_I81 DESC"

        Dim lo_Table As DataTable
        lo_Table = claDatumBusi.GetXxkTable("cTable1", zo_Wj8RowV, lo_SelComm)

        z_GetQ10_2 = z_GetAvg(lo_Table, "WJ1_I81")
    End Function

    ''' <summary>
    ''' Mirror of z_GetQ10_2: ascending order makes this the bottom ten scores.
    ''' </summary>
    Private Function z_GetH10_2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim lo_SelComm, cField, cTable As String

        cTable = ""
        cField = ""
        lo_SelComm = ""
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_SelComm, cField, cTable)

        lo_SelComm = "Select Top (10) " & cField & " AS WJ1_I81 From " & cTable & " Where " & lo_SelComm & " Order By WJ1_I81 ASC"

        Dim lo_Table As DataTable
        lo_Table = claDatumBusi.GetXxkTable("cTable1", zo_Wj8RowV, lo_SelComm)

        z_GetH10_2 = z_GetAvg(lo_Table, "WJ1_I81")
    End Function

    ''' <summary>
    ''' Counts the students matching the filter. This count is the base that z_AddTjData2 divides
    ''' by.
    ''' </summary>
    Private Function z_GetKsrs2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String) As Integer
        Dim lo_SelComm, cField, cTable As String

        cTable = ""
        cField = ""
        lo_SelComm = ""
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_SelComm, cField, cTable)

        lo_SelComm = "Select Count(*) From " & cTable & " Where " & lo_SelComm
        z_GetKsrs2 = CInt(claDatumBusi.GetXmTbScalar(zo_Wj8RowV, lo_SelComm))
    End Function

    ''' <summary>
    ''' Fills the statistic columns of oNewRow that the user chose, one per index in aTjSeleIndex.
    ''' Each column name is taken from the second entry of the matching za_TjItems2 row. With no
    ''' indexes selected, nothing is written.
    ''' </summary>
    Private Sub z_AddTjData2(ByVal aHzkmBmc() As String, ByVal cWjfl As String, ByVal cKsbh As String,
                             ByVal oNewRow As DataRow, ByVal aTjSeleIndex() As Integer)
        If aTjSeleIndex Is Nothing OrElse aTjSeleIndex.Length <= 0 Then
            Exit Sub
        End If

        Dim lo_Num1, lo_Num2 As Integer
        Dim lo_ItemsLen As Integer = za_TjItems2.GetLength(0)

        Dim lo_ksrs As Integer = 0
        ' For statistic mode 1 the raw count is stored and no base is needed. Other modes need a
        ' student count: WJ1_Iksrs when the row has that column (DBNull counts as 0), otherwise a
        ' fresh query. A zero base leaves the row untouched.
        Select Case comTjSele2.SelectedIndex
            Case 1    '“百分率”
                lo_ksrs = 0
            Case Else
                If oNewRow.Table.Columns.Contains("WJ1_Iksrs") Then
                    If Not oNewRow("WJ1_Iksrs") Is DBNull.Value Then
                        lo_ksrs = oNewRow("WJ1_Iksrs")
                    Else
                        lo_ksrs = 0
                    End If
                Else
                    lo_ksrs = z_GetKsrs2(aHzkmBmc, cWjfl, cKsbh)
                End If

                If lo_ksrs = 0 Then
                    Exit Sub
                End If
        End Select

        Dim cItemKey As String
        Dim n_Sele1 As Integer = 0

        For k_TjSele As Integer = n_Sele1 To aTjSeleIndex.Length - 1
            Dim n_Tj As Integer = aTjSeleIndex(k_TjSele)
            cItemKey = za_TjItems2(n_Tj, 1)

            Dim lo_Js As Integer '记数
            ' The last three items in za_TjItems2 are threshold items. Each passes only a lower
            ' bound from its numeric control, so z_GetTjrs2 counts scores at or above numN3_2,
            ' numN2_2 or numN1_2.
            If n_Tj = lo_ItemsLen - 1 Then    '-1  表 ≥最低分
                lo_Num1 = 0
                lo_Num2 = numN3_2.Value
            ElseIf n_Tj = lo_ItemsLen - 2 Then    '-2 表 <平均分
                lo_Num1 = 0
                lo_Num2 = numN2_2.Value
            ElseIf n_Tj = lo_ItemsLen - 3 Then    '-3 表 ≥平均分
                lo_Num1 = 0
                lo_Num2 = numN1_2.Value
            Else
                ' An index beyond the band table shows a message and stops the loop, so the later
                ' selected items stay unfilled.
                If za_FsdjVal2 Is Nothing OrElse za_FsdjVal2.Length <= 0 OrElse n_Tj > za_FsdjVal2.Length Then
                    MessageBox.Show("意外错误！", "forXlsRepo_bj.z_AddTjData1", MessageBoxButtons.OK)
                    Exit For
                End If

                ' Band n_Tj runs from za_FsdjVal2(n_Tj) inclusive up to za_FsdjVal2(n_Tj - 1)
                ' exclusive. Example with bands {90, 80, 60}: item 0 counts scores of 90 or more,
                ' item 1 counts 80 up to below 90, and item 3 counts scores below 60.
                If n_Tj = 0 Then '<90
                    lo_Num1 = 0
                Else
                    lo_Num1 = za_FsdjVal2(n_Tj - 1)
                End If
                If n_Tj = za_FsdjVal2.Length Then    '考试总分<最低分
                    lo_Num2 = 0
                Else
                    lo_Num2 = za_FsdjVal2(n_Tj)
                End If
            End If

            lo_Js = z_GetTjrs2(aHzkmBmc, cWjfl, cKsbh, lo_Num1, lo_Num2)
            ' In ratio mode the count is divided by the base and rounded to two decimals, e.g. 12
            ' of 40 gives 0.3. The value is written only when the count does not exceed the base.
            If comTjSele2.SelectedIndex = 1 Then '百分率
                oNewRow(cItemKey) = lo_Js
            ElseIf lo_ksrs >= lo_Js Then
                oNewRow(cItemKey) = Math.Round(lo_Js / lo_ksrs, 2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts matching rows inside a score band. nNum1 adds an exclusive upper bound and nNum2 an
    ''' inclusive lower bound. A bound of zero or less adds no condition, so (0, 0) counts everyone.
    ''' </summary>
    Private Function z_GetTjrs2(ByVal aHzkmcBmc() As String, ByVal cWjfl As String,
                                ByVal cKsbh As String, ByVal nNum1 As Integer, ByVal nNum2 As Integer) As Integer
        Dim lo_SelComm, lo_Field, lo_Table As String

        lo_Table = ""
        lo_Field = ""
        Dim lo_Where As String = ""
        z_GetSqlComm2(cKsbh, aHzkmcBmc, cWjfl, lo_Where, lo_Field, lo_Table)

        Dim lo_Sele As String = ""
        If nNum1 > 0 Then
            lo_Sele &= " AND " & lo_Field & "<" & nNum1.ToString    '分数段1个参数
        End If
        If nNum2 > 0 Then
            lo_Sele &= " AND " & lo_Field & ">=" & nNum2.ToString    '分数段2个参数
        End If

        lo_SelComm = "Select COUNT(*) From " & lo_Table & " Where " & lo_Where & lo_Sele

        z_GetTjrs2 = CInt(claDatumBusi.GetXmTbScalar(zo_Wj8RowV, lo_SelComm))
    End Function

    ''' <summary>
    ''' Exports the tab-two class summary. Output columns must be chosen first; otherwise the
    ''' function shows a notice and returns 0.
    ''' </summary>
    Private Function z_OutExce_2() As Integer

        If za_SxZdmc2 Is Nothing Then
            MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        Dim lo_Wj1dRowV As DataRowView
        lo_Wj1dRowV = z_GetWj1dRowV(CombYbmc2.SelectedIndex, zo_Wj1dView2)
        Dim oSxZdmc(,) As String
        ' The output column layout combines the chosen fields with the chosen statistic items and
        ' the statistic mode.
        oSxZdmc = z_GetSxZdmc12(za_SxZdmc2, za_TjItems2, za_TjSele2, comTjSele2.SelectedIndex)

        ' The wait notice is shown only while z_GetWj1View2 queries and computes the rows, and it
        ' is closed before the workbook is written.
        dllEvrerel_cj.modNoWaitMess.ShowMess("正在进行数据统计 ... ", zo_WaitMess)

        Dim lo_Wj1View As DataView
        lo_Wj1View = z_GetWj1View2(oSxZdmc)

        dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)

        Dim cTitle As String
        Dim nTitleRowNum As Integer = 0
        cTitle = texKsbhSele2.Text & "——各科汇总——班级成绩统计表"

        z_OutExce_2 = z_OutExcel(lo_Wj1dRowV, lo_Wj1View, oSxZdmc, nTitleRowNum, cTitle)
    End Function

    ''' <summary>
    ''' SelectedIndex -1 (cleared list) is ignored. Otherwise the template list is re-enabled and
    ''' the template's settings are applied to this tab's class selection. No subject combo is
    ''' passed, unlike tab three.
    ''' </summary>
    Private Sub CombYbmc2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombYbmc2.SelectedIndexChanged

        If CombYbmc2.SelectedIndex < 0 Then
            Exit Sub
        End If

        If Not CombYbmc2.Enabled Then
            CombYbmc2.Enabled = True
        End If

        z_YbmcChange(zo_Wj1dView2, CombYbmc2, Nothing, za_BjSeleKeys2)
    End Sub

    ''' <summary>
    ''' Opens the summary-subject dialog preset with the current choice. The choice and its caption
    ''' change only on OK, so cancelling keeps the previous subjects.
    ''' </summary>
    Private Sub butKmSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKmSele2.Click

        Dim lo_DlgResult As System.Windows.Forms.DialogResult

        Dim lo_Dlg As New forHzkm(za_Km_BXm, za_Km_Bmc, za_HzkmBmc2)
        lo_DlgResult = lo_Dlg.ShowDialog()
        If lo_DlgResult = Windows.Forms.DialogResult.OK Then
            za_HzkmBmc2 = lo_Dlg.z_GetHzkmBmc
            texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
        End If
    End Sub

    ''' <summary>
    ''' Exams can be chosen only after summary subjects exist, because the tab-two queries filter on
    ''' both.
    ''' </summary>
    Private Sub butKsbhSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKsbhSele2.Click
        If za_HzkmBmc2 IsNot Nothing AndAlso za_HzkmBmc2.Length > 0 Then
            z_KsbhSele(texKsbhSele2)
        Else
            MessageBox.Show("没有选择‘汇总科目’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub butSxSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSxSele2.Click
        z_SxmcSele(za_SxZdmc2, zo_Wj1bView2, texSxmcSele2)
    End Sub

    Private Sub butTjSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTjSele2.Click
        z_TjItemsSele(za_TjItems2, za_TjSele2, texTjSele2)
    End Sub

    Private Sub butBjSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBjSele2.Click
        z_BjSele(za_BjSeleKeys2, texBjSele2)
    End Sub

    ''' <summary>
    ''' Enables template editing, then pops the template menu one pixel right of and below the
    ''' cursor and gives it focus.
    ''' </summary>
    Private Sub butYbEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbEdit2.Click
        z_YbEnable(CombYbmc2)

        Dim nX, nY As Integer
        With Windows.Forms.Cursor.Position
            nX = .X + 1
            nY = .Y + 1
        End With
        zo_YbSetStrip.Show(New Drawing.Point(nX, nY))
        zo_YbSetStrip.Focus()
    End Sub

    '=======================================================================================
    '第三选项卡相关

    Private Sub z_Int3()

        ' Clone gives tab three its own class-key and subject arrays, so replacing this tab's
        ' choices leaves za_Bjkey and za_Km_Bmc as they were.
        za_BjSeleKeys3 = za_Bjkey.Clone
        za_HzkmBmc3 = za_Km_Bmc.Clone
        za_SxZdmc_tmp3 = z_GetSxZdmc3(Nothing)
        comKskm3.Items.Clear()
        comKskm3.Items.AddRange(za_Km_BXm)
        ' "总分" is appended after every subject. z_GetWj1View3 and comKskm3_SelectedIndexChanged
        ' treat the last item as the total-score choice.
        comKskm3.Items.Add("总分")

        zo_Wj1dView3 = z_GetWj1dView(zc_Bmc_bj)
        If zo_Wj1dView3 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", "forXlsRepo_bj.z_Int3 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        z_CombYbmcInit(CombYbmc3, zo_Wj1dView3)
        ' Setting SelectedIndex raises CombYbmc3_SelectedIndexChanged, which applies the first
        ' template. With no templates, the first subject is selected and the current selections
        ' are shown directly.
        If CombYbmc3.Items.Count > 0 Then
            CombYbmc3.SelectedIndex = 0
        Else    'CombYbmc3.Items.Count <= 0
            comKskm3.SelectedIndex = 0
            z_PutSxValue3(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the class and summary-subject captions from the tab-three fields. The aZdmc_yb
    ''' argument is not read.
    ''' </summary>
    Private Sub z_PutSxValue3(ByVal aZdmc_yb() As String)

        z_TexBjSele(za_BjSeleKeys3, texBjSele3)
        texKmSele3.Text = z_GetHzkm_jh(za_HzkmBmc3, za_Km_BXm, za_Km_Bmc)

    End Sub

    ''' <summary>
    ''' Joins the captions in column 0 of aSxZdmc, then the exam names in za_Ksbh3, with ", ".
    ''' Example: captions {"班级"} and exams {"A", "B"} give "班级, A, B".
    ''' </summary>
    Private Function z_GetSxmcSele3(ByVal aSxZdmc(,) As String) As String
        z_GetSxmcSele3 = ""

        Dim k As Integer
        If Not aSxZdmc Is Nothing AndAlso aSxZdmc.GetLength(0) > 0 Then
            For k = 0 To aSxZdmc.GetLength(0) - 1
                If z_GetSxmcSele3 = "" Then
                    z_GetSxmcSele3 += aSxZdmc(k, 0)
                Else
                    z_GetSxmcSele3 += ", " & aSxZdmc(k, 0)
                End If
            Next
        End If

        If Not za_Ksbh3 Is Nothing AndAlso za_Ksbh3.Length > 0 Then
            For k = 0 To za_Ksbh3.Length - 1
                If z_GetSxmcSele3 = "" Then
                    z_GetSxmcSele3 = za_Ksbh3(k)
                Else
                    z_GetSxmcSele3 += ", " & za_Ksbh3(k)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Builds the tab-three column spec, one row per output column. Entry 0 is the caption, entry 1
    ''' the field name, entry 2 is "10" for the class column and "1" otherwise. Order: class first,
    ''' then one column per exam, then rank change. Two exams give 1 + 2 + 1 = 4 rows, with exam
    ''' fields ending in 0 and 1; Nothing gives only the first and last rows.
    ''' </summary>
    Private Function z_GetSxZdmc3(ByVal aKsbh() As String) As String(,)
        Dim aSxZdmc(,) As String
        Dim lo_zms As Integer = 1
        If Not aKsbh Is Nothing AndAlso aKsbh.Length > 0 Then
            lo_zms += aKsbh.Length
        End If
        lo_zms += 1
        ReDim aSxZdmc(lo_zms - 1, 2)

        aSxZdmc(0, 0) = "班级"
        aSxZdmc(0, 1) = "WJ1_Cbj"
        aSxZdmc(0, 2) = "10"

        Dim k As Integer
        If Not aKsbh Is Nothing AndAlso aKsbh.Length > 0 Then
            Dim j As Integer = -1
            For k = 1 To lo_zms - 1 - 1
                j += 1
                aSxZdmc(k, 0) = aKsbh(j)
                aSxZdmc(k, 1) = zc_Ksbh_pre & j.ToString
                aSxZdmc(k, 2) = "1"
            Next
        End If

        aSxZdmc(lo_zms - 1, 0) = "排名变化"
        aSxZdmc(lo_zms - 1, 1) = zc_Zdmc_Pmbh
        aSxZdmc(lo_zms - 1, 2) = "1"

        z_GetSxZdmc3 = aSxZdmc
    End Function

    ''' <summary>
    ''' Makes one row per selected class key. The rank-change column is left empty here and filled
    ''' by z_TbToView3. Returns Nothing when no class is selected.
    ''' </summary>
    Private Function z_GetWj1View3(ByVal aSxZdmc(,) As String) As DataView

        Dim xlsWj1Table As DataTable 'wj1的dataview的数据结构
        xlsWj1Table = z_CreaWj1Tb(aSxZdmc)

        Dim n_bjdm As Integer
        For n_bjdm = 0 To za_BjSeleKeys3.Length - 1
            Dim cBjdm As String
            cBjdm = za_BjSeleKeys3(n_bjdm)

            Dim xlsWj1Row As DataRow = xlsWj1Table.NewRow
            For Each lo_xlsWj1RowColu As DataColumn In xlsWj1Table.Columns
                Dim cColumnName As String
                cColumnName = lo_xlsWj1RowColu.ColumnName
                If cColumnName = "WJ1_Cbj" Then
                    xlsWj1Row(cColumnName) = z_IdToMc(za_Bjmc, za_Bjkey, cBjdm)
                ElseIf cColumnName = zc_Zdmc_Pmbh Then
                ElseIf cColumnName.StartsWith(zc_Ksbh_pre, StringComparison.CurrentCultureIgnoreCase) Then
                    ' The exam's position is read back from the suffix of the column name that
                    ' z_GetSxZdmc3 built, so za_Ksbh3 must still hold the exams that spec was made
                    ' from.
                    Dim n_ksbh As Integer = Val(cColumnName.Substring(zc_Ksbh_pre.Length))

                    Dim cKsbh As String = za_Ksbh3(n_ksbh)
                    ' The last combo item means total score over the chosen summary subjects. Any
                    ' other index picks the subject code at the same position in za_Km_Bmc,
                    ' relying on z_Int3 having added the za_Km_BXm names in that order.
                    If comKskm3.SelectedIndex = comKskm3.Items.Count - 1 Then
                        xlsWj1Row(cColumnName) = z_GetPjz2(za_HzkmBmc3, cBjdm, cKsbh)
                    Else
                        Dim cHzkmBmc As String
                        cHzkmBmc = za_Km_Bmc(comKskm3.SelectedIndex)
                        xlsWj1Row(cColumnName) = z_GetPjz1(cHzkmBmc, cBjdm, cKsbh)
                    End If
                End If
            Next

            xlsWj1Table.Rows.Add(xlsWj1Row)
        Next

        If xlsWj1Table.Rows.Count <= 0 Then
            Return Nothing
        End If

        z_GetWj1View3 = z_TbToView3(xlsWj1Table)
    End Function

    ''' <summary>
    ''' Ranks are written into a copy while the original table's DefaultView is re-sorted for each
    ''' exam, so the sort always reads the original averages and not ranks already written.
    ''' </summary>
    Private Function z_TbToView3(ByVal oTable As System.Data.DataTable) As System.Data.DataView
        Dim oTable_tmp As System.Data.DataTable = oTable.Copy
        Dim oView As DataView = oTable.DefaultView
        Dim lo_Sort, cColumnName As String

        Dim n_ksnum, nPreValue, nMhbj_pm, k_row As Integer
        Dim aRow() As DataRow
        Dim cBjmc As String
        Dim oView_row As System.Data.DataRowView
        Dim oRow As DataRow

        ' Competition ranking per exam, highest average first. A value equal to the one before it
        ' takes that earlier rank, and the next distinct value takes its position. Example: 88,
        ' 88, 75 rank 1, 1, 3. A starting nPreValue of -2 cannot equal a positive average, so the
        ' first class always starts a new rank.
        For n_ksnum = 0 To za_Ksbh3.Length - 1
            cColumnName = zc_Ksbh_pre & n_ksnum.ToString
            lo_Sort = "[" & cColumnName & "] DESC"
            oView.Sort = lo_Sort
            nPreValue = -2
            k_row = 0    '每个考试算一个排名，当两次考试出现并列排名时，本次的排序号会相应的减少
            nMhbj_pm = 0

            For Each oView_row In oView
                cBjmc = oView_row("WJ1_Cbj").Trim
                ' Copy rows are found by class name, which relies on each selected class having a
                ' distinct name.
                aRow = oTable_tmp.Select("WJ1_Cbj='" & cBjmc & "'")
                If Not aRow Is Nothing AndAlso aRow.Length > 0 Then
                    If aRow(0).Item(cColumnName) Is DBNull.Value Then
                    ElseIf aRow(0).Item(cColumnName) <= 0 Then
                        aRow(0).Item(cColumnName) = DBNull.Value
                    Else
                        nMhbj_pm += 1

                        If aRow(0).Item(cColumnName) = nPreValue Then    '并列名次
                            aRow(0).Item(cColumnName) = k_row
                        Else
                            nPreValue = aRow(0).Item(cColumnName)
                            k_row = nMhbj_pm
                            aRow(0).Item(cColumnName) = nMhbj_pm
                        End If
                    End If
                End If

            Next
        Next

        ' nFlag 1 stores first-exam rank minus last-exam rank, so a gain is positive: rank 5 then
        ' 2 gives 3. Sorting by that column descending puts the biggest gains first.
        Dim n_ZcjLen As Integer = za_Ksbh3.Length
        For Each oRow In oTable_tmp.Rows
            z_Minus(oRow, n_ZcjLen, 1)
        Next

        '对oTable_tmp排序
        lo_Sort = "[" & zc_Zdmc_Pmbh & "] DESC"
        z_TbToView3 = claDatumBusi.CreaTbView(oTable_tmp, lo_Sort)
    End Function

    ''' <summary>
    ''' Compares only the first exam column (suffix 0) and the last (suffix nLen - 1). If either
    ''' rank is missing, the change is DBNull. With one exam, both columns are the same and the
    ''' change is 0.
    ''' </summary>
    Private Sub z_Minus(ByVal oRow As DataRow, ByVal nLen As Integer, ByVal nFlag As Integer)
        Dim cZcjZdmc As String = zc_Ksbh_pre & "0"
        Dim cZhcjZdmc As String = zc_Ksbh_pre & (nLen - 1).ToString
        If oRow.Item(cZcjZdmc) Is DBNull.Value OrElse oRow.Item(cZhcjZdmc) Is DBNull.Value Then
            oRow.Item(zc_Zdmc_Pmbh) = DBNull.Value
        Else
            Dim nMhbj_pm1 As Integer = oRow.Item(cZcjZdmc)    '首次考试名次
            Dim nMhbj_pm2 As Integer = oRow.Item(cZhcjZdmc)    '后次考试名次
            If nFlag = 0 Then    '后次名次-首次排名
                oRow.Item(zc_Zdmc_Pmbh) = nMhbj_pm2 - nMhbj_pm1
            Else
                oRow.Item(zc_Zdmc_Pmbh) = nMhbj_pm1 - nMhbj_pm2
            End If
        End If

    End Sub

    ''' <summary>
    ''' Exports the rank-change report. An exam range is required, because the column spec and the
    ''' rank calculation both index into za_Ksbh3; without one the function returns 0.
    ''' </summary>
    Private Function z_OutExce_3() As Integer

        If za_Ksbh3 Is Nothing Then
            MessageBox.Show("没有选择‘考试范围’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        Dim lo_Wj1dRowV As DataRowView
        lo_Wj1dRowV = z_GetWj1dRowV(CombYbmc3.SelectedIndex, zo_Wj1dView3)
        Dim oSxZdmc(,) As String
        oSxZdmc = z_GetSxZdmc3(za_Ksbh3)

        dllEvrerel_cj.modNoWaitMess.ShowMess("正在进行数据统计 ... ", zo_WaitMess)

        Dim lo_Wj1View As DataView
        lo_Wj1View = z_GetWj1View3(oSxZdmc)

        dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)

        Dim cTitle As String
        Dim nTitleRowNum As Integer = 0
        cTitle = comKskm3.Text & "——考试排名变化表"

        z_OutExce_3 = z_OutExcel(lo_Wj1dRowV, lo_Wj1View, oSxZdmc, nTitleRowNum, cTitle)
    End Function

    ''' <summary>
    ''' Same as the tab-two handler, but passes comKskm3 so applying a template can also set the
    ''' subject choice.
    ''' </summary>
    Private Sub CombYbmc3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombYbmc3.SelectedIndexChanged

        If CombYbmc3.SelectedIndex < 0 Then
            Exit Sub
        End If

        If Not CombYbmc3.Enabled Then
            CombYbmc3.Enabled = True
        End If
        z_YbmcChange(zo_Wj1dView3, CombYbmc3, comKskm3, za_BjSeleKeys3)
    End Sub

    Private Sub butKsbhSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKsbhSele3.Click
        z_KsbhSele(texKsbhSele3)
    End Sub

    ''' <summary>
    ''' The summary-subject panel is shown only when the last item, total score, is selected, since
    ''' only that case uses za_HzkmBmc3.
    ''' </summary>
    Private Sub comKskm3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comKskm3.SelectedIndexChanged
        Dim k As Integer
        k = comKskm3.SelectedIndex
        If k < 0 Then
            Exit Sub
        End If
        If k < comKskm3.Items.Count - 1 Then
            panKmSele3.Visible = False
        Else
            panKmSele3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same dialog as butKmSele2_Click. The caption here is built from the same za_Km_BXm and
    ''' za_Km_Bmc arrays that were passed to the dialog.
    ''' </summary>
    Private Sub butKmSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKmSele3.Click

        Dim lo_DlgResult As System.Windows.Forms.DialogResult

        Dim lo_Dlg As New forHzkm(za_Km_BXm, za_Km_Bmc, za_HzkmBmc3)
        lo_DlgResult = lo_Dlg.ShowDialog()
        If lo_DlgResult = Windows.Forms.DialogResult.OK Then
            za_HzkmBmc3 = lo_Dlg.z_GetHzkmBmc
            texKmSele3.Text = z_GetHzkm_jh(za_HzkmBmc3, za_Km_BXm, za_Km_Bmc)
        End If
    End Sub

    Private Sub butBjSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBjSele3.Click
        z_BjSele(za_BjSeleKeys3, texBjSele3)
    End Sub

    ''' <summary>
    ''' Same as butYbEdit2_Click, for the tab-three template list.
    ''' </summary>
    Private Sub butYbEdit3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbEdit3.Click

        z_YbEnable(CombYbmc3)

        Dim nX, nY As Integer
        With Windows.Forms.Cursor.Position
            nX = .X + 1
            nY = .Y + 1
        End With
        zo_YbSetStrip.Show(New Drawing.Point(nX, nY))
        zo_YbSetStrip.Focus()

    End Sub
    '=======================================================================================

End Class
