'数据管理器（以默认实例 My.Forms.forFileManager 使用）
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2

Public Class forFileManager
    Inherits forFileMana_

    Public zo_SCondiView As DataView = Nothing       '当前检索条件（SCondi）
    Public zo_SCondiVie_c As DataView = Nothing      '子项目（bmc_c）的检索条件
    ''' <summary>
    ''' Total count from the first-page query. It stays 0 when the records are not paged.
    ''' </summary>
    Private zn_AllRecNu As Integer = 0               '分页时的记录总数
    Private zo_Wj1cTable As DataTable = Nothing      '已读过的附件文本（rqsj_1c, wjmc_1c, wbnr_1c）
    ''' <summary>
    ''' rqsj of the record whose attachment text was last read. Together with zo_Wj1cTable it is
    ''' reset whenever z_FrashGrid reloads the grid.
    ''' </summary>
    Private zc_Wj1cRqsj As String = ""

    ''' <summary>主界面“处理”菜单及其工具按钮，随数据管理器的打开/关闭而可用/不可用</summary>
    Private Sub z_DealMenuEnable(ByVal lEnable As Boolean)
        Dim oMain As MainMdiForm = z_MainForm()
        ' When no main window is open (for example during shutdown), the menu is left alone.
        If oMain Is Nothing Then Exit Sub
        oMain.TMDeal.Enabled = lEnable
        For Each oItem As ToolStripItem In New ToolStripItem() {oMain.TB2XSYS, oMain.TB2WJSX, oMain.TB2LJWJ, _
                oMain.TB2Delete, oMain.TB2Batch, oMain.TB2FilesOut, oMain.TB2BookMark}
            oItem.Enabled = lEnable
        Next
    End Sub

    '已打开的主界面（不经 My.Forms，以免在程序退出时新建一个）
    Private Function z_MainForm() As MainMdiForm
        For Each oForm As Form In Application.OpenForms
            If TypeOf oForm Is MainMdiForm Then Return CType(oForm, MainMdiForm)
        Next
        Return Nothing
    End Function

    Private Sub forFileManager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The wait label is created and hidden at once. Later reads show it with a message and
        ' hide it again.
        zo_WaitMess = modNoWaitMess.ShowMess("", Me)
        modNoWaitMess.NoShow(zo_WaitMess)
        ' Combo selection, page changes and attachment requests call back into this form through
        ' these delegates.
        CjXxk_FlCombo1.DelegDeliver = AddressOf z_XmFlDelegate
        CjPageOper1.zo_Deleg1 = AddressOf z_PageChan
        CjPageOper1.z_SmallSize()
        zo_FjTextView.zo_Deleg1 = AddressOf z_DelegFjText
        zo_FjTextView.z_Load()
        Dim oMain As MainMdiForm = z_MainForm()
        If oMain IsNot Nothing Then
            Me.Owner = oMain
            ' The form starts offset 40 right and 60 down from the main window. The position then
            ' goes through z_GetFormLocation before it is applied.
            Dim nLeft As Integer = oMain.Left + 40, nTop As Integer = oMain.Top + 60
            claPriPara.z_GetFormLocation(Me.Width, Me.Height, nLeft, nTop)
            Me.Location = New Point(nLeft, nTop)
        End If
    End Sub

    ''' <summary>
    ''' 打开检索记录 cSearUnique（"--NO" 为 claPubuni2 中最近使用的信息库、数据表、类别的全部记录），
    ''' 并记入检索记录菜单。不能打开时返回 False（尚未打开信息库时随后关闭本窗口）。
    ''' </summary>
    Public Function z_Open(ByVal cSearUnique As String) As Boolean
        Dim oSearRow As DataRow = Nothing, oSCondiView As DataView = Nothing
        ' "--NO" opens the current selection held in claPubuni2. z_ChecXm may substitute the first
        ' library or the first queryable table, and the corrected values are written back.
        If cSearUnique = "--NO" Then
            Dim nXxkbh As Integer = claPubuni2.CurXxkbh
            Dim cBmc As String = claPubuni2.CurBmc, cWjfl As String = claPubuni2.Curwjfl
            Dim cErr As String = z_ChecXm(nXxkbh, cBmc, cWjfl)
            If cErr <> "" Then Return z_OpenFail(cErr)
            claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = cWjfl
        End If
        ' oSearRow is expected to be filled by this call. If it is still Nothing, the open fails.
        Dim oSCondiVie_c As DataView = claDatumBusi.GetSearRecnoRow(cSearUnique, oSearRow, oSCondiView, _
                claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl, 1)
        If oSearRow Is Nothing Then Return z_OpenFail("读取检索记录有误！")
        Return z_Open(oSearRow, oSCondiView, oSCondiVie_c)
    End Function

    ''' <summary>按检索记录 oSearRow 及其条件打开</summary>
    Public Function z_Open(ByVal oSearRow As DataRow, ByVal oSCondiView As DataView, ByVal oSCondiVie_c As DataView) As Boolean
        ' Val turns non-numeric text into 0. A library number of 0 then has to pass z_ChecXm like
        ' any other.
        Dim nXxkbh As Integer = CInt(Val(oSearRow("xxkbh").ToString))
        Dim cBmc As String = oSearRow("bmc").ToString.Trim, cWjfl As String = oSearRow("wjfl").ToString.Trim
        Dim cErr As String = z_ChecXm(nXxkbh, cBmc, cWjfl)
        If cErr <> "" Then Return z_OpenFail(cErr)
        ' z_ChecXm changes its ByRef arguments when the library or table is unusable, and
        ' comparing with the search row detects that. For example, if the saved library no longer
        ' exists, nXxkbh becomes the first library, the comparison fails, and all records of the
        ' substituted table are opened with no class.
        If nXxkbh <> CInt(Val(oSearRow("xxkbh").ToString)) OrElse cBmc <> oSearRow("bmc").ToString.Trim Then
            '检索记录的信息库或数据表已不可用：打开改选的数据表的全部记录
            claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = ""
            Return z_Open("--NO")
        End If
        ' The search state must be stored before z_SetXm, because it reads zo_SearRow for the
        ' title, the sort field and bmc_c.
        zo_SearRow = oSearRow : zo_SCondiView = oSCondiView : zo_SCondiVie_c = oSCondiVie_c
        CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, 1)
        z_SetXm(nXxkbh, cBmc, cWjfl)
        Return True
    End Function

    Private Function z_OpenFail(ByVal cErr As String) As Boolean
        MessageBox.Show(cErr, "数据管理器", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        '尚未打开信息库时关闭本窗口（在调用者 OpenWjglq 结束之后）
        If Wj8RowV Is Nothing AndAlso Me.IsHandleCreated Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        Return False
    End Function

    '核查（并连接）信息库 nXxkbh 及其数据表 cBmc：信息库不存在时取第一个，数据表不可查询时取第一个可查询的；返回错误信息
    Private Function z_ChecXm(ByRef nXxkbh As Integer, ByRef cBmc As String, ByRef cWjfl As String) As String
        If modGloba2.shaWJ8_v Is Nothing OrElse modGloba2.shaWJ8_v.Count = 0 Then Return "当前‘数据集’中没有信息库！"
        If claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh) Is Nothing Then
            nXxkbh = CInt(modGloba2.shaWJ8_v(0)("xxkbh")) : cBmc = "" : cWjfl = ""
        End If
        ' Connects the library if needed. The context-menu lookup below then serves as the test
        ' that the connection works.
        modFileManager.z_ChecAutoConn(nXxkbh)
        If modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh) Is Nothing Then
            Return "不能连接信息库‘" & claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)("xxkmc").ToString.Trim & "’！"
        End If
        Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        ' The table is replaced when it is missing or when its XmQx_i is below QueryRt. Changing
        ' the table also clears the class.
        If oWj5RowV Is Nothing OrElse CInt(oWj5RowV("XmQx_i")) < XmAccessQx.QueryRt Then
            cBmc = modXxkCMStripAcce.FindBmc(XmAccessQx.QueryRt, "001,", nXxkbh) : cWjfl = ""
            If cBmc = "" Then Return "信息库中没有可查询的" & claPubuni2.cMc_Xm & "！"
        End If
        Return ""
    End Function

    '设置当前信息库、数据表、类别，读取字段设置及记录
    Private Sub z_SetXm(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        ' Everything below depends on these rows. Setting zo_FileMana_cur makes other forms, such
        ' as forFileNew, refresh this manager.
        Wj8RowV = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)
        wj5RowV = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        zc_Wjfl = cWjfl
        claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = cWjfl
        zo_FileMana_cur = Me
        z_DealMenuEnable(True)
        Me.Text = "数据管理器 － " & zo_SearRow("jsfwms").ToString.Trim
        ' The bookmark table goes through z_FrashSq, which reloads wj1b and the records itself.
        If cBmc = "998" Then
            z_FrashSq()
        Else
            wj1bView = z_GetWj1bView()
            NewGridView()
        End If
    End Sub

    '当前数据表的字段设置（去掉用户组不可访问的字段）；书签（998）的在 JL 中
    Private Function z_GetWj1bView() As DataView
        ' Zdfw_m is passed along so the returned field list can be limited to what the user group
        ' may access.
        Dim cSql As String = "Select * From wj1b Where bmc='" & wj5RowV("bmc").ToString.Trim.Replace("'", "''") & "'"
        Return claDatumBusi.GetWj1bView("wj1b", Wj8RowV, cSql, wj5RowV("Zdfw_m").ToString)
    End Function

    '选择了别的数据表或类别：打开其全部记录
    Private Sub z_XmFlDelegate(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' Ignores callbacks with no library (below 0) or an empty table code.
        If nXxkbh < 0 OrElse cBmc = "" Then Exit Sub
        claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = cWjfl
        modGlobal.shaSearUnique = "--NO"
        z_Open("--NO")
    End Sub

    '当前的排序字段：检索记录的 sortzd，没有时为布局（forXsys）中的，再没有时为数据表的 bpxzd
    Private Function z_SortZd() As String
        ' Priority order: the search row's sortzd, then the layout's sort, then the table's bpxzd.
        ' The first non-empty value wins.
        Dim cSort As String = ""
        If zo_SearRow IsNot Nothing Then cSort = zo_SearRow("sortzd").ToString.Trim
        If cSort = "" Then cSort = modFileManager.z_XsysSort(modFileManager.z_XsysKey(Wj8RowV, wj5RowV))
        If cSort = "" AndAlso wj5RowV IsNot Nothing Then cSort = wj5RowV("bpxzd").ToString.Trim
        Return cSort
    End Function

    ''' <summary>重新读取当前数据表（类别）的记录并显示在表格中（按 wj8 的 PageRecNu_n 分页）</summary>
    Public Sub NewGridView()
        If Wj8RowV Is Nothing OrElse wj5RowV Is Nothing Then Exit Sub
        ' A PageRecNu_n of 0 or non-numeric text gives 0, which means no paging.
        Dim nPageRecCount As Integer = CInt(Val(Wj8RowV("PageRecNu_n").ToString))
        zn_AllRecNu = NewGridView(1, nPageRecCount)
        ' The pager is shown only for non-bookmark tables whose total exceeds one page. For
        ' example, 250 records at 100 per page loads the pager with 250 and 100, while 80 records
        ' hides it.
        If wj5RowV("bmc").ToString.Trim = "998" OrElse nPageRecCount <= 0 OrElse zn_AllRecNu <= nPageRecCount Then
            CjPageOper1.Visible = False
        Else
            CjPageOper1.Visible = True
            CjPageOper1.z_Load(zn_AllRecNu, nPageRecCount, Me)
        End If
        z_ShowJsms()
    End Sub

    '读取第 nPageNu 页（nPageRecCount 为 0 时全部）的记录；返回第 1 页时的记录总数（不分页时为 0）
    Private Function NewGridView(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer) As Integer
        Dim nAllRecNu As Integer = 0
        Dim cBmc As String = wj5RowV("bmc").ToString.Trim
        modNoWaitMess.ShowMess("正在检索数据 ...", zo_WaitMess)
        ' The filter combines fields, table, class, class range and the search conditions.
        ' Sub-item conditions are ANDed on below, except for bookmarks.
        Dim cFilter As String = DataBase.GetWhere_sql(wj1bView, cBmc, zc_Wjfl, wj5RowV("Flfw_m").ToString, zo_SCondiView)
        If zo_SCondiVie_c IsNot Nothing AndAlso zo_SearRow IsNot Nothing AndAlso cBmc <> "998" Then
            Dim cWhere_c As String = DataBase.GetWhere_sql_c(Wj8RowV, zo_SearRow("bmc_c").ToString.Trim, zo_SCondiVie_c, cBmc)
            If cWhere_c <> "" Then cFilter &= " AND " & cWhere_c
        End If
        Dim cWj1Tb As String = If(cBmc = "998", "WJ1_998", "wj1_" & cBmc)
        If cBmc = "998" Then
            nPageRecCount = 0
        ElseIf nPageNu = 1 AndAlso nPageRecCount > 0 Then
            ' Appending "" turns a Nothing result into an empty string, which Val reads as 0.
            nAllRecNu = CInt(Val(CStr(claDatumBusi.GetXmTbScalar(Wj8RowV, "Select Count(*) From " & cWj1Tb & " Where " & cFilter) & "")))
            If nAllRecNu <= nPageRecCount Then nPageRecCount = 0
        End If
        ' First record number of the page. Page 3 at 100 per page starts at 201. With paging off,
        ' nPageRecCount is 0 and the start is always 1.
        Dim nRecStart As Integer = (nPageNu - 1) * nPageRecCount + 1
        Dim oView As DataView = claDatumBusi.GetWj1View(Wj8RowV, cWj1Tb, DataBase.Wj1FieldList(wj1bView), cFilter, z_SortZd(), nRecStart, nPageRecCount)
        ' If the read fails, an empty table with the wj1b layout is shown instead. No message
        ' appears for bookmarks.
        If oView Is Nothing Then
            If cBmc <> "998" Then MessageBox.Show("调用当前项目的数据表wj1有误。", "意外错误！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            oView = claDatumBusi.CreaTbView(DataBase.Wj1Table_new(wj1bView), "")
        End If
        ' Text nulls are turned into "" before binding, so the code that reads filenames sees a
        ' string.
        z_NullToEmpty(oView.Table)
        wj1View = oView
        z_FrashGrid()
        modNoWaitMess.NoShow(zo_WaitMess)
        Return nAllRecNu
    End Function

    ''' <summary>
    ''' Changing pages does not recount, so z_ShowJsms keeps showing the total taken from page 1.
    ''' </summary>
    Private Sub z_PageChan(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
        NewGridView(nPageNu, nPageRecCount)
        z_ShowJsms()
    End Sub

    ''' <summary>按布局（forXsys）重新生成表格的列并显示 wj1View</summary>
    Public Sub z_FrashGrid()
        ' The attachment-text cache belongs to the previous records, so it is dropped.
        zo_Wj1cTable = Nothing : zc_Wj1cRqsj = ""
        CjWj1Grid1.FrashGridView(modFileManager.z_XsysView(wj1bView, modFileManager.z_XsysKey(Wj8RowV, wj5RowV)))
        CjWj1Grid1.FrashData(wj1View, z_SortZd())
        z_FjTextShow()
    End Sub

    '检索范围、条件及记录数
    Private Sub z_ShowJsms()
        Dim cText As String = zo_SearRow("jsfwms").ToString.Trim
        Dim cJstjms As String = zo_SearRow("jstjms").ToString.Trim
        If cJstjms <> "" Then cText &= "：" & cJstjms
        ' While paging, shows the server total. Otherwise it shows the number of loaded rows.
        Dim nCount As Integer = If(CjPageOper1.Visible, zn_AllRecNu, If(wj1View Is Nothing, 0, wj1View.Count))
        labJsms.Text = cText & "    （共 " & nCount.ToString & " 条记录）"
    End Sub

    ''' <summary>重新读取‘书签’（998）：书签表尚不存在时建立，已有的书签记录按信息库中的原记录更新</summary>
    Public Sub z_FrashSq()
        If Wj8RowV Is Nothing Then Exit Sub
        ' Bookmarks are kept in a JL table named after the library number.
        Dim cTbName As String = "wj1_" & Wj8RowV("xxkbh").ToString
        Dim lSq As Boolean = wj5RowV IsNot Nothing AndAlso wj5RowV("bmc").ToString.Trim = "998"
        modNoWaitMess.ShowMess("正在刷新‘书签’...", zo_WaitMess)
        Dim oTable As DataTable = claDatumBusi.GetJlTable(cTbName, "Select * From " & cTbName)
        ' A Nothing result is taken to mean the bookmark table does not exist yet, so it is
        ' created.
        If oTable Is Nothing Then
            Dim cErr As String = claDatumBusi.CreaTb_sq(Wj8RowV)
            If cErr <> "" Then MessageBox.Show("创建‘书签’表有误！" & vbCrLf & cErr, "数据管理器", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            '建表时信息库菜单重新读取了‘书签’的数据表行（FrashFlCMStrip）
            If lSq Then wj5RowV = modXxkCMStripAcce.GetWj5RowV(CInt(Wj8RowV("xxkbh")), "998")
        Else
            z_NullToEmpty(oTable)
            ' Groups the bookmarks by their source table, so each source table is queried once
            ' with an IN list of keys.
            Dim aBmc As New List(Of String)
            For Each oRow As DataRow In oTable.Rows
                If Not aBmc.Contains(oRow("bmc").ToString.Trim) Then aBmc.Add(oRow("bmc").ToString.Trim)
            Next
            For Each cBmc As String In aBmc
                Dim aRqsj As New List(Of String)
                For Each oRow As DataRow In oTable.Select("bmc='" & cBmc.Replace("'", "''") & "'")
                    aRqsj.Add("'" & oRow("rqsj").ToString.Trim.Replace("'", "''") & "'")
                Next
                Dim oTb0 As DataTable = claDatumBusi.GetXxkTable("wj1_" & cBmc, Wj8RowV, "Select * From wj1_" & cBmc & _
                        " Where rqsj IN (" & String.Join(",", aRqsj.ToArray) & ")")
                ' If a source table cannot be read, its bookmarks are left unchanged.
                If oTb0 Is Nothing Then Continue For
                z_NullToEmpty(oTb0)
                For Each oRow0 As DataRow In oTb0.Rows
                    Dim cRqsj As String = oRow0("rqsj").ToString.Trim
                    Dim aRow_sq() As DataRow = oTable.Select("rqsj='" & cRqsj.Replace("'", "''") & "'")
                    ' Each source record updates the first bookmark row with the same rqsj.
                    If aRow_sq.Length > 0 Then claDatumBusi.UpdateRow_sq(cTbName, aRow_sq(0), oRow0, cRqsj)
                Next
            Next
        End If
        ' The grid is reloaded only when bookmarks are the table currently shown.
        If lSq AndAlso wj5RowV IsNot Nothing Then
            wj1bView = z_GetWj1bView()
            NewGridView()
        End If
        modNoWaitMess.NoShow(zo_WaitMess)
    End Sub

    '记录表中文字字段的空值改为 ""（如没有附件的记录的 filenames：AddReco_Sq 取其 Length，UpdateRow_sq 比较新旧值）
    Private Sub z_NullToEmpty(ByVal oTable As DataTable)
        For Each oCol As DataColumn In oTable.Columns
            ' Only writable text columns are touched.
            If oCol.DataType IsNot GetType(String) OrElse oCol.ReadOnly Then Continue For
            For Each oRow As DataRow In oTable.Rows
                If oRow(oCol) Is DBNull.Value Then oRow(oCol) = ""
            Next
        Next
        ' Accepts the replacements so they are not left as pending edits in the table.
        oTable.AcceptChanges()
    End Sub

#Region "当前记录：附件预览与打开"
    '表格的当前记录
    Private Function z_CurWj1Row() As DataRow
        ' Returns Nothing when there is no current grid row or it is not bound to a DataRowView.
        If CjWj1Grid1.CurrentRow Is Nothing Then Return Nothing
        Dim oRowV As DataRowView = TryCast(CjWj1Grid1.CurrentRow.DataBoundItem, DataRowView)
        If oRowV Is Nothing Then Return Nothing
        Return oRowV.Row
    End Function

    '预览当前记录的附件
    Private Sub z_FjTextShow()
        Dim oRow As DataRow = z_CurWj1Row()
        ' Records without a filenames column clear the preview.
        If oRow Is Nothing OrElse Not oRow.Table.Columns.Contains("filenames") Then
            zo_FjTextView.z_FjWindowClea2()
            Exit Sub
        End If
        zo_FjTextView.z_init(oRow("filenames").ToString, zo_WaitMess, modXxkCMStripAcce.GetXxPurpose(CInt(Wj8RowV("xxkbh"))))
    End Sub

    Private Sub CjWj1Grid1_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjWj1Grid1.CurrentCellChanged
        '附件列表仍是当前记录的（zc_Wj1cRqsj 为最后读过附件文本的记录）时不重新显示
        If zc_Wj1cRqsj <> "" AndAlso zo_FjTextView.lisFj.Items.Count > 0 AndAlso z_CurWj1Row() IsNot Nothing AndAlso z_CurWj1Row()("rqsj").ToString.Trim = zc_Wj1cRqsj Then Exit Sub
        z_FjTextShow()
    End Sub

    '双击记录：打开其附件（多个附件时选择）
    Private Sub CjWj1Grid1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles CjWj1Grid1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim oRow As DataRow = z_CurWj1Row()
        If oRow Is Nothing Then Exit Sub
        claDatumBusi.OpenLjwj(oRow, Wj8RowV)
    End Sub

    ''' <summary>cjFjTextView 的委托：6 附件文本，5 打开附件，8 打开附件所在的文件夹</summary>
    Private Function z_DelegFjText(ByVal cFjName As String, ByVal nFlag As Integer) As String
        Dim oRow As DataRow = z_CurWj1Row()
        If oRow Is Nothing OrElse Wj8RowV Is Nothing Then Return ""
        ' Any other flag does nothing and returns "". Only flag 6 returns text.
        Select Case nFlag
            Case 6
                Return z_GetFjText(oRow, cFjName)
            Case 5
                claDatumBusi.OpenLjwj(oRow, Wj8RowV, cFjName)
            Case 8
                claDatumBusi.OpenLjwj(oRow, Wj8RowV, "")
        End Select
        Return ""
    End Function

    '附件 cFjName 的文本（已读过的记在 zo_Wj1cTable 中）
    Private Function z_GetFjText(ByVal oRow As DataRow, ByVal cFjName As String) As String
        ' The cache is created on first use and lives until z_FrashGrid clears it.
        If zo_Wj1cTable Is Nothing Then
            zo_Wj1cTable = New DataTable
            zo_Wj1cTable.Columns.Add("rqsj_1c") : zo_Wj1cTable.Columns.Add("wjmc_1c") : zo_Wj1cTable.Columns.Add("wbnr_1c")
        End If
        ' Records the record being read, so CurrentCellChanged can skip rebuilding the preview for
        ' it.
        zc_Wj1cRqsj = oRow("rqsj").ToString.Trim
        Return modAppData.z_GetFjText(Wj8RowV, zo_WaitMess, oRow, zo_Wj1cTable, cFjName)
    End Function
#End Region

    '在表格中排序：记入当前检索记录（sortzd）；分页时按新的排序重新读取
    Private Sub CjWj1Grid1_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles CjWj1Grid1.Sorted
        If zo_SearRow Is Nothing OrElse CjWj1Grid1.SortedColumn Is Nothing Then Exit Sub
        Dim cCol As String = CjWj1Grid1.SortedColumn.DataPropertyName, nOrder As SortOrder = CjWj1Grid1.SortOrder
        If CjPageOper1.Visible Then
            '分页时每次重新读取，表格不记得上次的排序：同一字段再次点击时改变顺序
            Dim oOld As modSortField.struGridSort = modSortField.BpxzdToSort(z_SortZd())
            nOrder = If(String.Equals(oOld.cColName, cCol, StringComparison.OrdinalIgnoreCase) AndAlso _
                        oOld.nSortDirection = System.ComponentModel.ListSortDirection.Ascending, SortOrder.Descending, SortOrder.Ascending)
        End If
        ' The sort is written to the search row and saved. AcceptChanges leaves the row unmodified
        ' afterwards.
        zo_SearRow("sortzd") = modSortField.SortToBpxzd(cCol, nOrder)
        claDatumBusi.UpdateSortZd(zo_SearRow)
        zo_SearRow.AcceptChanges()
        ' Paged results are sorted by a new read. Unpaged results were already sorted in memory by
        ' the grid.
        If CjPageOper1.Visible Then NewGridView()
    End Sub

    Private Sub forFileManager_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        z_DealMenuEnable(False)
    End Sub
End Class
