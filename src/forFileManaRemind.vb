'近期信息窗：列出到期提醒的记录（双击打开其附件），并设置提醒（以默认实例使用）
Public Class forFileManaRemind
    ''' <summary>窗口的打开状态；NoOpen 为未打开，否则为打开它的 z_FileManaRemind 的 nFlag</summary>
    Public zn_Opera As dllEvrerel_cj.Enums.Opera = dllEvrerel_cj.Enums.Opera.NoOpen
    ''' <summary>
    ''' Settings table loaded at form load and written back only by Save. Add and Delete change only
    ''' this in-memory copy. Its rows use the columns xxkbh, xxkmc, bmc, bxm, sx_zd, sx_mc and tqts.
    ''' </summary>
    Private zo_SetTable As DataTable

    Private Sub forFileManaRemind_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        zn_Opera = dllEvrerel_cj.Enums.Opera.NoOpen
    End Sub

    Private Sub forFileManaRemind_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim nAuto As Integer = z_IsAutoRun()
        ' Maps the stored auto-run value onto the three combo entries. Zero or below selects entry
        ' 0, exactly 1 selects entry 1, and any larger value (such as the 3600 that Save writes
        ' for entry 2) selects entry 2.
        comAuto.SelectedIndex = If(nAuto <= 0, 0, If(nAuto = 1, 1, 2))
        zo_SetTable = z_GetTbFromFile(0)
        gridSet.FrashGridView(z_ColView(New Object(,) {{"xxkmc", "信息库", 120}, {"bxm", "数据表", 100}, {"sx_mc", "日期字段", 100}, {"tqts", "提前天数", 70}}))
        gridSet.FrashData(zo_SetTable.DefaultView, "")
        comXxk.DisplayMember = "xxkmc" : comXxk.ValueMember = "xxkbh"
        ' The library combo is filled only when shaWJ8_v exists. Otherwise it stays empty,
        ' z_SeleWj8RowV returns Nothing, and the table and field combos stay cleared.
        If modGloba2.shaWJ8_v IsNot Nothing Then comXxk.DataSource = modGloba2.shaWJ8_v.ToTable(False, "xxkbh", "xxkmc")
    End Sub

    ''' <summary>显示待提醒的记录 zo_RemiWj1V</summary>
    Public Sub z_ShowRemind()
        ' The columns are rebuilt on every call, so calling this again after Save gives the same
        ' layout. The rows come from zo_RemiWj1V, sorted by dqrq ascending.
        CjGridView1.FrashGridView(z_ColView(New Object(,) {{"dqrq", "日期", 90}, {"ts", "剩余天数", 70}, {"xxkmc", "信息库", 100}, _
                                  {"bxm", "数据表", 80}, {"sx_mc", "日期字段", 80}, {"jlnr", "记录", 200}}))
        CjGridView1.Columns("dqrq").DefaultCellStyle.Format = "yyyy-MM-dd"
        CjGridView1.FrashData(zo_RemiWj1V, "dqrq_ASC")
        Dim nCount As Integer = 0
        ' zo_RemiWj1V may be Nothing, in which case the label shows 0.
        If zo_RemiWj1V IsNot Nothing Then nCount = zo_RemiWj1V.Count
        labCount.Text = "近期到期的记录：" & nCount.ToString & " 条（双击打开记录的附件）"
        ' Brings the reminder list to the front, which matters when this is called from Save on
        ' the settings tab.
        TabControl1.SelectedIndex = 0
    End Sub

    '表格的列（字段 sx_zd、名称 sx_mc、宽度 sx_kd），供 cjGridView.FrashGridView
    Private Function z_ColView(ByVal aCol(,) As Object) As DataView
        ' Turns the n×3 array into one row per entry. For example, {"dqrq", "日期", 90} becomes
        ' sx_zd=dqrq, sx_mc=日期 and sx_kd=90, with the width typed as Integer.
        Dim oTable As New DataTable
        oTable.Columns.Add("sx_zd") : oTable.Columns.Add("sx_mc") : oTable.Columns.Add("sx_kd", GetType(Integer))
        For n As Integer = 0 To aCol.GetUpperBound(0)
            oTable.Rows.Add(aCol(n, 0), aCol(n, 1), aCol(n, 2))
        Next
        Return oTable.DefaultView
    End Function

    Private Sub CjGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles CjGridView1.CellDoubleClick
        ' A double-click on the header row arrives with RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        Dim oRowV As DataRowView = TryCast(CjGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView)
        If oRowV Is Nothing Then Exit Sub
        ' Each reminder row carries its source record and library row in the Tmp_oWj1Row and
        ' Tmp_oWj8RowV columns, so the attachment opens without another lookup.
        claDatumBusi.OpenLjwj(CType(oRowV("Tmp_oWj1Row"), DataRow), CType(oRowV("Tmp_oWj8RowV"), DataRowView))
    End Sub

    '信息库 → 其数据表（书签 998 除外）
    Private Sub comXxk_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comXxk.SelectedIndexChanged
        ' Both dependent combos are cleared first. A failed lookup therefore leaves no stale table
        ' or field, and butAdd then refuses because comZd has no value.
        comBmc.DataSource = Nothing : comZd.DataSource = Nothing
        Dim oWj8RowV As DataRowView = z_SeleWj8RowV()
        If oWj8RowV Is Nothing Then Exit Sub
        Dim oWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV)
        If oWj5View Is Nothing Then Exit Sub
        Dim oTable As DataTable = oWj5View.ToTable(False, "bmc", "bxm")
        ' The filter is set on the copy's DefaultView, which is then bound, so the bookmark table
        ' 998 never appears in the list.
        oTable.DefaultView.RowFilter = "bmc<>'998'"
        comBmc.DisplayMember = "bxm" : comBmc.ValueMember = "bmc"
        comBmc.DataSource = oTable.DefaultView
    End Sub

    '数据表 → 其日期字段（WJ1_T..）
    Private Sub comBmc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comBmc.SelectedIndexChanged
        comZd.DataSource = Nothing
        Dim oWj8RowV As DataRowView = z_SeleWj8RowV()
        If oWj8RowV Is Nothing OrElse comBmc.SelectedValue Is Nothing Then Exit Sub
        Dim oWj1bView As DataView = claDatumBusi.GetXmTbView("wj1b", oWj8RowV, _
                "Select * From wj1b Where bmc='" & Replace(comBmc.SelectedValue.ToString, "'", "''") & "'")
        If oWj1bView Is Nothing Then Exit Sub
        Dim oTable As DataTable = oWj1bView.ToTable(False, "sx_zd", "sx_mc")
        ' Only fields whose sx_zd begins with WJ1_T are offered as date fields.
        oTable.DefaultView.RowFilter = "sx_zd LIKE 'WJ1_T%'"
        comZd.DisplayMember = "sx_mc" : comZd.ValueMember = "sx_zd"
        comZd.DataSource = oTable.DefaultView
    End Sub

    Private Function z_SeleWj8RowV() As DataRowView
        ' The numeric check guards the CInt below against a selection value that is not a library
        ' number.
        If comXxk.SelectedValue Is Nothing OrElse Not IsNumeric(comXxk.SelectedValue) Then Return Nothing
        Return claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, CInt(comXxk.SelectedValue))
    End Function

    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click
        ' comZd is filled only after a library and a table have been chosen, so a value here
        ' implies both of those combos have values too.
        If comZd.SelectedValue Is Nothing Then MessageBox.Show("请选择信息库、数据表及日期字段！", "提示") : Exit Sub
        Dim nXxkbh As Integer = CInt(comXxk.SelectedValue)
        Dim cBmc As String = comBmc.SelectedValue.ToString, cZd As String = comZd.SelectedValue.ToString
        Dim oRow As DataRow = Nothing
        ' Looks for an existing setting with the same library, table and field, so a repeated Add
        ' updates that setting instead of adding a duplicate. If several rows match, the last one
        ' wins.
        For Each oOld As DataRow In zo_SetTable.Rows
            If CInt(oOld("xxkbh")) = nXxkbh AndAlso oOld("bmc").ToString = cBmc AndAlso oOld("sx_zd").ToString = cZd Then oRow = oOld
        Next
        ' A new row joins zo_SetTable right away and is then filled in below. Nothing reaches the
        ' file until Save.
        If oRow Is Nothing Then oRow = zo_SetTable.NewRow : zo_SetTable.Rows.Add(oRow)
        oRow("xxkbh") = nXxkbh : oRow("xxkmc") = comXxk.Text
        oRow("bmc") = cBmc : oRow("bxm") = comBmc.Text
        oRow("sx_zd") = cZd : oRow("sx_mc") = comZd.Text
        oRow("tqts") = CInt(numTs.Value)
    End Sub

    Private Sub butDele_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDele.Click
        ' Removes the rows selected in the settings grid. The file changes only when Save runs.
        gridSet.z_SelectedDel()
    End Sub

    '保存设置，并按新设置重新列出待提醒的记录
    Private Sub butSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSave.Click
        ' Settings and the auto-run value are stored first, so that z_RemindWj1View recomputes
        ' from the new settings before z_ShowRemind displays the result.
        z_PutTbToFile(zo_SetTable)
        ' Converts the combo index back to a stored value: 0→0, 1→1, 2→3600. This is the inverse
        ' of the mapping done at load.
        z_PutAutoRun(New Integer() {0, 1, 3600}(comAuto.SelectedIndex))
        z_RemindWj1View()
        z_ShowRemind()
    End Sub
End Class
