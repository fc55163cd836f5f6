' Drives a form with two grids: a source list of records (CjGridView1 over zo_Wj1View1) and an
' output list (CjGridView2 over zo_Wj1View2). Records move between the lists through z_DvSeleMove.
' The active grid is held in zn_CurGridView and the previewed row in zn_RowPosition; these decide
' when z_FrashPrev1 reloads the attachment preview and which grid OpenLjwj reads. The output
' list's distinct WJ1_Ctx values feed the forOutTj dialog, whose chosen order is kept in
' za_Wj1Ctx. Start-up needs z_Load2 (creates zo_Wj1Row2), then z_Shown2, which calls Pre_Load once
' and then z_NewLoad with flag 1.
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2
Imports dllEvrerel_cj2.modGloba2

Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1


    '该成员在创建后才应该使用

    ''' <summary>
    ''' 检查一下前后的表结构，如果oTable2缺少oTable1中的某列，则给oTable2增加该列
    ''' </summary>
    Private Sub z_ChecTableStru(ByVal oTable1 As DataTable, ByVal oTable2 As DataTable)
        Dim loColu2 As DataColumn
        Dim lz_ColuName1 As String
        Dim lt_ColuType1 As Type
        Dim loColu1 As DataColumn
        Dim lz_ColuName2 As String
        Dim lt_ColuType2 As Type

        ' First pass adds to oTable2 each column of oTable1 it lacks; the second pass adds the
        ' reverse. Both tables end with the union of column names. A new column copies only the
        ' name and DataType, so rows already in the table hold DBNull in it.
        For Each loColu2 In oTable1.Columns
            lz_ColuName1 = loColu2.ColumnName
            If oTable2.Columns.Contains(lz_ColuName1) = False Then
                lt_ColuType1 = loColu2.DataType
                loColu1 = New DataColumn(lz_ColuName1, lt_ColuType1)
                oTable2.Columns.Add(loColu1)
            End If
        Next

        For Each loColu1 In oTable2.Columns
            lz_ColuName2 = loColu1.ColumnName
            If oTable1.Columns.Contains(lz_ColuName2) = False Then
                lt_ColuType2 = loColu1.DataType
                loColu2 = New DataColumn(lz_ColuName2, lt_ColuType2)
                oTable1.Columns.Add(loColu2)
            End If
        Next


    End Sub

    ''' <summary>
    ''' 创建用于统计的数据结构
    ''' </summary>
    Protected Sub z_wj1cCrea()
        ' Each call replaces zo_wj1cTable with a new empty table of three string columns, so any
        ' earlier rows are dropped.
        zo_wj1cTable = New DataTable

        Dim loColu1 As DataColumn
        loColu1 = New DataColumn("rqsj_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(loColu1)

        loColu1 = New DataColumn("wjmc_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(loColu1)

        loColu1 = New DataColumn("wbnr_1c", GetType(System.String))
        zo_wj1cTable.Columns.Add(loColu1)

    End Sub

    Private Sub z_FrashPrev_No()
        '将附件、内容处设置为空
        CjFjTextView1.z_init("", Nothing, XxkPurpose.BzXxk)
        ' -1 never equals a binding position, so the next click or cell change compares unequal
        ' and reloads the preview.
        zn_RowPosition = -1
        ' With no active grid, z_FrashPrev1 exits at once and neither CurrentCellChanged handler
        ' refreshes until a grid Click sets zn_CurGridView again.
        zn_CurGridView = 0
    End Sub

    Protected Sub z_FrashPrev1()
        Dim lc_FileList As String
        Dim loGridView1 As cjGridView

        Dim loDataV1 As DataView
        Dim loWj1Row As DataRowView

        ' Only one grid keeps a visibly selected row: activating one grid clears the selection of
        ' the current row in the other.
        If zn_CurGridView = 1 Then
            loDataV1 = zo_Wj1View1
            loGridView1 = CjGridView1

            If CjGridView2.CurrentRow Is Nothing = False Then
                If CjGridView2.CurrentRow.Selected = True Then
                    '清空另一个图层中的选中行
                    CjGridView2.CurrentRow.Selected = False
                End If
            End If

        ElseIf zn_CurGridView = 2 Then
            loDataV1 = zo_Wj1View2
            loGridView1 = CjGridView2

            If CjGridView1.CurrentRow Is Nothing = False Then
                If CjGridView1.CurrentRow.Selected = True Then
                    '清空另一个图层中的选中行
                    CjGridView1.CurrentRow.Selected = False
                End If
            End If
        Else
            Exit Sub
        End If

        If loDataV1 Is Nothing Then Exit Sub
        If loDataV1.Count <= 0 Then
            Exit Sub
        End If
        ' Position comes from the form's BindingContext for the view, so the grid must be bound to
        ' that same DataView through this form.
        If Me.BindingContext(loDataV1).Position < 0 Then
            Exit Sub
        End If

        zn_RowPosition = Me.BindingContext(loDataV1).Position
        loWj1Row = loDataV1(zn_RowPosition)

        ' A DBNull filenames value becomes an empty list, so the preview is cleared rather than
        ' failing.
        If loWj1Row("filenames") Is System.DBNull.Value Then
            lc_FileList = ""
        Else
            lc_FileList = loWj1Row("filenames")
        End If

        CjFjTextView1.z_init(lc_FileList, zo_WaitMess, XxkPurpose.TestXxk)
        loGridView1.Focus()

    End Sub

    ''' <summary>
    ''' 如果有附件，则打开本地附件
    ''' </summary>
    Function OpenLjwj() As Integer
        ' The result stays 1 on the early exits (no active grid, no rows, no position) and when
        ' the row has no filenames; only a caught exception returns 0.
        OpenLjwj = 1

        Dim loGridView1 As cjGridView
        If zn_CurGridView = 1 Then
            loGridView1 = CjGridView1
        ElseIf zn_CurGridView = 2 Then
            loGridView1 = CjGridView2
        Else
            loGridView1 = Nothing
        End If

        If loGridView1 Is Nothing OrElse _
        loGridView1.RowCount <= 0 OrElse _
        Me.BindingContext(loGridView1).Position < 0 Then
            Exit Function
        End If

        Try
            Dim loWj1RowV As DataRowView
            ' The grid follows zn_CurGridView, not the clicked control, so a double-click opens
            ' the row of the grid last activated by a Click. If CurrentRow is Nothing, the
            ' exception is caught and shown as a message.
            loWj1RowV = loGridView1.CurrentRow.DataBoundItem
            If loWj1RowV("filenames") IsNot System.DBNull.Value AndAlso _
                loWj1RowV("filenames").Length > 0 Then
                Dim loWj8RowV As DataRowView
                loWj8RowV = z_GetXxk_xxkbh(loWj1RowV.Row)

                claDatumBusi.OpenLjwj(loWj1RowV.Row, loWj8RowV)
            End If
        Catch ex As Exception
            OpenLjwj = 0
            MessageBox.Show(ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Function

    Private Sub z_AddCol_xxkbh(ByVal oWj1View As DataView)
        If oWj1View Is Nothing Then Exit Sub
        If oWj1View.Table.Columns.Contains("xxkbh") Then
            Exit Sub
        Else
            Dim loColu As DataColumn
            ' The column is added to the view's underlying table, so every view over that table
            ' sees it; calling again does nothing.
            loColu = New DataColumn("xxkbh", GetType(Integer))
            oWj1View.Table.Columns.Add(loColu)
        End If
    End Sub

    Private Sub z_AddxxkbhVal(ByVal nXxkbh As Integer, ByVal oWj1View As DataView)
        If oWj1View Is Nothing Then Exit Sub
        If oWj1View.Table.Columns.Contains("xxkbh") = False Then Exit Sub
        ' The view count is checked, but the loop walks oTable.Rows, so rows hidden by the view's
        ' filter get nXxkbh as well. If the view shows no rows, nothing is written even when
        ' hidden rows exist.
        If oWj1View.Count <= 0 Then Exit Sub

        Dim loWj1Row As DataRow
        For Each loWj1Row In oWj1View.Table.Rows
            loWj1Row("xxkbh") = nXxkbh
        Next

    End Sub

    ''' <summary>
    ''' 如果wj1中有xxkbh属性，则据此设置相应的 WjSetRowV1 ，否则为默认的 zo_Wj8RowV1 
    ''' </summary>
    Private Function z_GetXxk_xxkbh(ByVal oWj1Row As DataRow) As DataRowView
        Dim loWj8RowV As DataRowView
        ' Falls back to zo_Wj8RowV1 when the column is absent or the row's xxkbh is DBNull; a
        ' value present is passed to GetWj8RowV unchanged.
        If oWj1Row.Table.Columns.Contains("xxkbh") AndAlso _
        oWj1Row("xxkbh") Is System.DBNull.Value = False Then
            loWj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, oWj1Row("xxkbh"))
        Else
            loWj8RowV = zo_Wj8RowV1
        End If
        Return loWj8RowV
    End Function

    Private Function z_GetWj1Ctx_arr(ByVal oWj1Table As DataTable) As String()
        Dim lz_WjContext() As String
        lz_WjContext = Nothing

        ' An empty or missing table returns Nothing without consulting za_Wj1Ctx, so
        ' z_GetWj1Ctx_arr2 always receives a non-null array.
        If oWj1Table Is Nothing OrElse _
        oWj1Table.Rows.Count <= 0 Then
            Return lz_WjContext
        End If

        Dim lc_WjContext As String
        Dim loWj1Row As DataRow

        Dim ln_CountArr As Integer
        ' Values are trimmed and kept once each, in first-seen order. For example, rows "A", "B ",
        ' "A" give {"A","B"}. ReDim Preserve grows the array by one per new value.
        For Each loWj1Row In oWj1Table.Rows
            lc_WjContext = loWj1Row("WJ1_Ctx").Trim
            If lz_WjContext Is Nothing Then
                ReDim Preserve lz_WjContext(0)
                lz_WjContext(0) = lc_WjContext
            Else
                If Array.IndexOf(lz_WjContext, lc_WjContext) >= 0 Then
                    Continue For
                End If

                ln_CountArr = lz_WjContext.Length
                ReDim Preserve lz_WjContext(ln_CountArr)
                lz_WjContext(ln_CountArr) = lc_WjContext
            End If
        Next

        ' za_Wj1Ctx is the order saved from the last forOutTj edit; when set, the distinct values
        ' are re-sorted to follow it.
        If za_Wj1Ctx Is Nothing Then
            Return lz_WjContext
        Else
            Return z_GetWj1Ctx_arr2(lz_WjContext, za_Wj1Ctx)
        End If

    End Function

    Private Function z_GetWj1Ctx_arr2(ByVal aWj1Ctx1() As String, ByVal aWj1Ctx_px() As String) As String()
        Dim laWj1Ctx As String()
        laWj1Ctx = Nothing
        Dim lnIndx2 As Integer
        lnIndx2 = 0
        'aWj1Ctx1为无序的真实数组， aWj1Ctx_px为外部传入的排序数组
        '现以第一个数组为蓝本排序
        Dim lnIndx1_px As Integer
        Dim lnIndx1 As Integer
        ' Example: actual {"C","A","B"} and order {"B","X","C"}. "B" is found and emitted, "X" is
        ' skipped, then "C" is emitted, giving {"B","C"} and leaving actual as {"","A",""}.
        For lnIndx1_px = 0 To aWj1Ctx_px.Length - 1
            lnIndx1 = Array.IndexOf(aWj1Ctx1, aWj1Ctx_px(lnIndx1_px))
            If lnIndx1 >= 0 Then
                ReDim Preserve laWj1Ctx(lnIndx2)
                laWj1Ctx(lnIndx2) = aWj1Ctx_px(lnIndx1_px)
                lnIndx2 = lnIndx2 + 1
                ' Blanking marks the entry as used. Because arrays are references, this change is
                ' visible in the array the caller passed.
                aWj1Ctx1(lnIndx1) = ""
            End If
        Next

        '下面处理aWj1Ctx1中剩余的有序部分
        For lnIndx1 = 0 To aWj1Ctx1.Length - 1
            If aWj1Ctx1(lnIndx1) = "" Then
                Continue For
            End If
            ReDim Preserve laWj1Ctx(lnIndx2)
            laWj1Ctx(lnIndx2) = aWj1Ctx1(lnIndx1)
            lnIndx2 = lnIndx2 + 1
        Next

        Return laWj1Ctx
    End Function

    Private Sub panSourFilt_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panSourFilt.SizeChanged

    End Sub

    Private Sub panOutTj_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panOutTj.SizeChanged

    End Sub
    Private Sub butSourFilt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSourFilt.Click

        Dim lc_SearchRt As String
        ' An empty string from z_SearchFile means nothing to report; any other text is shown as a
        ' warning.
        lc_SearchRt = Me.z_SearchFile
        If lc_SearchRt <> "" Then
            MessageBox.Show(lc_SearchRt, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    Private Sub butOutSele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOutSele.Click
        Me.z_OutSeleSet()
    End Sub

    Private Sub butOutTj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOutTj.Click
        If zo_Wj1View2 Is Nothing OrElse zo_Wj1View2.Count <= 0 Then
            MessageBox.Show("‘输出栏’中没有记录！", "提示")
            texOutTj.Text = ""
            Exit Sub
        Else
            'forOutTj 是一个模式窗体，在本窗体上处理其关闭事件，不利于后续工作
            Dim laWj1Ctx() As String
            ' The list is built from the whole underlying table, not only the rows the view shows.
            laWj1Ctx = z_GetWj1Ctx_arr(zo_Wj1View2.Table)

            Dim lo_For1 As forOutTj
            lo_For1 = New forOutTj(zo_Wj1View2, laWj1Ctx)
            lo_For1.ShowDialog()

            ' The dialog's properties are read before Dispose, because ShowDialog leaves the form
            ' undisposed.
            texOutTj.Text = lo_For1.zc_Note

            '保存修改内容
            If lo_For1.zl_Changed = True Then
                ' The saved order is used by the next z_GetWj1Ctx_arr call. AcceptChanges commits
                ' the dialog's edits to the table, and zl_Wj1View2Changed records that the output
                ' list was modified.
                za_Wj1Ctx = lo_For1.z_GetWj1CtxArray
                zo_Wj1View2.Table.AcceptChanges()
                If zl_Wj1View2Changed = False Then
                    zl_Wj1View2Changed = True
                End If
            End If

            lo_For1.Dispose()
        End If
    End Sub

    Private Sub butOutSel_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) _
                Handles butOutSel.Click
        ' The four move buttons differ only in direction and in the last argument: 0 for the
        ' Sel/Del buttons and 1 for the All buttons. Out buttons move from view 1 to view 2; Del
        ' buttons move from view 2 to view 1.
        Me.z_DvSeleMove(CjGridView1, zo_Wj1View1, zo_Wj1View2, 0)
    End Sub

    Private Sub butOutAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOutAll.Click
        Me.z_DvSeleMove(CjGridView1, zo_Wj1View1, zo_Wj1View2, 1)
    End Sub

    Private Sub butDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDel.Click
        Me.z_DvSeleMove(CjGridView2, zo_Wj1View2, zo_Wj1View1, 0)
    End Sub

    Private Sub butDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelAll.Click
        Me.z_DvSeleMove(CjGridView2, zo_Wj1View2, zo_Wj1View1, 1)
    End Sub

    Private Sub CjGridView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjGridView1.Click
        '若当前行发生变化时，此事件早于 CurrentCellChanged 事件，这会使CurrentCellChanged早于Click，
        'CurrentCellChanged 事件中已经响应过变化了，此时无须重复执行其他事件了。
        'CjGridView 已将CurrentCellChanged事件中的回调函数转移到本地事件上（仅事件前移1步）
        If zo_Wj1View1 Is Nothing OrElse zo_Wj1View1.Count <= 0 Then
            Exit Sub
        End If

        If Me.BindingContext(zo_Wj1View1).Position < 0 Then
            Exit Sub
        End If

        ' This skips a second reload when CurrentCellChanged has already refreshed the same row of
        ' the same grid. Click is the only handler here that switches the active grid.
        If zn_CurGridView = 1 AndAlso _
        Me.BindingContext(zo_Wj1View1).Position = zn_RowPosition Then
            Exit Sub
        End If

        zn_CurGridView = 1
        z_FrashPrev1()

    End Sub

    Private Sub CjGridView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjGridView2.Click
        If zo_Wj1View2 Is Nothing OrElse zo_Wj1View2.Count <= 0 Then
            Exit Sub
        End If

        If Me.BindingContext(zo_Wj1View2).Position < 0 Then
            Exit Sub
        End If

        If zn_CurGridView = 2 AndAlso _
        Me.BindingContext(zo_Wj1View2).Position = zn_RowPosition Then
            Exit Sub
        End If

        zn_CurGridView = 2
        z_FrashPrev1()

    End Sub

    Protected Sub CjGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjGridView1.DoubleClick, _
    CjGridView2.DoubleClick
        ' One handler serves both grids; the return value is ignored because OpenLjwj already
        ' reports failures itself.
        Me.OpenLjwj()
    End Sub

    Private Sub CjGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjGridView1.CurrentCellChanged
        ' An empty view clears the preview and resets the active grid to none.
        If zo_Wj1View1 Is Nothing OrElse zo_Wj1View1.Count <= 0 Then
            z_FrashPrev_No()
            Exit Sub
        End If
        ' Only the already-active grid refreshes on a cell change, and only when the bound
        ' position differs from the previewed row.
        If zn_CurGridView = 1 AndAlso _
        CjGridView1.CurrentCell Is Nothing = False AndAlso _
        zn_RowPosition <> Me.BindingContext(zo_Wj1View1).Position Then
            z_FrashPrev1()
        End If

    End Sub

    Private Sub CjGridView2_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjGridView2.CurrentCellChanged
        If zo_Wj1View2 Is Nothing OrElse zo_Wj1View2.Count <= 0 Then
            z_FrashPrev_No()
            Exit Sub
        End If
        If zn_CurGridView = 2 AndAlso _
        CjGridView2.CurrentCell Is Nothing = False AndAlso _
        zn_RowPosition <> Me.BindingContext(zo_Wj1View2).Position Then
            z_FrashPrev1()
        End If

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ' Right-aligns the buttons 6 pixels inside Panel1. Example: with Panel1 400 wide and
        ' buttons 80 wide, butOutAll.Left is 314 and butOutSel.Left is 234.
        butOutAll.Left = SplitContainer1.Panel1.Width - butOutAll.Width - 6
        butOutSel.Left = butOutAll.Left - butOutSel.Width

    End Sub

    ''' <summary>
    ''' 主要处理zo_Wj1Row2 以及wbnr_1c,bmc_1c
    ''' </summary>
    Private Sub z_Load2()
        '若bylms字段为1表示不采用多卷模式，改模式下取消二级树型
        If "10100000".Substring(4, 1) = "1" Then
            butMultSel.Visible = False
            SpliXxkFl.Panel2Collapsed = True
        End If

        ' Fills the template combo before the form is shown, preselecting zc_IntYbFile when it is
        ' among the files.
        Me.z_ComTestModInt(zc_IntYbFile)

        Dim lo_wj1Table As DataTable
        lo_wj1Table = DataBase.Wj1BaseTable
        Dim lc_SortSele As String
        lc_SortSele = ""
        ' zo_Wj1Row2 must exist before z_Shown2: z_NewLoad reads its bmc and Wjfl, and z_FrashBz
        ' reads its wjzy.
        zo_Wj1Row2 = DataBase.Wj1NewRow(lo_wj1Table, lc_SortSele)
        zo_Wj1Row2("rqsj") = modUniqueId.UniqueStr


    End Sub

    Private Sub z_Shown2()
        If zn_IntXxkbh2 = -1 Then
            '如果未指定XXK,则采用曾使用过的XXK（如果有的话）
            zn_IntXxkbh2 = modXxkCMStripAcce.GetXxkbh(XxkPurpose.BzXxk)
        End If
        Call modFileManager.z_ChecAutoConn(zn_IntXxkbh2)

        Dim lc_PassBmc As String
        lc_PassBmc = "001,998,999,"
        ' An empty zc_IntBmc2, or one listed in lc_PassBmc, is replaced by FindBmc. Example: "998"
        ' makes "998," found at index 4.
        If zc_IntBmc2 = "" OrElse lc_PassBmc.IndexOf(zc_IntBmc2 & ",") >= 0 Then
            zc_IntBmc2 = modXxkCMStripAcce.FindBmc(2, lc_PassBmc, zn_IntXxkbh2)
        End If

        Call Pre_Load(zn_IntXxkbh2, zc_IntBmc2, zc_IntWjfl2)

        ' After Pre_Load, the values are taken back from the combo, which may differ from those
        ' requested, so later calls use what the combo holds.
        If CjXxk_FlCombo1.XmFl_CMStrip Is Nothing Then
            zn_IntXxkbh2 = -1
            zc_IntBmc2 = ""
            zc_IntWjfl2 = ""
        Else
            zn_IntXxkbh2 = CjXxk_FlCombo1.XmFl_CMStrip.zn_xxkbh
            zc_IntBmc2 = CjXxk_FlCombo1.Bmc
            zc_IntWjfl2 = CjXxk_FlCombo1.Wjfl

        End If

        '创建和修改时，初始化分类combo
        Call z_NewLoad(zn_IntXxkbh2, zc_IntBmc2, zc_IntWjfl2, 1)

        Call z_FrashBz(zo_Wj1Row2("wjzy"))

        Call SxForeColorSet()
        Call cjPanel1Scroll()
        Call z_PutBtVal()

    End Sub

    ''' <summary>
    ''' 处理Combo使用模板
    ''' </summary>
    Private Sub z_ComTestModInt(ByVal cYbName As String)
        Dim cDir As String
        cDir = shaDataConllPath & "\TestMod"
        ' When the folder is missing it is copied from the default model folder. If that source is
        ' missing too, the list comes back empty and the combo stays empty.
        If IO.Directory.Exists(cDir) = False Then
            z_CopyTestMod(cDir)
        End If

        Dim lz_TestMod() As String
        lz_TestMod = modFileSystem.GetRelaFiles(cDir)

        '创建combo
        If Not lz_TestMod Is Nothing AndAlso lz_TestMod.Length > 0 Then
            ' AddRange appends to existing items, so a second call would list each template twice.
            comTestMod.Items.AddRange(lz_TestMod)
            Dim nIndx As Integer

            ' Exact match against the relative file names; when there is no match the first
            ' template is selected.
            nIndx = Array.IndexOf(lz_TestMod, cYbName)
            If nIndx >= 0 Then
                comTestMod.SelectedIndex = nIndx
            Else
                comTestMod.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' 拷贝 model_sdf 目录到ltj中
    ''' </summary>
    Private Sub z_CopyTestMod(ByVal cDir_targ As String)
        Dim cDir_sour As String = Global.dllEvrerel_cj.modGlobal.shaDefaultPath & "\model_sdf\_ModDataGroup\TestMod"

        If IO.Directory.Exists(cDir_sour) Then
            modFileSystem.FileSysOperation(cDir_sour, cDir_targ, DatumOperDetail.cmCopy, True)
        End If

    End Sub

    Private Sub z_XmFlDelegate(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' The combo's own nFlag is ignored; flag 0 lets z_NewLoad take its shortcut when only the
        ' wjfl changed.
        z_NewLoad(nXxkbh, cBmc, cWjfl, 0)
    End Sub

    Private Sub z_CjXxk_FlComboLoad(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        ' The last argument 2 is passed through unchanged to the combo's z_Load2.
        CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, 2)

    End Sub

    ''' <summary>
    ''' 仅能初始化一次
    ''' </summary>
    Protected Sub Pre_Load(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        '设置一个控件，用于输入和修改标准文件
        zo_DhtmlEdit = New cjDhtmlBrowse
        ' Each call creates another editor and adds it to panBz, which is why Pre_Load must run
        ' only once.
        zo_DhtmlEdit.butMax.Visible = False
        zo_DhtmlEdit.z_Load(1)   '修改文件，且禁止另存为命令
        zo_DhtmlEdit.z_Load2(Me, cjDhtmlBrowse.enuPareForm.for_NewFile)
        panBz.Controls.Add(zo_DhtmlEdit)
        zo_DhtmlEdit.Dock = DockStyle.Fill
        ' Lets pending window messages run so the docked editor is laid out before the combo is
        ' loaded.
        Application.DoEvents()

        ' The delegate is assigned before the combo is loaded, so it is in place for any callback
        ' the combo raises.
        CjXxk_FlCombo1.DelegDeliver = AddressOf z_XmFlDelegate

        Call z_CjXxk_FlComboLoad(nXxkbh, cBmc, cWjfl)

        '前2个字段为70（作为输入卷时，可编写标准和发布标准）
        zo_Wj5RowV2 = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        Call z_BottButsLoca()

    End Sub

    ''' <summary>
    ''' 涉及对外围体制的控制，要用函数Pre_Load的执行作为先决条件
    ''' </summary>
    Protected Sub z_NewLoad(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' With flag 1 (first load from z_Shown2), a negative nXxkbh disables the controls and
        ' leaves zo_Wj1Row2 untouched.
        If nFlag = 1 Then
            '2011-05-07 因为从menuStrip插入新文件时，会调用本函数，当题库不可用时，使menuStrip变红
            If nXxkbh < 0 Then
                zo_Wj5RowV2 = Nothing
                CtrlEnabledSet(False)
                Exit Sub
            End If
        End If

        Dim lc_Bmc As String
        lc_Bmc = zo_Wj1Row2("bmc").Trim
        ' Shortcut for later calls: when zo_Wj8RowV2 has the same xxkbh and the row's bmc equals
        ' cBmc, only wjfl is updated. Example: xxkbh 5 with bmc "A" to 5 with "A" jumps to z_80; 5
        ' to 6 falls through to a full reload.
        If nFlag <> 1 Then
            If zo_Wj8RowV2 Is Nothing = False Then
                If zo_Wj8RowV2("xxkbh") <> nXxkbh Then

                ElseIf lc_Bmc = cBmc Then
                    GoTo z_80
                End If
            End If
        End If

        zo_Wj5RowV2 = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        ' When no wj5 row is found, the method exits before z_80, so wjfl is not updated.
        If zo_Wj5RowV2 Is Nothing Then
            CtrlEnabledSet(False)
            Exit Sub
        End If

        ' zo_Wj8RowV2 is fetched again only when it is missing or belongs to another xxkbh.
        If zo_Wj8RowV2 Is Nothing OrElse _
        zo_Wj8RowV2("xxkbh") <> nXxkbh Then
            zo_Wj8RowV2 = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        End If

        '改变标识地址，否则wj1中的不能同时保存
        If lc_Bmc <> cBmc Then
            zo_Wj1Row2("bmc") = cBmc
        End If

        ' CtrlSet_0 relies on zo_Wj5RowV2 being non-null, which the check above ensures.
        Call CtrlSet_0()
z_80:
        Dim lc_Wjfl As String
        lc_Wjfl = zo_Wj1Row2("Wjfl").Trim
        If lc_Wjfl <> cWjfl Then
            zo_Wj1Row2("wjfl") = cWjfl
        End If

    End Sub

    ''' <summary>
    ''' 当从 wj5_v 中取得行信息后，反映到控件上，同时也需和 wjgz中的信息联合起作用
    ''' </summary>
    Protected Sub CtrlSet_0()
        ' Reads wjdjallow_i and bylms from zo_Wj5RowV2, so it must run after z_NewLoad or Pre_Load
        ' has set that row.
        CjWjdj1.z_Load(zo_Wj5RowV2("wjdjallow_i"), zo_Wj5RowV2("bylms"))
        Dim lb_enabled As Boolean

        ' SxCtrlLocate supplies the initial enabled state; CtrlEnabledSet may change it and
        ' returns the result. The returned value is not used further here.
        lb_enabled = SxCtrlLocate()

        lb_enabled = CtrlEnabledSet(lb_enabled)

        z_ChiXmSet()
    End Sub

End Class
