' Builds the settings panels of a score-export form and hands the chosen data to z_OutExcel, which
' writes the Excel report. Panel 1 exports one subject. Panel 2 builds a joined SQL query across
' the chosen summary subjects and adds a computed total. Panel 3 prepares its own subject list and
' field array. For each panel, the change handlers keep a view, a field array and the display
' texts in step. The init routine has to fill these before export, because each export function
' first checks its field array and returns 0 when it is Nothing. Two helpers add numeric WJ1_ITmp_
' columns to a table and fill them from Wj1_903 in batches of 100 dates.
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj
Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    '-------------------------------------------1. ‘输出’的动态数组: 
    '------------------------------------------2. 分‘1班分’与‘非1班分’: 
    '--------------------------------- -1.- '非1班分(条件‘1班分方式’): 

    '----------------------------- 中.- '非1班分(条件‘1班分方式’):
    '---------------------------------非中.- '非1班分(条件‘1班分方式’): 

    Private Sub z_WJ1_ITmp_add(ByVal oWj1Table As DataTable, ByVal aSxZdmc As Array)
        ' The field array is two-dimensional, and column 1 holds the field name. A null or empty
        ' array adds nothing.
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then Exit Sub
        '-------
        Dim nColC As Integer = aSxZdmc.GetLength(0)
        Dim j As Integer, cItemMc As String, oCol As DataColumn
        For j = 0 To nColC - 1
            cItemMc = aSxZdmc(j, 1)
            ' Only names starting with Wj1_ITmp_ (compared without case) become columns. Names
            ' already present are skipped, because adding a duplicate column name makes
            ' DataColumnCollection throw.
            If cItemMc.StartsWith("Wj1_ITmp_", StringComparison.CurrentCultureIgnoreCase) = False Then Continue For
            '-------
            If oWj1Table.Columns.Contains(cItemMc) Then Continue For
            ' The columns are typed Double, so the WJ1_I02 values written later by
            ' z_WJ1_ITmp_put_a are stored as numbers.
            oCol = New DataColumn(cItemMc, GetType(Double))
            oWj1Table.Columns.Add(oCol)
        Next j
    End Sub
    ''' <summary>
    ''' Walks the rows, builds a quoted comma list of their rqsj values, and calls z_WJ1_ITmp_put_a
    ''' for each full batch. nIndex1 starts at -1 because z_WJ1_ITmp_put_a reads rows nIndex1+1
    ''' through nIndex1+nCoun1. With 250 rows this gives calls for rows 0–99 and 100–199 inside the
    ''' loop, and 200–249 after it.
    ''' </summary>
    Private Sub z_WJ1_ITmp_put(ByVal oWj1Table As DataTable, ByVal cBmc As String)
        Const conNumb As Integer = 100   '100日为一批
        Dim nRowCo As Integer = 0, nIndex1 As Integer = -1
        Dim oRow As DataRow, cRqsj_in As String = ""
        For Each oRow In oWj1Table.Rows
            nRowCo += 1
            If cRqsj_in = "" Then
                ' Single quotes inside the date are doubled so the value stays one SQL string
                ' literal.
                cRqsj_in = "'" & oRow("rqsj").ToString.Trim.Replace("'", "''") & "'"
            Else
                cRqsj_in += ",'" & oRow("rqsj").ToString.Trim.Replace("'", "''") & "'"
            End If
            If nRowCo < conNumb Then Continue For
            Call z_WJ1_ITmp_put_a(oWj1Table, cBmc, cRqsj_in, nIndex1, nRowCo)
            nIndex1 += nRowCo : nRowCo = 0
        Next oRow
        ' An empty table, or a row count that is an exact multiple of 100, leaves nRowCo at 0, so
        ' no extra call is made.
        If nRowCo <= 0 Then Exit Sub
        Call z_WJ1_ITmp_put_a(oWj1Table, cBmc, cRqsj_in, nIndex1, nRowCo)
    End Sub
    ''' <summary>
    ''' Loads the Wj1_903 rows for this bmc and the listed dates. Each row in the batch then gets
    ''' every matching WJ1_I02 value, in the order DataTable.Select returns them.
    ''' </summary>
    Private Sub z_WJ1_ITmp_put_a(ByVal oWj1Table As DataTable, ByVal cBmc As String, ByVal cRqsj_in As String, ByVal nIndex1 As Integer, ByVal nCoun1 As Integer)
        Dim cSqlC As String = "Select WJ1_C01, WJ1_I02, RQSJ_P From Wj1_903 Where bmc_p='" & Replace(cBmc, "'", "''") & "'" &
            " AND rqsj_p In (" & cRqsj_in & ")"
        Dim oXxkT As DataTable = claDatumBusi.GetXxkTable("Wj1_903", zo_Wj8RowV, cSqlC)
        ' If the query gives no table or no rows, the batch is left untouched.
        If oXxkT Is Nothing Then Exit Sub
        If oXxkT.Rows.Count <= 0 Then Exit Sub
        '--------
        Dim aRows() As DataRow
        Dim i As Integer, oRow As DataRow
        Dim cIndex_blank As String, j As Integer
        For i = nIndex1 + 1 To nIndex1 + nCoun1
            oRow = oWj1Table.Rows(i)
            aRows = oXxkT.Select("rqsj_p='" & oRow("rqsj").ToString.Trim & "'")
            If aRows Is Nothing OrElse aRows.Length <= 0 Then Continue For
            '-------
            For j = 0 To aRows.Length - 1
                ' The first match goes to WJ1_ITmp_1, the second to WJ1_ITmp_2, and so on. That
                ' column must already exist (see z_WJ1_ITmp_add), or the DataRow indexer throws.
                cIndex_blank = (j + 1).ToString
                oRow("WJ1_ITmp_" & cIndex_blank) = aRows(j)("WJ1_I02")
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Returns 0 when no output field has been chosen; otherwise it returns whatever z_OutExcel
    ''' returns. The wait message covers only the building of the data view.
    ''' </summary>
    Private Function z_OutExce_1() As Integer
        If za_SxZdmc1 Is Nothing Then
            MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If
        '----------------
        Dim oWj1dRow As DataRowView = z_GetWj1dRowV(CombYbmc1.SelectedIndex, zo_Wj1dView1)
        ShowMess("正在进行数据统计 ... ", zo_WaitMess)
        Dim oWj1View As DataView = z_GetWj1View1(zc_Wjfl)
        NoShow(zo_WaitMess)
        ' The report title joins the period text, the exam number and the subject with em dashes.
        Dim cDataSeleSet As String = CjCombCMStrip1.CjComboBox1.Text & "——" & texKsbhSele1.Text & "——" &
            comKskm1.Text & "——考试成绩统计表"
        '-------------
        z_OutExce_1 = z_OutExcel(oWj1dRow, oWj1View, za_SxZdmc1, cDataSeleSet, za_TjItems1, za_TjSele1, radBtRowMul1)
    End Function
    Private Sub CombYbmc1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombYbmc1.SelectedIndexChanged
        ' A negative index means the selection was cleared, so nothing is reloaded.
        If CombYbmc1.SelectedIndex < 0 Then Exit Sub
        If CombYbmc1.Enabled = False Then CombYbmc1.Enabled = True
        '-------
        Call z_YbmcChange(zo_Wj1dView1, CombYbmc1, comKskm1, za_TjSele1)
    End Sub
    ''' <summary>
    ''' A negative index clears the view, the field array and the field text, so z_OutExce_1 will
    ''' then refuse to export.
    ''' </summary>
    Private Sub comKskm1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comKskm1.SelectedIndexChanged
        Dim nIndex As Integer = comKskm1.SelectedIndex
        If nIndex < 0 Then
            zo_Wj1bView1 = Nothing : za_SxZdmc1 = Nothing
            texSxmcSele1.Text = ""
            Exit Sub
        End If
        Dim cBmc As String = za_KmBmc1(nIndex)
        '--------
        If zn_KmIndex1 = nIndex Then
            zn_KmIndex1 = -2
        Else
            Call z_PutSxValue1(cBmc, Nothing, False)
        End If
    End Sub
    Private Sub comHzSele1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comHzSele1.SelectedIndexChanged
        Dim nIndex As Integer = comHzSele1.SelectedIndex
        If nIndex < 0 Then Exit Sub
        ' The fields are reloaded only when the index differs from zn_HzIndex1, and only if a
        ' subject is selected. Resetting the marker to -1 afterwards makes every later change
        ' reload.
        If zn_HzIndex1 <> nIndex Then
            Dim nKmIndex As Integer = comKskm1.SelectedIndex
            If nKmIndex >= 0 Then
                Dim cBmc As String = za_KmBmc1(nKmIndex)
                Call z_PutSxValue1(cBmc, Nothing, False)
            End If
        End If
        zn_HzIndex1 = -1
    End Sub
    Private Sub butSxSele1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSxSele1.Click
        Call z_SxmcSele(za_SxZdmc1, zo_Wj1bView1, texSxmcSele1)
    End Sub
    Private Sub butTjSele1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTjSele1.Click
        Call z_TjItemsSele(za_TjItems1, za_TjSele1, texTjSele1)
    End Sub
    Private Sub butKsbhSele1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKsbhSele1.Click
        Call z_KsbhSele(texKsbhSele1)
    End Sub
    Private Sub butYbEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbEdit1.Click
        Call z_YbEnable(CombYbmc1)
        ' The template menu opens one pixel right of and below the cursor.
        Dim nX As Integer = Cursor.Position.X + 1, nY As Integer = Cursor.Position.Y + 1
        zo_YbSetStrip.Show(New Point(nX, nY))
        zo_YbSetStrip.Focus()
    End Sub
    '==================================

#Region " 2.- '非1班分(条件‘1班分方式’):"
    ''' <summary>
    ''' Item 0 of comHzSele2 means total plus each subject and item 1 means total only;
    ''' z_PutTexSxmc2 and z_GetSxZdmc2 branch on these indexes. If templates exist, selecting index
    ''' 0 raises CombYbmc2_SelectedIndexChanged. Otherwise the defaults are set here directly.
    ''' </summary>
    Private Sub z_Int2() '
        Call z_IncluItemsInt(za_TjSele2, za_TjItems1)
        comHzSele2.Items.Clear()
        comHzSele2.Items.Add("总分＋科目")
        comHzSele2.Items.Add("总分")

        zo_Wj1dView2 = z_GetWj1dView(zc_Bmc_ks)
        If zo_Wj1dView2 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", "forXlsRepo_xs.z_Int2 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Call z_CombYbmcInit(CombYbmc2, zo_Wj1dView2)

        If CombYbmc2.Items.Count > 0 Then
            CombYbmc2.SelectedIndex = 0
        Else
            comHzSele2.SelectedIndex = 0
            Call z_IntKskm("")
            Call z_PutSxValue2(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the wj1b view from the subject names and codes and adds the class-name and grade
    ''' columns. It then picks the output fields into za_SxZdmc2_tmp and refreshes the condition,
    ''' subject and field texts.
    ''' </summary>
    Private Sub z_PutSxValue2(ByVal aZdmc_yb() As String)
        zo_Wj1bView2 = z_CreaWj1bV_2(za_KmBXm2, za_KmBmc2)
        If zo_Wj1bView2 Is Nothing Then
            MessageBox.Show("连接数据表wj1b有误！", "forXlsRepo_xs.z_PutSxValue2 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Call z_AddWj1b_bjmc(zo_Wj1bView2)
        Call z_AddWj1b_fsdj(zo_Wj1bView2)
        za_SxZdmc2_tmp = z_GetSxZdmc(zo_Wj1bView2, aZdmc_yb, texSxmcSele2)
        Call z_TexTjSele(za_TjItems1, za_TjSele2, texTjSele2) '1.1行的条件内容:

        Call z_GroupBoxVisble12()
        texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
        '---------
        Call z_PutTexSxmc2()
    End Sub
    ''' <summary>
    ''' Joins the names in column 0 of the field array with ", ". In mode 0 it also appends the
    ''' display name of each summary subject, then drops the trailing separator. For example, fields
    ''' 姓名 and 总分 plus two subjects give "姓名, 总分, &lt;name1&gt;, &lt;name2&gt;".
    ''' </summary>
    Private Sub z_PutTexSxmc2()
        If comHzSele2.SelectedIndex < 0 Then Exit Sub
        '----------------------
        Dim cSxmc_sel As String = "", cSxmc_mc As String = ""
        If za_SxZdmc2_tmp IsNot Nothing AndAlso za_SxZdmc2_tmp.Length > 0 Then
            Const cCzf As String = ", "
            Dim i As Integer
            For i = 0 To za_SxZdmc2_tmp.GetLength(0) - 1
                cSxmc_sel &= za_SxZdmc2_tmp(i, 0) & cCzf
            Next i
            If comHzSele2.SelectedIndex = 0 Then
                Dim j As Integer, cBmc As String
                If za_HzkmBmc2 IsNot Nothing AndAlso za_HzkmBmc2.Length > 0 Then
                    For j = 0 To za_HzkmBmc2.Length - 1
                        cBmc = za_HzkmBmc2(j)
                        cSxmc_mc = z_IdToMc(za_KmBXm2, za_KmBmc2, cBmc)
                        cSxmc_sel &= cSxmc_mc & cCzf
                    Next j
                End If
            End If
            If cSxmc_sel <> "" Then
                cSxmc_sel = cSxmc_sel.Substring(0, cSxmc_sel.Length - cCzf.Length)
            End If
        End If
        texSxmcSele2.Text = cSxmc_sel
    End Sub
    Private Function z_GetWj1View2(ByVal cWjfl As String) As DataView
        Dim bHasNj As Boolean = z_HasNjData12(za_TjSele2, cWjfl)
        Dim oWj1V As DataView = z_CreaTbView2(cWjfl, bHasNj)
        ' Returns Nothing when the query gives no rows.
        If oWj1V Is Nothing OrElse oWj1V.Count <= 0 Then Exit Function
        '----------
        If radBtRowOne2.Checked AndAlso Array.IndexOf(za_TjSele2, True) < 0 Then
            Return z_GetXsslView(za_SxZdmc2_tmp, oWj1V)
        End If
        '--------
        Return z_CreaOutView12(cWjfl, bHasNj, oWj1V, za_TjSele2, radBtRowOne2)
    End Function
    Private Function z_CreaTbView2(ByVal cWjfl As String, ByVal hasChec_nj As Boolean) As DataView
        '--------
        Dim cWjfl1 As String = ""
        If hasChec_nj AndAlso cWjfl.Length >= 2 Then
            Dim nLen As Integer = 0
            cWjfl1 = cWjfl.Substring(0, nLen)
        Else
            cWjfl1 = cWjfl
        End If
        Dim cSqlC As String = z_GetSqlComm2(cWjfl1)
        Dim [cType] As String = "Wj1_kmhz"
        Dim oTable As DataTable = claDatumBusi.GetXxkTable([cType], zo_Wj8RowV, cSqlC)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then Exit Function
        ' Rows are sorted by WJ1_I81 descending. In the SQL from z_GetSqlComm2 that column is the
        ' summed total whenever a total expression exists.
        Dim cRowFilt As String = "", cSortZd As String = "[WJ1_I81] DESC"
        Return New DataView(oTable, cRowFilt, cSortZd, DataViewRowState.CurrentRows)
    End Function
    '------------------------------------
    Private Function z_GetSqlComm2(ByVal cWjfl1 As String) As String
        z_GetSqlComm2 = "" : Dim i As Integer
        '---------------Step 2: 
        Dim aNoFlFw() As String, cNoFlFw_in As String
        ' The list in za_NoFlFw(1) is split on commas and joined back by ArrToStr for the base
        ' filter. An empty list passes an empty string.
        aNoFlFw = namArrays.StriToArra(za_NoFlFw(1), ",")
        If aNoFlFw IsNot Nothing AndAlso aNoFlFw.Length > 0 Then
            cNoFlFw_in = namArrays.ArrToStr(aNoFlFw, False)
        Else
            cNoFlFw_in = ""
        End If
        z_GetSqlComm2 = DatumDea_.GetWj1SqlComm_2(cWjfl1, cNoFlFw_in, "a.")

        Dim cKsbh As String = texKsbhSele2.Text.Trim
        If cKsbh <> "" Then
            z_GetSqlComm2 &= " AND a.WJ1_C83='" & cKsbh.Replace("'", "''") & "'"
        End If
        '--------参加大考汇总的科目:  
        Dim cKmNoCheHz As String = ""
        For i = 0 To za_HzkmBmc2.Length - 1
            Dim cBmc_1 As String = za_HzkmBmc2(i), cKmDv As String = "Wj1_" & cBmc_1
            ' Each subject table Wj1_<code> is counted as alias a, using the WHERE text built so
            ' far. A subject with no row that has WJ1_I81>0 and a non-empty WJ1_C81 goes into
            ' cKmNoCheHz as "code,", and the trailing comma serves as the delimiter in later
            ' lookups.
            Dim cHasDbKs As String = "Select Count(*) From " & cKmDv & " AS a Where " & z_GetSqlComm2 & " AND a.WJ1_I81>0 AND a.WJ1_C81<>''"
            Dim nHasKsco As Integer = CInt(claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cHasDbKs))
            If nHasKsco > 0 Then Continue For
            cKmNoCheHz &= cBmc_1 & ","
        Next
        '--------计算总分:
        Dim cZfsum As String = "", nLetter As Integer = Asc("a") - 1, cSkm As String
        For i = 0 To za_HzkmBmc2.Length - 1
            cSkm = za_HzkmBmc2(i)
            If cKmNoCheHz = "" OrElse cKmNoCheHz.IndexOf(cSkm & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                nLetter += 1
                cZfsum &= Chr(nLetter) & ".WJ1_I81" & " + "
                z_GetSqlComm2 &= " AND " & Chr(nLetter) & ".WJ1_I81>0"
                z_GetSqlComm2 &= " AND " & Chr(nLetter) & ".WJ1_C81<>''"
            End If
        Next i
        If cZfsum.Length > 0 Then
            cZfsum = cZfsum.Substring(0, cZfsum.Length - " + ".Length)
        End If
        '---------------Step 1:   
        Dim cZdmc As String, cZdmcc As String, cZdmcArra() As String
        ' Field names come from z_GetSxZdmc2, so in mode 0 they include WJ1_I<code> for each
        ' summary subject, in za_HzkmBmc2 order. The class-name and grade fields are skipped
        ' because they are not columns of these tables.
        cZdmcArra = z_GetZdmcArr_sel(z_GetSxZdmc2())
        Dim cFieldList As String = ""
        nLetter = Asc("a") - 1
        For i = 0 To cZdmcArra.Length - 1
            cZdmc = cZdmcArra(i)
            '------------
            If cZdmc = conZdmc_Bjmc Then Continue For
            If cZdmc = conZdmc_Fsdj Then Continue For
            ' For a field such as WJ1_I03, the text after the fifth character is taken as the
            ' subject code. Fields of dropped subjects are left out.
            If cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) AndAlso cZdmc.Length >= 8 Then
                cZdmcc = cZdmc.Substring(5)
            Else
                cZdmcc = ""
            End If
            If cZdmcc <> "" AndAlso cKmNoCheHz <> "" AndAlso cKmNoCheHz.IndexOf(cZdmcc & ",", StringComparison.CurrentCultureIgnoreCase) >= 0 Then Continue For
            '------------
            If cZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                cFieldList &= "a." & cZdmc & ", "
            ElseIf cZdmc.ToUpper = "WJ1_I81" AndAlso cZfsum <> "" Then
                cFieldList &= cZfsum & " AS WJ1_I81" & ", "
            ElseIf cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                nLetter += 1
                cFieldList &= Chr(nLetter) & ".WJ1_I81 AS " & cZdmc & ", "
            End If
        Next i
        If cFieldList.Length > 0 Then
            cFieldList = cFieldList.Substring(0, cFieldList.Length - ", ".Length)
        End If
        ' The select list starts with a.wjfl.
        cNoFlFw_in = "a.wjfl, " & cFieldList
        '-----------Step 3. -1.  -.   .
        Dim cFrom_tmp As String = ""
        nLetter = Asc("a") - 1
        ' The kept subjects are chained as wj1_<code> AS a INNER JOIN wj1_<code> AS b …, using the
        ' same letter order as the total expression.
        For i = 0 To za_HzkmBmc2.Length - 1
            cSkm = za_HzkmBmc2(i)
            If cKmNoCheHz = "" OrElse cKmNoCheHz.IndexOf(cSkm & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                nLetter += 1
                cFrom_tmp &= "wj1_" & cSkm & " AS " & Chr(nLetter) & " INNER JOIN "
            End If
        Next i
        If cFrom_tmp.Length > 0 Then
            cFrom_tmp = cFrom_tmp.Substring(0, cFrom_tmp.Length - " INNER JOIN ".Length)
        End If
        '-----------Step 3. -1. a. 
        Dim cOn_tmp As String = "", nAsc1 As Integer, nAsc2 As Integer
        ' The ON clauses are built from the last alias backwards. With aliases a, b and c, nLetter
        ' goes from c to d, and the loop emits "ON c…=b…" and then "ON b…=a…", matching each pair
        ' on WJ1_C81 and WJ1_C83.
        nLetter += 1
        nAsc1 = nLetter : nAsc2 = nLetter - 1

        For i = 0 To za_HzkmBmc2.Length - 1
            ' With a single kept subject, nAsc2 already equals "a", so no ON clause is written.
            If nAsc2 <= Asc("a") Then Exit For      '只剩一个科目时没有连接条件
            cSkm = za_HzkmBmc2(i)
            If cKmNoCheHz = "" OrElse cKmNoCheHz.IndexOf(cSkm & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                nAsc1 -= 1 : nAsc2 -= 1
                cOn_tmp &= "ON " & Chr(nAsc1) & ".WJ1_C81 = " & Chr(nAsc2) & ".WJ1_C81 AND " & _
                    Chr(nAsc1) & ".WJ1_C83 = " & Chr(nAsc2) & ".WJ1_C83" & " "
            End If
            If nAsc2 <= Asc("a") Then Exit For
        Next i
        If cOn_tmp.Length > 0 Then cOn_tmp = cOn_tmp.Substring(0, cOn_tmp.Length - " ".Length)
        '---------------
        z_GetSqlComm2 = "Select " & cNoFlFw_in & " FROM " & cFrom_tmp & " " & cOn_tmp & " Where " & z_GetSqlComm2

    End Function
    ''' <summary>
    ''' Returns 0 when no output field is chosen. The Excel output uses the array from z_GetSxZdmc2,
    ''' which in mode 0 includes the subject columns.
    ''' </summary>
    Private Function z_OutExce_2() As Integer
        If za_SxZdmc2_tmp Is Nothing Then
            MessageBox.Show("没有选择‘输出项’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If
        '------------
        Dim oWj1dRow As DataRowView = z_GetWj1dRowV(CombYbmc2.SelectedIndex, zo_Wj1dView2)
        Dim aSxZdmc2(,) As String = z_GetSxZdmc2()
        ShowMess("正在进行数据统计 ... ", zo_WaitMess)
        Dim cWjfl As String = zc_Wjfl
        Dim oWj1View2 As DataView = z_GetWj1View2(cWjfl)
        NoShow(zo_WaitMess)
        Dim cDataSeleSet As String = CjCombCMStrip1.CjComboBox1.Text & "——" & texKsbhSele2.Text & "——各科汇总——学生成绩统计表"

        z_OutExce_2 = z_OutExcel(oWj1dRow, oWj1View2, aSxZdmc2, cDataSeleSet, za_TjItems1, za_TjSele2, radBtRowMul2)
    End Function
    ''' <summary>
    ''' Returns Nothing when there are no fields or no summary subjects. In mode 1 it returns
    ''' za_SxZdmc2_tmp itself. In mode 0 it returns a new array with one extra row per subject:
    ''' display name, WJ1_I&lt;code&gt; and "1". For example, 2 fields and 3 subjects give 5 rows,
    ''' with the subjects in rows 2–4.
    ''' </summary>
    Private Function z_GetSxZdmc2() As String(,)
        z_GetSxZdmc2 = Nothing
        If za_SxZdmc2_tmp Is Nothing OrElse za_SxZdmc2_tmp.Length <= 0 Then Exit Function
        If za_HzkmBmc2 Is Nothing OrElse za_HzkmBmc2.Length <= 0 Then Exit Function
        If comHzSele2.SelectedIndex = 1 Then Return za_SxZdmc2_tmp
        '----------
        Dim nLength As Integer = za_SxZdmc2_tmp.GetLength(0)
        Dim nKmCoun As Integer = za_HzkmBmc2.Length
        Dim aSxZdmc(,) As String = New String(nLength + nKmCoun - 1, 2) {}
        Dim i As Integer, j As Integer

        For i = 0 To nLength - 1
            aSxZdmc(i, 0) = za_SxZdmc2_tmp(i, 0)
            aSxZdmc(i, 1) = za_SxZdmc2_tmp(i, 1)
            aSxZdmc(i, 2) = za_SxZdmc2_tmp(i, 2)
        Next i

        j = -1
        Dim cBmc As String, cZdmc As String
        For i = nLength To nLength + nKmCoun - 1
            j += 1
            cBmc = z_IdToMc(za_KmBXm2, za_KmBmc2, za_HzkmBmc2(j))
            cZdmc = z_BmcToZdmc2(za_HzkmBmc2(j))

            aSxZdmc(i, 0) = cBmc : aSxZdmc(i, 1) = cZdmc : aSxZdmc(i, 2) = "1"
        Next
        Return aSxZdmc
    End Function
    Private Function z_BmcToZdmc2(ByVal cBmc As String) As String
        ' For example, code 03 gives WJ1_I03, the name z_GetSqlComm2 matches against subject
        ' codes.
        z_BmcToZdmc2 = "WJ1_I" & cBmc
    End Function
    Private Sub CombYbmc2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CombYbmc2.SelectedIndexChanged
        If CombYbmc2.SelectedIndex < 0 Then Exit Sub
        If CombYbmc2.Enabled = False Then CombYbmc2.Enabled = True
        '-------
        Call z_YbmcChange(zo_Wj1dView2, CombYbmc2, comHzSele2, za_TjSele2)
    End Sub
    Private Sub butKmSele2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butKmSele2.Click
        ' The dialog starts from the current summary subjects. Only OK replaces za_HzkmBmc2 and
        ' refreshes the texts; the wj1b view is not rebuilt.
        Dim obj As New forHzkm(za_KmBXm2, za_KmBmc2, za_HzkmBmc2)
        Dim cOk As DialogResult = obj.ShowDialog
        If cOk = Windows.Forms.DialogResult.OK Then
            za_HzkmBmc2 = obj.z_GetHzkmBmc()
            texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
            '---------
            Call z_PutTexSxmc2()
        End If
    End Sub
    Private Sub comHzSele2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comHzSele2.SelectedIndexChanged
        Call z_PutTexSxmc2()
    End Sub
    Private Sub butKsbhSele2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKsbhSele2.Click
        Call z_KsbhSele(texKsbhSele2)
    End Sub
    Private Sub butSxSele2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSxSele2.Click
        Call z_SxmcSele(za_SxZdmc2_tmp, zo_Wj1bView2, texSxmcSele2)
        '------------
        Call z_PutTexSxmc2()
    End Sub
    Private Sub butTjSele2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTjSele2.Click
        Call z_TjItemsSele(za_TjItems1, za_TjSele2, texTjSele2)
    End Sub
    Private Sub butYbEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbEdit2.Click
        Call z_YbEnable(CombYbmc2)

        Dim nX As Integer = Cursor.Position.X + 1, nY As Integer = Cursor.Position.Y + 1
        zo_YbSetStrip.Show(New Point(nX, nY))
        zo_YbSetStrip.Focus()
    End Sub
    '==================================
#End Region
#Region " 3.- '非1班分(条件‘1班分方式’):"
    Private Sub z_Int3() '
        Call z_IncluItemsInt(za_TjSele3, za_TjItems3)
        ' Clone gives panel 3 its own array, so changes to za_HzkmBmc3 leave za_Km_Bmc unchanged.
        ' The subject combo lists every subject name with 总分 as the last item.
        za_HzkmBmc3 = CType(za_Km_Bmc.Clone, String())
        comKskm3.Items.Clear()
        comKskm3.Items.AddRange(za_Km_BXm)
        comKskm3.Items.Add("总分")

        zo_Wj1dView3 = z_GetWj1dView(zc_Bmc_ks)
        If zo_Wj1dView3 Is Nothing Then
            MessageBox.Show("连接数据表（wj1d）有误！", "forXlsRepo_xs.z_Int3 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Call z_CombYbmcInit(CombYbmc3, zo_Wj1dView3)

        If CombYbmc3.Items.Count > 0 Then
            CombYbmc3.SelectedIndex = 0
        Else
            comKskm3.SelectedIndex = 0
            Call z_PutSxValue3(Nothing)
        End If
    End Sub
    Private Sub z_PutSxValue3(ByVal aZdmc_yb() As String)
        ' Panel 3 adds only the class-name column, and its field list goes to za_SxZdmc_tmp3.
        zo_Wj1bView3 = z_CreaWj1bV_3()
        If zo_Wj1bView3 Is Nothing Then
            MessageBox.Show("连接数据表wj1b有误！", "forXlsRepo_xs.z_PutSxValue2 --提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Call z_AddWj1b_bjmc(zo_Wj1bView3)
        za_SxZdmc_tmp3 = z_GetSxZdmc(zo_Wj1bView3, aZdmc_yb, texSxmcSele3)
        Call z_TexTjSele(za_TjItems3, za_TjSele3, texTjSele3) '1.1行的条件内容:
        '---------
        texKmSele3.Text = z_GetHzkm_jh(za_HzkmBmc3, za_Km_BXm, za_Km_Bmc)
    End Sub
    ''' <summary>
    ''' Joins the names in column 0 with ", " and then appends cKsbh_km_jh. For example, 姓名 and 班级
    ''' with X give "姓名, 班级, X". An empty or null array gives just cKsbh_km_jh.
    ''' </summary>
    Private Function z_GetSxmcSele3(ByVal aSxZdmc(,) As String, ByVal cKsbh_km_jh As String) As String
        z_GetSxmcSele3 = ""
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then
        Else
            Dim i As Integer
            For i = 0 To aSxZdmc.GetLength(0) - 1
                If z_GetSxmcSele3 = "" Then
                    z_GetSxmcSele3 &= aSxZdmc(i, 0)
                Else
                    z_GetSxmcSele3 &= ", " & aSxZdmc(i, 0)
                End If
            Next i
        End If
        If z_GetSxmcSele3 = "" Then
            z_GetSxmcSele3 = cKsbh_km_jh
        Else
            z_GetSxmcSele3 &= ", " & cKsbh_km_jh
        End If
    End Function

#End Region


End Class
