'数据管理器布局：当前数据表显示的字段、其顺序和列宽及排序字段（保存为私用参数，下次打开时使用；排序另记入当前检索记录）
Imports dllEvrerel_cj
Imports dllEvrerel_cj2

Public Class forXsys
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' The file manager form that supplies the field views and the grid's current column widths,
    ''' and that is redrawn when the layout is confirmed.
    ''' </summary>
    Private zo_FileMana As forFileManager
    ''' <summary>
    ''' za_Zd and za_Width stay index-aligned with the lisZd items. Every add, move and reload
    ''' changes all three together, so one lisZd index reads both lists.
    ''' </summary>
    Private za_Zd As New List(Of String)         'lisZd 各项的字段
    Private za_Width As New List(Of Integer)     'lisZd 各项的列宽
    ''' <summary>
    ''' Index-aligned with the comSort items. Index 0 holds "", so choosing it saves no sort.
    ''' </summary>
    Private za_SortZd As New List(Of String)     'comSort 各项的字段（第 0 项为不排序）
    ''' <summary>
    ''' Set while the code itself changes lisZd or numWidth, so their change handlers do not run or
    ''' write values back in the middle of the change.
    ''' </summary>
    Private zl_Loading As Boolean

    Private Sub forXsys_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Uses the current file manager instance when there is one, and the default form instance
        ' otherwise.
        zo_FileMana = TryCast(forFileMana_.zo_FileMana_cur, forFileManager)
        If zo_FileMana Is Nothing Then zo_FileMana = My.Forms.forFileManager
        If zo_FileMana.Wj8RowV Is Nothing OrElse zo_FileMana.wj5RowV Is Nothing OrElse zo_FileMana.wj1bView Is Nothing Then
            MessageBox.Show("没有打开‘数据管理器’！", "提示") : Me.Close() : Exit Sub
        End If
        Me.Text = "数据管理器布局 － " & zo_FileMana.wj5RowV("bxm").ToString.Trim
        z_LoadList(False)
        Dim cSortZd As String = zo_FileMana.zo_SearRow("sortzd").ToString.Trim
        ' The sort comes from the current search record first, and falls back to the sort saved
        ' with the layout.
        If cSortZd = "" Then cSortZd = modFileManager.z_XsysSort(modFileManager.z_XsysKey(zo_FileMana.Wj8RowV, zo_FileMana.wj5RowV))
        Dim oSort As modSortField.struGridSort = modSortField.BpxzdToSort(cSortZd)
        comSort.Items.Add("（不排序）") : za_SortZd.Add("")
        For Each oRowV As DataRowView In zo_FileMana.wj1bView
            comSort.Items.Add(oRowV("sx_mc").ToString.Trim) : za_SortZd.Add(oRowV("sx_zd").ToString.Trim)
        Next
        ' The lookup ignores case. A sort field that is not in the list gives -1, which the next
        ' line turns into index 0 (no sort). An empty sort column matches index 0 directly.
        Dim nSort As Integer = za_SortZd.FindIndex(Function(c) String.Equals(c, oSort.cColName, StringComparison.OrdinalIgnoreCase))
        comSort.SelectedIndex = Math.Max(nSort, 0)
        ' Descending is shown only when a real field was matched, that is an index above 0.
        chkDesc.Checked = (nSort > 0 AndAlso oSort.nSortDirection = System.ComponentModel.ListSortDirection.Descending)
    End Sub

    '列出字段：先为显示的（按布局的顺序，列宽取表格中的），后为不显示的；lDefault 时按字段设置的顺序全部显示
    Private Sub z_LoadList(ByVal lDefault As Boolean)
        zl_Loading = True
        lisZd.Items.Clear() : za_Zd.Clear() : za_Width.Clear()
        Dim oWj1bView As DataView = zo_FileMana.wj1bView
        Dim oShow As DataView = oWj1bView
        ' Without lDefault, only the fields of the saved layout are listed first, in the layout's
        ' order. With lDefault, every field is listed in field-setting order.
        If Not lDefault Then oShow = modFileManager.z_XsysView(oWj1bView, modFileManager.z_XsysKey(zo_FileMana.Wj8RowV, zo_FileMana.wj5RowV))
        For Each oRowV As DataRowView In oShow
            z_AddItem(oRowV, True, lDefault)
        Next
        ' Fields not listed yet are added unchecked, with their configured width rather than the
        ' grid width.
        For Each oRowV As DataRowView In oWj1bView
            If Not za_Zd.Contains(oRowV("sx_zd").ToString.Trim) Then z_AddItem(oRowV, False, True)
        Next
        If lisZd.Items.Count > 0 Then lisZd.SelectedIndex = 0
        zl_Loading = False
        ' Selection changes during the rebuild were ignored, so the width box is synced once here.
        z_ShowWidth()
    End Sub

    Private Sub z_AddItem(ByVal oRowV As DataRowView, ByVal lShow As Boolean, ByVal lDefault As Boolean)
        Dim cZd As String = oRowV("sx_zd").ToString.Trim
        ' Blank field names and fields already listed are skipped, which keeps za_Zd free of
        ' duplicates.
        If cZd = "" OrElse za_Zd.Contains(cZd) Then Exit Sub
        ' Val gives 0 for non-numeric text. Outside default mode the grid column width wins. Then
        ' 100 replaces any width that is not positive, and the result is clamped to 30–600. For
        ' example, a grid width of 800 gives 600, and 0 gives 100.
        Dim nWidth As Integer = CInt(Val(oRowV("sx_kd").ToString))
        If Not lDefault AndAlso zo_FileMana.CjWj1Grid1.Columns.Contains(cZd) Then nWidth = zo_FileMana.CjWj1Grid1.Columns(cZd).Width
        If nWidth <= 0 Then nWidth = 100
        za_Zd.Add(cZd) : za_Width.Add(Math.Min(Math.Max(nWidth, 30), 600))
        lisZd.Items.Add(oRowV("sx_mc").ToString.Trim & "（" & cZd & "）", lShow)
    End Sub

    Private Sub z_ShowWidth()
        Dim n As Integer = lisZd.SelectedIndex
        numWidth.Enabled = n >= 0
        If n < 0 Then Exit Sub
        ' Stops numWidth_ValueChanged from writing the shown value straight back to za_Width.
        zl_Loading = True
        numWidth.Value = za_Width(n)
        zl_Loading = False
    End Sub

    Private Sub lisZd_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lisZd.SelectedIndexChanged
        If Not zl_Loading Then z_ShowWidth()
    End Sub

    Private Sub numWidth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numWidth.ValueChanged
        If zl_Loading OrElse lisZd.SelectedIndex < 0 Then Exit Sub
        za_Width(lisZd.SelectedIndex) = CInt(numWidth.Value)
    End Sub

    '选中的字段上移（nStep = -1）或下移（1）
    Private Sub z_Move(ByVal nStep As Integer)
        Dim n As Integer = lisZd.SelectedIndex, n2 As Integer = lisZd.SelectedIndex + nStep
        ' Moving the first item up or the last item down changes nothing.
        If n < 0 OrElse n2 < 0 OrElse n2 >= lisZd.Items.Count Then Exit Sub
        ' RemoveAt shifts the selection and raises SelectedIndexChanged while the three lists are
        ' out of step, so the handlers are held off.
        zl_Loading = True
        Dim oItem As Object = lisZd.Items(n), lChecked As Boolean = lisZd.GetItemChecked(n)
        Dim cZd As String = za_Zd(n), nWidth As Integer = za_Width(n)
        lisZd.Items.RemoveAt(n) : za_Zd.RemoveAt(n) : za_Width.RemoveAt(n)
        lisZd.Items.Insert(n2, oItem) : za_Zd.Insert(n2, cZd) : za_Width.Insert(n2, nWidth)
        ' The reinserted item does not keep its check state, so it is restored here.
        lisZd.SetItemChecked(n2, lChecked)
        lisZd.SelectedIndex = n2
        zl_Loading = False
    End Sub

    Private Sub butUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butUp.Click
        z_Move(-1)
    End Sub

    Private Sub butDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDown.Click
        z_Move(1)
    End Sub

    Private Sub butDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDefault.Click
        z_LoadList(True)
    End Sub

    '保存布局，排序改变时记入检索记录；数据管理器按新的布局显示
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim aXsys As New List(Of String)
        For n As Integer = 0 To za_Zd.Count - 1
            ' Each shown field becomes "field:width" in list order. For example, WJ1_C01 at width
            ' 120 gives "WJ1_C01:120". The list order is the column order that gets saved.
            If lisZd.GetItemChecked(n) Then aXsys.Add(za_Zd(n) & ":" & za_Width(n).ToString)
        Next
        If aXsys.Count = 0 Then
            MessageBox.Show("至少要显示一个字段！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
        End If
        ' A SelectedIndex of -1 is treated as index 0, the empty field.
        Dim cSort As String = modSortField.SortToBpxzd(za_SortZd(Math.Max(comSort.SelectedIndex, 0)), _
                                                       If(chkDesc.Checked, SortOrder.Descending, SortOrder.Ascending))
        ' The sort is stored as one extra "#:" entry after the field entries.
        If cSort <> "" Then aXsys.Add("#:" & cSort)
        claPriPara.z_PutArr(modFileManager.z_XsysKey(zo_FileMana.Wj8RowV, zo_FileMana.wj5RowV), aXsys.ToArray)
        Dim oSearRow As DataRow = zo_FileMana.zo_SearRow
        ' Only a changed sort, compared ignoring case, is written to the search record and makes
        ' the grid view be rebuilt. Otherwise the grid is only refreshed with the new layout.
        If Not String.Equals(cSort, oSearRow("sortzd").ToString.Trim, StringComparison.OrdinalIgnoreCase) Then
            oSearRow("sortzd") = cSort
            claDatumBusi.UpdateSortZd(oSearRow)
            ' After the database update the row is marked unchanged, so it is not left as a
            ' pending edit.
            oSearRow.AcceptChanges()
            zo_FileMana.NewGridView()
        Else
            zo_FileMana.z_FrashGrid()
        End If
        z_close(1)
    End Sub
End Class
