' Lets the user review the question types found in a source question table, rename a type and
' change the order of types. The constructor groups source rows by their WJ1_Ctx value into a
' summary table. Each summary row holds the type's question count, score and time, plus a Tmp_Xh
' position, and the table is bound to the grid. A combo box of positions and a rename text box
' follow the grid's current row through the binding manager's PositionChanged event. Renaming can
' merge summary rows and rewrites WJ1_Ctx in the source table, while picking a position shifts the
' Tmp_Xh values of the rows in between; callers read zl_Changed, zc_Note and z_GetWj1CtxArray
' afterwards.
Imports dllEvrerel_cj
Imports dllCommon_cj
Public Class forOutTj

    ''' <summary>
    ''' Integer column holding each type's 1-based position in the summary table; it is also the
    ''' sort argument for the grid view and the last column definition.
    ''' </summary>
    Private Const conZdmc_Xh As String = "Tmp_Xh"   '曾用名:"WJ1_Tmp_Xh"
    ''' <summary>
    ''' Underlying table of the view passed in, so the WJ1_Ctx values rewritten on rename are
    ''' visible to the caller.
    ''' </summary>
    Private zo_Wj1Table_sou As DataTable    '原始试题数据

    ''' <summary>
    ''' The grid, combo box and rename box all track this view's binding manager, so every handler
    ''' reads the current row through BindingContext with this same object.
    ''' </summary>
    Private zo_TbView_grid As DataView

    Sub New(ByVal oWj1View As DataView, ByVal aWj1Ctx As String())

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

        zo_Wj1Table_sou = oWj1View.Table

        Dim aSxZdmc As String(,)
        Dim oWj1bView As DataView

        ' Combo item k holds k+1, so SelectedIndex is always a position minus one; a null or empty
        ' array leaves the combo empty.
        If aWj1Ctx IsNot Nothing AndAlso aWj1Ctx.Length > 0 Then
            For i As Integer = 0 To aWj1Ctx.Length - 1
                comPx.Items.Add(i + 1)
            Next
        End If

        aSxZdmc = z_CreaSxArr()
        oWj1bView = z_CreaWj1bView(aSxZdmc)
        ' Runs after InitializeComponent because it may hide the rename controls and writes the
        ' total labels.
        zo_TbView_grid = z_CreaWj1View(aSxZdmc, oWj1View, aWj1Ctx)

        '刷新表单
        z_FrashGridView(oWj1bView, zo_TbView_grid)
    End Sub
    ''' <summary>
    ''' Built once in z_CreaWj1View from the three totals; renames and reordering do not rebuild it.
    ''' </summary>
    Public zc_Note As String = ""
    ''' <summary>
    ''' Set after any applied rename or position change; nothing in this form resets it.
    ''' </summary>
    Public zl_Changed As Boolean = False
    Private Sub forOutTj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Attached at load and called once so the text box and combo box show the initial current
        ' row.
        AddHandler Me.BindingContext.Item(zo_TbView_grid).PositionChanged, AddressOf BindingManagerBase_PositionChanged
        BindingManagerBase_PositionChanged(New Object, New EventArgs)

        Dim dgcl As DataGridViewColumn
        ' With header sorting off, row order changes only through the combo box.
        For Each dgcl In CjGridView1.Columns
            dgcl.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The rename controls are visible only when the source table has a WJ1_Ctx column.
        If labTxmc.Visible Then
            Dim rView As DataRowView = CType(BindingContext.Item(zo_TbView_grid).Current, DataRowView)
            If rView Is Nothing OrElse rView("WJ1_Cstlx") Is DBNull.Value Then
                texTxmc.Text = ""
            Else
                texTxmc.Text = CType(rView("WJ1_Cstlx"), String)
            End If
            ' Setting Text raises TextChanged, which enables the button, so it is disabled
            ' afterwards to show nothing is pending.
            butTxmc.Enabled = False
        End If

        ' Setting SelectedIndex raises comPx_SelectedIndexChanged; since the index is the current
        ' row's Tmp_Xh minus one (Tmp_Xh 3 selects index 2), that handler finds no difference.
        Dim nPosi As Integer = BindingContext.Item(zo_TbView_grid).Position
        If nPosi < 0 Then
            comPx.SelectedIndex = -1
        Else
            comPx.SelectedIndex = CInt(zo_TbView_grid.Item(nPosi)(conZdmc_Xh) - 1)
        End If
    End Sub

    Private Sub texTxmc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texTxmc.TextChanged
        If butTxmc.Enabled = False Then butTxmc.Enabled = True
    End Sub

    Private Sub butTxmc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTxmc.Click
        butTxmc.Enabled = False
        Dim rView As DataRowView = CType(BindingContext.Item(zo_TbView_grid).Current, DataRowView)
        ' A row with a null type or an unchanged trimmed name is left alone.
        If rView IsNot Nothing AndAlso rView("WJ1_Cstlx") IsNot DBNull.Value AndAlso texTxmc.Text.Trim <> rView("WJ1_Cstlx") Then

            Dim cTxmc_old As String = rView("WJ1_Cstlx")
            Dim cTxmc_new As String = texTxmc.Text.Trim
            rView("WJ1_Cstlx") = cTxmc_new
            rView.Row.AcceptChanges()

            ' Both names are needed: the new one to find merged summary rows, the old one to find
            ' source rows.
            z_ReSetTxmc(cTxmc_old, cTxmc_new)
            If Not zl_Changed Then zl_Changed = True
        End If

    End Sub

    Private Sub comPx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comPx.SelectedIndexChanged
        If zo_TbView_grid.Count = 0 Then Exit Sub
        Dim nNewXh As Integer = comPx.SelectedIndex + 1, rView As DataRowView = CType(BindingContext.Item(zo_TbView_grid).Current, DataRowView)
        ' Only a user choice of a different position reaches z_ReSetXh, because the combo was set
        ' from this same value.
        If rView(conZdmc_Xh) <> nNewXh Then
            z_ReSetXh(rView(conZdmc_Xh), nNewXh)
            If Not zl_Changed Then zl_Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Each row gives caption, field name and length; the field prefix picks the column type in
    ''' z_CreaWj1Table and the length picks the width in z_CreaWj1bView.
    ''' </summary>
    Private Function z_CreaSxArr() As String(,)
        Dim aSxZdmc(3, 2) As String

        aSxZdmc(0, 0) = "题型"
        aSxZdmc(0, 1) = "WJ1_Cstlx"
        aSxZdmc(0, 2) = "20"
        aSxZdmc(1, 0) = "数量"
        aSxZdmc(1, 1) = "WJ1_Istsl"
        aSxZdmc(1, 2) = "0"
        aSxZdmc(2, 0) = "分数"
        aSxZdmc(2, 1) = "WJ1_Istfs"
        aSxZdmc(2, 2) = "0"
        aSxZdmc(3, 0) = "用时"
        aSxZdmc(3, 1) = "WJ1_Istys"
        aSxZdmc(3, 2) = "0"

        Return aSxZdmc
    End Function

    Private Function z_CreaWj1bView(ByVal aSxZdmc As String(,)) As DataView

        Dim oTb1 As DataTable = DataBase2.z_CreaWj1bTable()

        Dim i As Integer
        Dim oRow As DataRow
        For i = 0 To aSxZdmc.GetLength(0) - 1
            oRow = oTb1.NewRow
            oRow("sx_mc") = aSxZdmc(i, 0)
            oRow("sx_zd") = aSxZdmc(i, 1)
            oRow("sx_cd") = Val(aSxZdmc(i, 2))
            ' Length 0 gives width 80, any other gives 180, so only the 20-long type column is
            ' wide.
            If oRow("sx_cd") = 0 Then
                oRow("sx_kd") = 80
            Else
                oRow("sx_kd") = 180
            End If
            oRow("sx_sx") = i + 1
            oTb1.Rows.Add(oRow)
        Next

        ' After the loop i equals 4, so the Tmp_Xh column gets sx_sx 5 and comes last.
        oRow = oTb1.NewRow
        oRow("sx_mc") = "排序"
        oRow("sx_zd") = conZdmc_Xh
        oRow("sx_cd") = 0
        oRow("sx_kd") = 80
        oRow("sx_sx") = i + 1
        oTb1.Rows.Add(oRow)

        Return claDatumBusi.CreaTbView(oTb1, "sx_sx")
    End Function

    Private Function z_CreaWj1Table(ByVal aSxZdmc As String(,)) As DataTable

        Dim oTab As New DataTable
        Dim oCol As DataColumn = Nothing
        Dim i As Integer, cZdmc As String
        ' The prefix test ignores case; every field in aSxZdmc is expected to begin with WJ1_C
        ' (string) or WJ1_I (integer).
        For i = 0 To aSxZdmc.GetLength(0) - 1
            cZdmc = aSxZdmc(i, 1)
            If cZdmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                oCol = New DataColumn(cZdmc, GetType(String))
            ElseIf cZdmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                oCol = New DataColumn(cZdmc, GetType(Integer))
            End If
            oTab.Columns.Add(oCol)
        Next
        oCol = New DataColumn(conZdmc_Xh, GetType(Integer))
        oTab.Columns.Add(oCol)

        Return oTab
    End Function

    Private Function z_CreaWj1View(ByVal aSxZdmc1 As String(,), ByVal oWj1View As DataView, ByVal aWj1Ctx As String()) As DataView
        Dim oTb1 As DataTable = z_CreaWj1Table(aSxZdmc1)

        Dim cWhere As String, aRow As DataRow()
        Dim oRowN As DataRow   '新题目记录
        Dim nFs As Integer = 0, nYs As Integer = 0
        ' WJ1_I03 and WJ1_I04 are summed as score and minutes; when a column is missing its totals
        ' stay 0.
        Dim hasField_Fs As Boolean = oWj1View.Table.Columns.Contains("WJ1_I03")
        Dim hasField_Ys As Boolean = oWj1View.Table.Columns.Contains("WJ1_I04")
        Dim i As Integer
        If oWj1View.Table.Columns.Contains("WJ1_Ctx") Then

            If aWj1Ctx IsNot Nothing AndAlso aWj1Ctx.Length > 0 Then
                For i = 0 To aWj1Ctx.Length - 1
                    ' Single quotes are doubled so names containing an apostrophe form a valid
                    ' filter literal.
                    cWhere = "WJ1_Ctx='" & Replace(aWj1Ctx(i), "'", "''") & "'"

                    aRow = oWj1View.Table.Select(cWhere)
                    ' A type with no matching rows adds no summary row; the next type still takes
                    ' its own i+1 as position.
                    If aRow IsNot Nothing AndAlso aRow.Length > 0 Then
                        oRowN = z_AddRow(oTb1, aRow, hasField_Fs, hasField_Ys, i + 1)
                        nFs += oRowN("WJ1_Istfs")
                        nYs += oRowN("WJ1_Istys")
                    End If
                Next
            End If
        Else
            ' Without WJ1_Ctx nothing can be grouped, so the grid stays empty and renaming is
            ' hidden.
            labTxmc.Visible = False
            texTxmc.Visible = False
            butTxmc.Visible = False
        End If

        oTb1.AcceptChanges()

        ' The count covers the whole source view, not only rows matched to a type.
        Me.labStsl.Text = oWj1View.Count.ToString   '试题数量
        Me.labfshj.Text = nFs.ToString   '分数合计
        Me.labYs.Text = nYs.ToString   '用时-分钟

        Me.zc_Note = "试题数量: " & Me.labStsl.Text & "； 合计分数: " & Me.labfshj.Text & "； 用时-分钟: " & Me.labYs.Text & "； "
        Return claDatumBusi.CreaTbView(oTb1, conZdmc_Xh)
    End Function

    Private Function z_SumField(ByVal oWj1View As DataView, ByVal cZdmc As String) As Integer
        Dim nSum As Integer = 0, oRowV As DataRowView

        ' The view must hold at least one row; when its first value is null the result is 0
        ' without reading the others.
        If oWj1View.Item(0)(cZdmc) IsNot DBNull.Value Then
            For Each oRowV In oWj1View
                nSum += oRowV(cZdmc)
            Next
        End If

        Return nSum
    End Function

    Private Function z_AddRow(ByVal oWj1Tb1 As DataTable, ByVal arrRow1 As DataRow(), ByVal hasField_fs As Boolean, ByVal hasField_ys As Boolean, ByVal nXh As Integer) As DataRow
        Dim nFs As Integer = 0, nYs As Integer = 0
        ' Null values are skipped: three rows with WJ1_I03 of 5, null and 10 give score 15 and
        ' count 3.
        If hasField_fs OrElse hasField_ys Then
            For i As Integer = 0 To arrRow1.Length - 1
                If hasField_fs AndAlso arrRow1(i)("WJ1_I03") IsNot DBNull.Value Then
                    nFs += arrRow1(i)("WJ1_I03")
                End If
                If hasField_ys AndAlso arrRow1(i)("WJ1_I04") IsNot DBNull.Value Then
                    nYs += arrRow1(i)("WJ1_I04")
                End If
            Next
        End If

        Dim oRowN As DataRow
        oRowN = oWj1Tb1.NewRow
        ' All rows in the group were selected by the same WJ1_Ctx, so the first row's value names
        ' the whole group.
        oRowN("WJ1_Cstlx") = arrRow1(0)("WJ1_Ctx")
        oRowN("WJ1_Istsl") = arrRow1.Length
        oRowN("WJ1_Istfs") = nFs
        oRowN("WJ1_Istys") = nYs
        oRowN(conZdmc_Xh) = nXh
        oWj1Tb1.Rows.Add(oRowN)

        Return oRowN
    End Function

    Private Sub z_FrashGridView(ByVal oWj1bView As DataView, ByVal oWj1View As DataView)
        CjGridView1.FrashGridView(oWj1bView)
        ' The grid control gets the column definition view first, then the data view with a Tmp_Xh
        ' ascending sort string.
        Dim cSortStr_grid As String = "Tmp_Xh_ASC"
        CjGridView1.FrashData(oWj1View, cSortStr_grid)
    End Sub

    Private Sub z_ReSetTxmc(ByVal cTxmc_old As String, ByVal cTxmc_new As String)
        Dim oTb1 As DataTable = zo_TbView_grid.Table

        '处理grid表
        Dim aRow As DataRow(), cWhere As String, oRow As DataRow
        Dim nFs As Integer = 0, nYs As Integer = 0, nSl As Integer = 0
        Dim i As Integer
        cWhere = "WJ1_Cstlx='" & Replace(cTxmc_new, "'", "''") & "'"
        aRow = oTb1.Select(cWhere)
        ' Two or more rows with the new name mean the rename joined an existing type; totals go
        ' into the first row and the rest are deleted. Renaming B (3 questions) to existing A (5
        ' questions) leaves one A row with 8.
        If aRow IsNot Nothing AndAlso aRow.Length >= 2 Then
            For Each oRow In aRow
                nFs += oRow("WJ1_Istfs")
                nYs += oRow("WJ1_Istys")
                nSl += oRow("WJ1_Istsl")
            Next
            aRow(0)("WJ1_Istfs") = nFs
            aRow(0)("WJ1_Istys") = nYs
            aRow(0)("WJ1_Istsl") = nSl
            For i = 1 To aRow.Length - 1
                aRow(i).Delete()
            Next
            ' AcceptChanges removes the deleted rows; the handler is then called so the text box
            ' and combo match the row now current.
            oTb1.AcceptChanges()
            BindingManagerBase_PositionChanged(New Object, New EventArgs)
        End If

        '处理sou table
        cWhere = "WJ1_Ctx='" & Replace(cTxmc_old, "'", "''") & "'"
        aRow = zo_Wj1Table_sou.Select(cWhere)
        If aRow IsNot Nothing AndAlso aRow.Length > 0 Then
            For Each oRow In aRow
                oRow("WJ1_Ctx") = cTxmc_new
            Next
        End If
    End Sub

    Private Sub z_ReSetXh(ByVal nXh_old As Integer, ByVal nXh_new As Integer)
        Dim nAddVa As Integer
        ' Moving to a smaller position pushes the rows in between down by one; moving to a larger
        ' one pulls them up.
        If nXh_new < nXh_old Then
            nAddVa = 1
        Else
            nAddVa = -1
        End If

        Dim oTb1 As DataTable = zo_TbView_grid.Table
        Dim nXh1 As Integer
        For Each oRow As DataRow In oTb1.Rows
            nXh1 = oRow(conZdmc_Xh)
            ' Only positions from old to new inclusive change. Old 2, new 4: 2→4, 3→2, 4→3. Old 4,
            ' new 1: 4→1, 1→2, 2→3, 3→4.
            If Not (nXh1 < nXh_old AndAlso nXh1 < nXh_new) AndAlso Not (nXh1 > nXh_old AndAlso nXh1 > nXh_new) Then
                If nXh1 = nXh_old Then
                    oRow(conZdmc_Xh) = nXh_new
                Else
                    oRow(conZdmc_Xh) = nXh1 + nAddVa
                End If
            End If
        Next
        oTb1.AcceptChanges()
    End Sub

    Public Function z_GetWj1CtxArray() As String()
        ' Nothing is returned when there are no summary rows, which includes a source table
        ' without WJ1_Ctx.
        If zo_TbView_grid Is Nothing OrElse zo_TbView_grid.Count <= 0 Then
            Return Nothing
        Else
            ' Filled in the view's row order with trimmed names, one entry per summary row.
            Dim cWj1Ctx_Arr(zo_TbView_grid.Count - 1) As String
            Dim nCount As Integer = -1
            For Each oRowV As DataRowView In zo_TbView_grid
                nCount += 1
                cWj1Ctx_Arr(nCount) = oRowV("WJ1_Cstlx").Trim
            Next
            Return cWj1Ctx_Arr
        End If
    End Function

End Class
