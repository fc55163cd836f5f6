' Builds the extra statistic rows and columns for a score report form: a full-mark row, a rank
' row, an average row, a maximum row and an N-th-highest row, each computed over the "ranked"
' columns (names starting with WJ1_I whose GetEnuValue is 顺序手工设置值). The active mode is chosen by
' comparing zc_Bmc_ks with za_Bmc_ks(0), (1) or (2), and that choice decides which radio buttons,
' group boxes, selection arrays (za_TjSele1/2) and grade arrays (za_FsdjVal1/2) are used.
' Statistic rows are created with NewRow and returned unattached, so the caller must add them to a
' table. z_GetXsslView fills the class-name and grade columns in place and can trim the table to
' the first numXssl.Value rows of the view.
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj

Partial Public Class forXlsRepo_xs
    Inherits for_Mod1

#Region "私有函数"
    ''' <summary>
    ''' Returns True only when aSxZdmc has exactly as many rows as aZdmc_yb and row i's column 1
    ''' equals aZdmc_yb(i) for every i, in the same order; a null or empty aZdmc_yb gives False. For
    ''' example {"A","B"} matches rows whose column 1 reads "A","B", but not "B","A".
    ''' </summary>
    Private Function z_CheckedCompare(ByVal aZdmc_yb() As String, ByVal aSxZdmc As System.Array) As Boolean
        If aZdmc_yb Is Nothing OrElse aZdmc_yb.Length = 0 Then Return False
        Dim nCount As Integer
        nCount = aZdmc_yb.Length
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <> nCount Then Return False
        Dim i As Integer
        For i = 0 To aSxZdmc.GetLength(0) - 1
            ' Only column 1 (the field name) is compared; columns 0 and 2 may differ freely.
            If aSxZdmc(i, 1) <> aZdmc_yb(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns a new view over the same table, limited to rows whose wjfl equals cWjfl_bj and to
    ''' current rows, so deleted rows are left out; the source view's sort string is carried over
    ''' unchanged.
    ''' </summary>
    Private Function z_GetTbView_Bj(ByVal oTbView_nj As System.Data.DataView, _
        ByVal cWjfl_bj As String) As System.Data.DataView
        Dim cSort As String
        cSort = oTbView_nj.Sort
        Return New System.Data.DataView(oTbView_nj.Table, _
        "wjfl='" & cWjfl_bj & "'", cSort, System.Data.DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Picks the radio pair for the current mode: za_Bmc_ks(0) gives pair 1, za_Bmc_ks(1) gives
    ''' pair 2, and any other value gives pair 3. A value of 1 checks the "One" button, and any
    ''' other value checks the "Mul" button. Both buttons are set explicitly so the pair never ends
    ''' up with both checked or both cleared.
    ''' </summary>
    Private Sub z_PutRadBtRowOne(ByVal nRadBtRowOneChecked As Integer)
        Dim radMul As System.Windows.Forms.RadioButton
        Dim radOne As System.Windows.Forms.RadioButton
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            radOne = radBtRowOne1
            radMul = radBtRowMul1
        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            radOne = radBtRowOne2
            radMul = radBtRowMul2
        Else
            radOne = radBtRowOne3
            radMul = radBtRowMul3
        End If

        If nRadBtRowOneChecked = 1 Then
            radOne.Checked = True
            radMul.Checked = False
        Else
            radOne.Checked = False
            radMul.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Replaces the caller's array (ByRef) with one flag per row of aTjItems: indexes 0 to 3 are
    ''' selected and the rest are not. In the za_Bmc_ks(2) mode index 0 is also cleared. For
    ''' example, 6 items give T,T,T,T,F,F, or F,T,T,T,F,F in the third mode.
    ''' </summary>
    Private Sub z_IncluItemsInt(ByRef aTjSele() As Boolean, _
       ByVal aTjItems(,) As String)
        Dim nMaxIndex As Integer
        nMaxIndex = aTjItems.GetLength(0) - 1

        ReDim aTjSele(nMaxIndex)
        Dim i As Integer
        For i = 0 To nMaxIndex
            If i <= 3 Then
                aTjSele(i) = True
            Else
                aTjSele(i) = False
            End If
        Next
        If zc_Bmc_ks = za_Bmc_ks(2) Then
            aTjSele(0) = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps only the text before the first space and appends " ASC", so "WJ1_I81 DESC" becomes
    ''' "WJ1_I81 ASC" and "A DESC, B" becomes "A ASC". A sort string with no space is returned
    ''' unchanged, and null or "" gives "".
    ''' </summary>
    Private Function z_GetSort_asc(ByVal cSort As String) As String
        If cSort Is Nothing OrElse cSort = "" Then Return ""
        Dim nIndex As Integer
        nIndex = cSort.IndexOf(" ")
        If nIndex < 0 Then Return cSort
        Return cSort.Substring(0, nIndex) & " ASC"
    End Function

    ''' <summary>
    ''' Adds and fills the class-name and grade columns when aSxZdmc lists them. When comXssl is at
    ''' index 1, it keeps only the first numXssl.Value rows of the view and deletes the rest from
    ''' the underlying table. The same view object is returned, modified in place.
    ''' </summary>
    Private Function z_GetXsslView(ByVal aSxZdmc(,) As String, ByVal oWj1View1 As System.Data.DataView) As System.Data.DataView
        Dim bAddBjmc As Boolean
        bAddBjmc = z_AddColum_Out(aSxZdmc, oWj1View1.Table, conZdmc_Bjmc)
        Dim bAddFsdj As Boolean
        ' The third mode never gets a grade column, so aFsdjVal stays Nothing there.
        If zc_Bmc_ks = za_Bmc_ks(2) Then
            bAddFsdj = False
        Else
            bAddFsdj = z_AddColum_Out(aSxZdmc, oWj1View1.Table, conZdmc_Fsdj)
        End If
        Dim aFsdjVal() As Integer
        aFsdjVal = Nothing
        If bAddFsdj Then
            aFsdjVal = z_GetFsdjArr()
        End If

        ' When the count limit is on and comXspx is at index 1, the sort is flipped to ascending
        ' on its first key, so the rows kept are the ones with the smallest first-key values.
        If comXssl.SelectedIndex = 1 AndAlso comXspx.SelectedIndex = 1 Then
            oWj1View1.Sort = z_GetSort_asc(oWj1View1.Sort)
        End If

        ' Nothing needs filling and no trimming is needed, so the view is returned untouched.
        If bAddBjmc = False AndAlso Not bAddFsdj Then
            If comXssl.SelectedIndex <> 1 OrElse oWj1View1.Count <= numXssl.Value Then Return oWj1View1
        End If

        Dim nRowIndexSou As Integer
        Dim nRowIndexDel As Integer
        nRowIndexSou = 0
        nRowIndexDel = -1
        Dim aRows() As System.Data.DataRow
        ' Sized for the surplus rows. For example, 50 rows with a limit of 30 give indexes 0 to
        ' 19, that is 20 rows to delete.
        If comXssl.SelectedIndex = 1 AndAlso numXssl.Value < oWj1View1.Count Then
            ReDim aRows(CInt(oWj1View1.Count - numXssl.Value - 1))
        Else
            aRows = Nothing
        End If
        Dim rowvNew As System.Data.DataRowView
        Dim i As Integer

        ' Rows past the limit are collected during the loop and deleted only afterwards, so the
        ' view being enumerated does not change under the loop; only the rows that are kept get
        ' filled.
        For Each rowvNew In oWj1View1
            nRowIndexSou = nRowIndexSou + 1
            If comXssl.SelectedIndex = 1 AndAlso nRowIndexSou > numXssl.Value Then
                nRowIndexDel = nRowIndexDel + 1
                aRows(nRowIndexDel) = rowvNew.Row
            Else
                If bAddBjmc Then
                    ' The class name comes from the trimmed wjfl value, looked up through
                    ' zo_FlCMStrip.
                    rowvNew(conZdmc_Bjmc) = GetWjflName(zo_FlCMStrip, rowvNew("wjfl").Trim)
                End If
                If bAddFsdj Then
                    z_PutFsdj(rowvNew.Row, aFsdjVal)
                End If
            End If
        Next
        ' Delete takes the surplus rows out of the current-rows view; the caller sees the trimmed
        ' view through the same object.
        If aRows IsNot Nothing Then
            For i = 0 To aRows.Length - 1
                aRows(i).Delete()
            Next
        End If
        Return oWj1View1
    End Function

    ''' <summary>
    ''' The last three flags of the active mode's selection array drive three panels, and the group
    ''' box is shown if any of the three is set. For example, with 7 flags, indexes 4, 5 and 6 are
    ''' used. The array must hold at least three flags. The third mode changes nothing here.
    ''' </summary>
    Private Sub z_GroupBoxVisble12()
        Dim bVisbleN1, bVisbleN2, bVisbleN3 As Boolean
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            Dim nItemCount As Integer
            nItemCount = za_TjSele1.Length
            bVisbleN1 = za_TjSele1(nItemCount - 3)
            bVisbleN2 = za_TjSele1(nItemCount - 2)
            bVisbleN3 = za_TjSele1(nItemCount - 1)
            If bVisbleN1 OrElse bVisbleN2 OrElse bVisbleN3 Then
                GroupBox1.Visible = True
                panN1_1.Visible = bVisbleN1
                panN2_1.Visible = bVisbleN2
                panN3_1.Visible = bVisbleN3
            Else
                GroupBox1.Visible = False
            End If
        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            Dim nItemCount As Integer
            nItemCount = za_TjSele2.Length
            bVisbleN1 = za_TjSele2(nItemCount - 3)
            bVisbleN2 = za_TjSele2(nItemCount - 2)
            bVisbleN3 = za_TjSele2(nItemCount - 1)
            If bVisbleN1 OrElse bVisbleN2 OrElse bVisbleN3 Then
                GroupBox2.Visible = True
                panN1_2.Visible = bVisbleN1
                panN2_2.Visible = bVisbleN2
                panN3_2.Visible = bVisbleN3
            Else
                GroupBox2.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the class filter; butBjfw is enabled only while no class is set, that is, while the
    ''' filter is "".
    ''' </summary>
    Private Sub z_PutWjfl(ByVal cWjfl As String)
        zc_Wjfl = cWjfl


        If zc_Wjfl = "" Then
            butBjfw.Enabled = True
        Else
            butBjfw.Enabled = False
        End If
    End Sub
#End Region

#Region "公有函数"
    ''' <summary>
    ''' Reads the full mark WJ1_I81 from Wj1_403 for the typed exam number and the selected subject,
    ''' and returns an unattached row labelled 满分分数 that carries it. A full mark of zero or less
    ''' shows a message and returns Nothing.
    ''' </summary>
    Private Function z_GetNewRow_mffs1(ByVal oWj1Table As System.Data.DataTable) As System.Data.DataRow
        If oWj1Table Is Nothing Then Return Nothing

        Dim cBxm As String
        Dim cKsbh As String = texKsbhSele1.Text.Trim

        Dim nSelInd As Integer = comKskm1.SelectedIndex
        ' za_KmBXm1 and za_KmBmc1 are read at the same comKskm1 index, so the two arrays must stay
        ' parallel, and a subject must be selected.
        cBxm = za_KmBXm1(nSelInd)
        Dim cTable_sou As String
        cTable_sou = "Wj1_403"
        Dim cOrder_Sql As String
        ' Single quotes in the values are doubled so they stay inside the SQL string literals.
        cOrder_Sql = "Select WJ1_I81 From " & cTable_sou _
        & " Where WJ1_C83='" & cKsbh.Replace("'", "''") _
        & "' AND WJ1_C84='" & cBxm.Replace("'", "''") & "'"


        Dim nMffs As Integer
        nMffs = claDatumBusi.GetXmTbScalar(zo_Wj8RowV, cOrder_Sql)
        If nMffs <= 0 Then
            System.Windows.Forms.MessageBox.Show("在‘考试信息设置表’中没有设置满分分数！", "提示", _
            System.Windows.Forms.MessageBoxButtons.OK)
            Return Nothing
        End If
        Dim oWj1Row_new As System.Data.DataRow
        oWj1Row_new = oWj1Table.NewRow
        oWj1Row_new("WJ1_C82") = "满分分数"
        oWj1Row_new("WJ1_I81") = nMffs
        Dim cBmc As String
        cBmc = za_KmBmc1(nSelInd)
        ' Fills the per-part full marks into the WJ1_ITmp_ columns, when the table has them.
        z_PutMffs_903(oWj1Row_new, cBmc, cKsbh, cBxm)
        Return oWj1Row_new
    End Function

    ''' <summary>
    ''' Does nothing unless the row's table has WJ1_ITmp_1. Otherwise it copies WJ1_I02 from each
    ''' returned row in order: row 0 goes to WJ1_ITmp_1, row 1 to WJ1_ITmp_2, and so on, so a
    ''' matching column must exist for every returned row.
    ''' </summary>
    Private Sub z_PutMffs_903(ByVal oWj1Row_new As System.Data.DataRow, ByVal cBmc As String, _
                              ByVal cKsbh As String, ByVal cBxm As String)
        If Not oWj1Row_new.Table.Columns.Contains("WJ1_ITmp_1") Then Exit Sub
        Dim oTable As System.Data.DataTable
        oTable = claDatumBus_st.z_GetWj1_903_2(zo_Wj8RowV, cKsbh, cBxm)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then Exit Sub
        Dim cSfx As String
        Dim i As Integer
        For i = 0 To oTable.Rows.Count - 1
            cSfx = (i + 1).ToString
            oWj1Row_new("WJ1_ITmp_" & cSfx) = oTable.Rows(i)("WJ1_I02")
        Next
    End Sub

    ''' <summary>
    ''' Handles several subjects at once. The ", "-separated subjects in texKmSele2 become a quoted
    ''' IN list. WJ1_I81 is the sum of their full marks, and each subject's own mark is also written
    ''' to column "WJ1_I" plus its mapped code when that column exists. For example, subjects of 100
    ''' and 120 give WJ1_I81 = 220. An empty subject list, or no matching records, returns Nothing;
    ''' the second case also shows a message.
    ''' </summary>
    Private Function z_GetNewRow_mffs2(ByVal oWj1Table As System.Data.DataTable) As System.Data.DataRow
        If oWj1Table Is Nothing Then Return Nothing
        Dim cBxms As String = ""
        Dim aBxm() As String
        aBxm = namArrays.StriToArra(texKmSele2.Text, ", ")
        If aBxm Is Nothing OrElse aBxm.Length <= 0 Then Return Nothing
        Dim i As Integer
        For i = 0 To aBxm.Length - 1
            If cBxms = "" Then
                cBxms = "'" & aBxm(i).Replace("'", "''") & "'"
            Else
                cBxms = cBxms & ",'" & aBxm(i).Replace("'", "''") & "'"
            End If
        Next

        Dim cKsbh As String
        cKsbh = texKsbhSele2.Text.Trim
        Dim cTable_sou As String
        cTable_sou = "Wj1_403"
        Dim cOrder_Sql As String
        cOrder_Sql = "Select WJ1_I81,WJ1_C84 From " & cTable_sou _
        & " Where WJ1_C83='" & cKsbh.Replace("'", "''") _
        & "' AND WJ1_C84 In (" & cBxms & ")"

        Dim oTable As System.Data.DataTable
        oTable = claDatumBusi.GetXxkTable("WJ1", zo_Wj8RowV, cOrder_Sql)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            System.Windows.Forms.MessageBox.Show("考试编号：" & cKsbh _
                & vbCrLf & "在‘考试信息设置表’中没有找到满足上述条件的记录！", "提示", _
            System.Windows.Forms.MessageBoxButtons.OK)
            Return Nothing
        End If

        Dim oWj1Row_new As System.Data.DataRow
        oWj1Row_new = oWj1Table.NewRow
        oWj1Row_new("WJ1_C82") = "满分分数"
        ' Starts the total at 0 so the late-bound += below adds to a number rather than to DBNull.
        oWj1Row_new("WJ1_I81") = 0
        Dim nMffs As Integer
        Dim oBxmRow As System.Data.DataRow
        Dim cBxm As String
        Dim cBmc As String
        Dim cColName_wj1 As String
        For Each oBxmRow In oTable.Rows
            oWj1Row_new("WJ1_I81") += oBxmRow("WJ1_I81")
            cBxm = oBxmRow("WJ1_C84").ToString.Trim
            ' Each subject code is mapped through z_BxmToBmc to build the target column name;
            ' subjects whose column is absent still count towards the total.
            cBmc = claDatumBus_st.z_BxmToBmc(zo_Wj8RowV, cBxm)
            cColName_wj1 = "WJ1_I" & cBmc
            If oWj1Table.Columns.Contains(cColName_wj1) Then
                oWj1Row_new(cColName_wj1) = oBxmRow("WJ1_I81")
            End If
        Next

        Return oWj1Row_new
    End Function

    ''' <summary>
    ''' Returns the exam dates for the given exam numbers, newest first, each formatted by
    ''' DateToStr_d. There is one entry per matching record, so one date may appear more than once.
    ''' A null or empty input, or no matching rows, returns Nothing.
    ''' </summary>
    Private Function z_GetKsDate(ByVal aKsbh() As String) As String()
        If aKsbh Is Nothing OrElse aKsbh.Length <= 0 Then Return Nothing
        Dim cKsbhs As String = ""
        Dim i As Integer
        For i = 0 To aKsbh.Length - 1
            If cKsbhs = "" Then
                cKsbhs = "'" & aKsbh(i).Replace("'", "''") & "'"
            Else
                cKsbhs = cKsbhs & ",'" & aKsbh(i).Replace("'", "''") & "'"
            End If
        Next
        Dim cTable_sou As String
        cTable_sou = "Wj1_403"
        Dim cOrder_Sql As String
        cOrder_Sql = "Select WJ1_T03 From " & cTable_sou _
        & " Where WJ1_C83 IN (" & cKsbhs & ")" _
        & " Order By WJ1_T03 DESC"

        Dim oTable As System.Data.DataTable
        oTable = claDatumBusi.GetXxkTable("Wj1", zo_Wj8RowV, cOrder_Sql)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then Return Nothing
        Dim aKsDate(oTable.Rows.Count - 1) As String
        Dim j As Integer
        For j = 0 To oTable.Rows.Count - 1
            aKsDate(j) = namDates.DateToStr_d(CDate(oTable.Rows(j)("WJ1_T03")))
        Next
        Return aKsDate
    End Function

    ''' <summary>
    ''' Runs only at a scale of 110 or more. The splitter distance is scaled by the percentage, so
    ''' 200 at 125 becomes 250, and the combo is widened to end 3 pixels before butBjfw.
    ''' </summary>
    Private Sub z_CtrlsBuju_bc()
        If shaSysSizeLarge < 110 Then Exit Sub
        SpliCont11.SplitterDistance = SpliCont11.SplitterDistance * shaSysSizeLarge / 100
        CjCombCMStrip1.Width = butBjfw.Left - CjCombCMStrip1.Left - 3

    End Sub

    ''' <summary>
    ''' Restricts the ranking to one class by building a wjfl-filtered view, then delegates to the
    ''' overload below.
    ''' </summary>
    Private Function z_GetNewRowSort(ByVal oTable_sou As System.Data.DataTable, _
        ByVal oTbView_nj As System.Data.DataView, _
        ByVal oTbRow As System.Data.DataRow, _
        ByVal cWjfl_bj As String, ByVal cSortName As String) As System.Data.DataRow

        Return z_GetNewRowSort(oTable_sou, z_GetTbView_Bj(oTbView_nj, cWjfl_bj), oTbRow, cSortName)

    End Function

    ''' <summary>
    ''' For each ranked column, computes oTbRow's rank among the view's rows as 1 plus the number of
    ''' non-null values strictly greater than it. Ties therefore share a rank. For example, 90 among
    ''' 95, 90 and 85 gives 2. A column stays DBNull when oTbRow's value is null or no view row has
    ''' a value.
    ''' </summary>
    Private Function z_GetNewRowSort(ByVal oTable_sou As System.Data.DataTable, _
        ByVal oTbView As System.Data.DataView, _
        ByVal oTbRow As System.Data.DataRow, _
        ByVal cSortName As String) As System.Data.DataRow
        If oTbView Is Nothing Then Return Nothing

        Dim nColumnCount As Integer = oTbView.Table.Columns.Count
        Dim oRow_new As System.Data.DataRow
        oRow_new = oTable_sou.NewRow
        Dim oRowView_yb As System.Data.DataRowView
        Dim cColName As String
        Dim j As Integer
        For Each oRowView_yb In oTbView
            For j = 0 To nColumnCount - 1
                cColName = oTbView.Table.Columns(j).ColumnName
                ' A column counts as ranked only if its name starts with WJ1_I (case-insensitive)
                ' and GetEnuValue returns 顺序手工设置值. The same test is repeated in every statistic
                ' method, so any change must be made in all of them.
                If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                     AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                    If oTbRow(cColName) IsNot System.DBNull.Value Then
                        If oRowView_yb(cColName) IsNot System.DBNull.Value Then
                            ' The first non-null row seeds the rank at 1, so a value that is
                            ' nowhere exceeded ends up with rank 1.
                            If oRow_new(cColName) Is System.DBNull.Value Then
                                oRow_new(cColName) = 1
                            End If
                            If oTbRow(cColName) < oRowView_yb(cColName) Then
                                oRow_new(cColName) += 1
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' The label goes into WJ1_C82 when it exists, otherwise into WJ1_C81; if neither column
        ' exists, the row has no label.
        If oTable_sou.Columns.Contains("WJ1_C82") Then
            oRow_new("WJ1_C82") = cSortName
        ElseIf oTable_sou.Columns.Contains("WJ1_C81") Then
            oRow_new("WJ1_C81") = cSortName
        End If

        Return oRow_new

    End Function

    ''' <summary>
    ''' Average row. Each ranked column is the sum of the rows that have a value divided by their
    ''' count, rounded to one decimal; with no value the cell stays empty. For example, 80, 85 and
    ''' 86 give 251 / 3, shown as 83.7.
    ''' </summary>
    Private Function z_GetNewRowAver(ByVal oTable_sou As System.Data.DataTable, _
        ByVal oTbView As System.Data.DataView, ByVal cAverName As String) As System.Data.DataRow
        If oTbView Is Nothing Then Return Nothing

        Dim nColumnCount As Integer = oTbView.Table.Columns.Count
        ' Non-null counts are kept per column position j, matching the column loops below.
        Dim aRowCount(nColumnCount - 1) As Integer
        Dim oRow_new As System.Data.DataRow
        oRow_new = oTable_sou.NewRow
        Dim cColName As String
        Dim j As Integer
        For j = 0 To nColumnCount - 1
            cColName = oTbView.Table.Columns(j).ColumnName
            If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                 AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                ' Sums start at 0 so the late-bound += works; columns that never receive a value
                ' are reset to DBNull afterwards.
                oRow_new(cColName) = 0
            End If
        Next

        Dim oRowView_yb As System.Data.DataRowView
        For Each oRowView_yb In oTbView
            For j = 0 To nColumnCount - 1
                cColName = oTbView.Table.Columns(j).ColumnName
                If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                     AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                    If oRowView_yb(cColName) IsNot System.DBNull.Value Then oRow_new(cColName) += oRowView_yb(cColName) : aRowCount(j) += 1
                End If
            Next
        Next

        For j = 0 To nColumnCount - 1
            cColName = oTbView.Table.Columns(j).ColumnName
            If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                 AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                ' Math.Round rounds to one decimal and by default uses round-half-to-even.
                If aRowCount(j) > 0 Then oRow_new(cColName) = Math.Round((oRow_new(cColName) / aRowCount(j)), 1) Else oRow_new(cColName) = System.DBNull.Value
            End If
        Next

        If oTable_sou.Columns.Contains("WJ1_C82") Then
            oRow_new("WJ1_C82") = cAverName
        ElseIf oTable_sou.Columns.Contains("WJ1_C81") Then
            oRow_new("WJ1_C81") = cAverName
        End If

        Return oRow_new

    End Function

    ''' <summary>
    ''' Returns the largest non-null value of each ranked column, for example 95 from 80, 95 and 88.
    ''' Because each column starts at 0, a column with only nulls or only negative values yields 0
    ''' rather than DBNull.
    ''' </summary>
    Private Function z_GetNewRowMax(ByVal oTable_sou As System.Data.DataTable, _
        ByVal oTbView As System.Data.DataView, ByVal cMaxName As String) As System.Data.DataRow
        If oTbView Is Nothing Then Return Nothing

        Dim nColumnCount As Integer = oTbView.Table.Columns.Count
        Dim oRow_new As System.Data.DataRow
        oRow_new = oTable_sou.NewRow

        Dim cColName As String
        Dim j As Integer
        For j = 0 To nColumnCount - 1
            cColName = oTbView.Table.Columns(j).ColumnName
            If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                 AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                oRow_new(cColName) = 0
            End If
        Next

        Dim oRowView_yb As System.Data.DataRowView
        For Each oRowView_yb In oTbView
            For j = 0 To nColumnCount - 1
                cColName = oTbView.Table.Columns(j).ColumnName
                If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                     AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                    If oRowView_yb(cColName) IsNot System.DBNull.Value AndAlso oRow_new(cColName) < oRowView_yb(cColName) Then
                        oRow_new(cColName) = oRowView_yb(cColName)
                    End If
                End If
            Next
        Next

        If oTable_sou.Columns.Contains("WJ1_C82") Then
            oRow_new("WJ1_C82") = cMaxName
        ElseIf oTable_sou.Columns.Contains("WJ1_C81") Then
            oRow_new("WJ1_C81") = cMaxName
        End If

        Return oRow_new
    End Function

    ''' <summary>
    ''' Returns the nNum-th highest value of each ranked column, for example 90 for nNum = 2 over
    ''' 95, 90 and 85. The label is set first, so an nNum below 1 or above the row count returns a
    ''' row that has only its label.
    ''' </summary>
    Private Function z_GetNewRowNum(ByVal oTable_sou As System.Data.DataTable, _
        ByVal oTbView As System.Data.DataView, ByVal nNum As Integer, _
        ByVal cNumName As String) As System.Data.DataRow
        If oTbView Is Nothing Then Return Nothing

        Dim oRow_new As System.Data.DataRow
        oRow_new = oTable_sou.NewRow
        If oTable_sou.Columns.Contains("WJ1_C82") Then
            oRow_new("WJ1_C82") = cNumName
        ElseIf oTable_sou.Columns.Contains("WJ1_C81") Then
            oRow_new("WJ1_C81") = cNumName
        End If

        If nNum <= 0 OrElse nNum > oTbView.Count Then Return oRow_new

        Dim nColumnCount As Integer = oTbView.Table.Columns.Count
        Dim aZdmc_quyu_xs() As String
        aZdmc_quyu_xs = Nothing
        Dim nIndex As Integer = -1
        Dim cColName As String
        Dim j As Integer
        For j = 0 To nColumnCount - 1
            cColName = oTbView.Table.Columns(j).ColumnName
            If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                 AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                ' Ranked columns are zeroed and their names gathered in order; the sorting below
                ' is done one column at a time.
                oRow_new(cColName) = 0

                nIndex = nIndex + 1
                ReDim Preserve aZdmc_quyu_xs(nIndex)
                aZdmc_quyu_xs(nIndex) = cColName

            End If
        Next
        ' With no ranked column the method returns Nothing, unlike the out-of-range case above.
        If aZdmc_quyu_xs Is Nothing Then Return Nothing

        Dim cSort As String
        cSort = oTbView.Sort
        Dim cZdmc As String
        Dim i As Integer
        For i = 0 To aZdmc_quyu_xs.Length - 1
            cZdmc = aZdmc_quyu_xs(i)

            ' The view is re-sorted descending on each column in turn, so the nNum-th entry is the
            ' value at that rank; the brackets let the column name be used as it stands.
            oTbView.Sort = "[" & cZdmc & "] DESC"
            oRow_new(cZdmc) = oTbView(nNum - 1)(cZdmc)

        Next

        ' Restores the caller's sort, since the same view object is shared with the caller.
        oTbView.Sort = cSort

        Return oRow_new

    End Function

    ''' <summary>
    ''' Counts ranked columns among the names that z_GetZdmcArr_sel takes from the field table.
    ''' </summary>
    Private Function z_GetWj1_I_Count(ByVal aSxZdmc(,) As String) As Integer
        Return z_GetWj1_I_Count(z_GetZdmcArr_sel(aSxZdmc))
    End Function

    ''' <summary>
    ''' Counts the names that pass the ranked-column test; a null or empty array gives 0.
    ''' </summary>
    Private Function z_GetWj1_I_Count(ByVal aZdmc() As String) As Integer
        If aZdmc Is Nothing OrElse aZdmc.Length <= 0 Then Return 0
        Dim nCount As Integer = 0
        Dim cColName As String
        Dim i As Integer
        For i = 0 To aZdmc.Length - 1
            cColName = aZdmc(i)
            If cColName.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) _
                 AndAlso (GetEnuValue(cColName) = enuAutoValueSx.顺序手工设置值) Then
                nCount = nCount + 1
            End If
        Next
        Return nCount
    End Function

    ''' <summary>
    ''' Returns a new field table holding the first three columns of every aSxZdmc row, followed by
    ''' one row per index from z_GetInclTjArr(aTjSele); each added row takes columns 0 and 1 from
    ''' that aTjItems row and "1" in column 2. For example, 5 field rows and indexes {0, 2} give 7
    ''' rows. With no index, the original array itself is returned.
    ''' </summary>
    Private Function z_NewSxZdmc(ByVal aSxZdmc(,) As String, _
    ByVal aTjItems(,) As String, ByVal aTjSele() As Boolean) As String(,)
        Dim nCount_sx As Integer
        nCount_sx = aSxZdmc.GetLength(0)
        Dim anIndex() As Integer
        anIndex = z_GetInclTjArr(aTjSele)
        If anIndex Is Nothing OrElse anIndex.Length <= 0 Then Return aSxZdmc
        Dim nCount_tj As Integer
        nCount_tj = anIndex.Length
        Dim nCount_hj As Integer
        nCount_hj = nCount_sx + nCount_tj
        Dim aZdmc_new(nCount_hj - 1, 2) As String
        Dim i As Integer
        For i = 0 To nCount_sx - 1
            aZdmc_new(i, 0) = aSxZdmc(i, 0)
            aZdmc_new(i, 1) = aSxZdmc(i, 1)
            aZdmc_new(i, 2) = aSxZdmc(i, 2)
        Next

        Dim j As Integer
        Dim k As Integer
        j = -1
        For k = nCount_sx To nCount_hj - 1
            j = j + 1
            i = anIndex(j)
            aZdmc_new(k, 0) = aTjItems(i, 0)
            aZdmc_new(k, 1) = aTjItems(i, 1)
            aZdmc_new(k, 2) = "1"
        Next

        Return aZdmc_new
    End Function

    ''' <summary>
    ''' Adds an Integer column named after aTjItems(i, 1) for each index. Columns.Add rejects a name
    ''' that already exists, so this must run only once per table.
    ''' </summary>
    Private Sub z_AddFd_InclTj(ByVal oTable As System.Data.DataTable, _
        ByVal aTjItems(,) As String, ByVal aTjSele() As Boolean)
        Dim anIndex() As Integer
        anIndex = z_GetInclTjArr(aTjSele)
        If anIndex Is Nothing OrElse anIndex.Length <= 0 Then Exit Sub
        Dim i, j As Integer
        Dim cColname As String
        Dim oCol_new As System.Data.DataColumn
        For j = 0 To anIndex.Length - 1
            i = anIndex(j)
            cColname = aTjItems(i, 1)
            oCol_new = New System.Data.DataColumn(cColname, GetType(Integer))
            oTable.Columns.Add(oCol_new)
        Next
    End Sub

    ''' <summary>
    ''' Adds and commits a field-definition row for the class-name column, 6 wide. Its sx_sx is 0.1
    ''' below that of the view's first row, so the view must not be empty.
    ''' </summary>
    Private Sub z_AddWj1b_bjmc(ByVal oWj1bView As System.Data.DataView)
        Dim oRow_new As System.Data.DataRow
        oRow_new = oWj1bView.Table.NewRow
        oRow_new("sx_mc") = labFlName.Text
        oRow_new("sx_zd") = conZdmc_Bjmc
        oRow_new("sx_cd") = 6
        oRow_new("sx_sx") = oWj1bView(0)("sx_sx") - 0.1
        oWj1bView.Table.Rows.Add(oRow_new)
        oWj1bView.Table.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Returns True whenever cZdmc appears in the field table, even if its string column was
    ''' already there; the column is added only when missing, so repeated calls add it once.
    ''' </summary>
    Private Function z_AddColum_Out(ByVal aSxZdmc(,) As String, _
        ByVal oTable As System.Data.DataTable, _
        ByVal cZdmc As String) As Boolean
        Dim bAdd As Boolean = False
        If z_GrtZdmcIndex(aSxZdmc, cZdmc) >= 0 Then
            If Not oTable.Columns.Contains(cZdmc) Then
                Dim oCol_new As System.Data.DataColumn
                oCol_new = New System.Data.DataColumn(cZdmc, GetType(String))
                oTable.Columns.Add(oCol_new)
            End If
            bAdd = True
        End If
        Return bAdd
    End Function

    ''' <summary>
    ''' Adds and commits a definition row for the grade column, with sx_sx 0.1 below that of the
    ''' WJ1_I81 definition; when there is no such definition, sx_sx is -0.1.
    ''' </summary>
    Private Sub z_AddWj1b_fsdj(ByVal oWj1bView As System.Data.DataView)
        Dim oRow_new As System.Data.DataRow
        oRow_new = oWj1bView.Table.NewRow
        oRow_new("sx_mc") = "分数等级"
        oRow_new("sx_zd") = conZdmc_Fsdj
        oRow_new("sx_cd") = 6

        Dim nSxSx As Double
        nSxSx = 0
        Dim oRowView As System.Data.DataRowView
        oRowView = claDatumBusi.GetRowView(oWj1bView, "sx_zd", "WJ1_I81")
        If oRowView IsNot Nothing Then
            nSxSx = oRowView("sx_sx")
        End If

        oRow_new("sx_sx") = nSxSx - 0.1
        oWj1bView.Table.Rows.Add(oRow_new)
        oWj1bView.Table.AcceptChanges()
    End Sub

    ''' <summary>
    ''' In mode 1, reads the grade bounds for the selected subject and exam number into za_FsdjVal1.
    ''' In mode 2, reads them for the exam and za_HzkmBmc2 into za_FsdjVal2. The third mode returns
    ''' Nothing and leaves both arrays alone.
    ''' </summary>
    Private Function z_GetFsdjArr() As Integer()
        Dim aFsdjVal() As Integer
        aFsdjVal = Nothing
        Dim cErrInfo As String = ""

        If zc_Bmc_ks = za_Bmc_ks(0) Then
            Dim cKm As String
            cKm = za_KmBmc1(comKskm1.SelectedIndex)
            Dim cKsbh As String
            cKsbh = texKsbhSele1.Text.Trim
            aFsdjVal = z_GetFsdjArr1(zo_Wj8RowV, cKm, cKsbh)
            If aFsdjVal Is Nothing Then
                cErrInfo = "当前考试（" & cKsbh & "）没有设置‘优、良、...’分数段，故‘分数等级’项是空值。"
            End If
            ' Stored even when Nothing, so a bound set from an earlier exam does not linger.
            za_FsdjVal1 = aFsdjVal
        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            Dim cKsbh As String
            cKsbh = texKsbhSele2.Text.Trim
            aFsdjVal = z_GetFsdjArr2(zo_Wj8RowV, cKsbh, za_HzkmBmc2)
            za_FsdjVal2 = aFsdjVal
        End If


        ' Only mode 1 sets a message, so in mode 2 a missing grade set is not reported.
        If cErrInfo <> "" Then
            System.Windows.Forms.MessageBox.Show(cErrInfo, "提示", _
        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        End If
        Return aFsdjVal
    End Function

#End Region

End Class
