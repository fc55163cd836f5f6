' Drives the first stage of the test-paper form. The constructor reads saved entry parameters. On
' load, the form wires the pager and attachment-viewer delegates. z_SearchFile shows a search
' dialog and adopts its search row and condition views, reloading zo_Wj8RowV1 when the library
' number changes. It then calls z_GetWj1View, which builds a filter and fetches one page into
' zo_Wj1View1 through NewGridView; the pager fetches later pages through z_DelegPageOper and
' z_PageChan. z_DvSeleMove copies rows between zo_Wj1View1 and zo_Wj1View2, and FormClosing writes
' the entry parameters back only when they differ from those read at start.
Imports dllEvrerel_cj.cjGridView
Imports dllEvrerel_cj.forWordTest_Enum
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modOffice
Imports dllEvrerel_cj.modFileOper
Imports dllEvrerel_cj.cjControl
Imports dllEvrerel_cj2.modBaseData
Imports dllEvrerel_cj.modSortField
Imports dllEvrerel_cj.modTreeView
Imports System.IO
Imports dllEvrerel_cj2.modSearCds

Imports dllEvrerel_cj.modAppData
Imports dllEvrerel_cj.DataBase
Imports dllEvrerel_cj.modFileSystem
Imports dllEvrerel_cj.cjTabCtrl
Imports dllEvrerel_cj.modSysMent
Imports dllEvrerel_cj.modSeleSort
Imports dllEvrerel_cj.modEvrerelFunc
Imports dllEvrerel_cj.cjPageOper
Imports System.Runtime.InteropServices

Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1
    ''' <summary>
    ''' Row index into the view chosen by zn_CurGridView, read by z_DelegFunc1; z_DvSeleMove resets
    ''' it to -1 after a move.
    ''' </summary>
    Dim zn_RowPosition As Integer = -1  '记录集数组当前指针
    ''' <summary>
    ''' 1 makes z_DelegFunc1 read zo_Wj1View1 and 2 makes it read zo_Wj1View2; any other value makes
    ''' it return an empty string.
    ''' </summary>
    Dim zn_CurGridView As Integer = 0
    ''' <summary>
    ''' Taken from the Zdfw_m column of the wj5 row in z_GetWj1View and passed to GetWhere_sql when
    ''' building the filter.
    ''' </summary>
    Dim zc_Flfw_m1 As String = ""

    ''' <summary>
    ''' The Int fields hold what z_GetIntPara read at start; FormClosing compares the current values
    ''' against them to decide whether to save.
    ''' </summary>
    Protected zn_IntXxkbh2 As Integer = -1  '入口检索信息库编号
    Protected zc_IntBmc2 As String = ""  '入口检索信息库的表名
    Protected zc_IntWjfl2 As String = ""
    ''' <summary>
    ''' "--NO" is used as the unique key when nothing was saved and no search row exists yet.
    ''' </summary>
    Protected zc_IntUnique As String = "--NO"
    Protected zc_IntYbFile As String = "" '入口指定的开启的wdk模板文件名

    ''' <summary>
    ''' zn_IntIgnorForm keeps the value read at start, while zn_IgnorForm is the working copy read
    ''' in Shown and saved at close.
    ''' </summary>
    Dim zn_IntIgnorForm As String = 0
    Dim zn_IgnorForm As String = 0
    ''' <summary>
    ''' Both temporary paths sit under shaDataConllPath and are passed to FileSysOperation on every
    ''' completed close.
    ''' </summary>
    Private zc_TmpTargPath_fj As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Tmp_TargPath"
    ''' <summary>
    ''' Set to True by every row move in z_DvSeleMove.
    ''' </summary>
    Private zl_Wj1View2Changed As Boolean = False
    Private zc_TmpTarg_pre As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Tmp_Targ_pre"

    Public zn_OpenId As Integer = 0

    ''' <summary>
    ''' Holds the answer file's name without its extension.
    ''' </summary>
    Public conDaAn As String = IO.Path.GetFileNameWithoutExtension("答案.doc")
    Public Sub New()
        InitializeComponent()

        ' Runs before the form is shown because it may resize the form and it sets zn_IgnorForm,
        ' which Shown reads.
        z_GetIntPara()
        ' While zo_Wj1bView_tk is Nothing, NewGridView fetches nothing and returns 0.
        zo_Wj1bView_tk = z_CreaWj1bView_tk()
    End Sub
    Private Sub forWordTest_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.HelpProvider1.SetHelpKeyword(Me, "76")
        ' This wait-message object is reused by NewGridView and the attachment delegates to show
        ' and hide progress text.
        zo_WaitMess = dllEvrerel_cj.modNoWaitMess.ShowMess("", Me)

        z_wj1cCrea()
        ' Page changes travel z_DelegPageOper, then z_PageChan, then NewGridView with nFlag 1.
        CjPageOper1.zo_Deleg1 = AddressOf z_DelegPageOper

        ' The delegate is assigned before z_Load so the viewer can call z_DelegFunc1 from then on.
        CjFjTextView1.zo_Deleg1 = AddressOf z_DelegFunc1
        CjFjTextView1.z_Load()
        '*** 为了防止误删除附件
        CjFjTextView1.butFjMana.Enabled = False
        CjFjTextView1.butMax.Enabled = False

        radTesResu.Checked = True
        CjPageOper1.z_SmallSize()
        CjPageOper1.Left = 2

        z_CtrlsBuju_bc()
    End Sub
    Private Sub forWordTest_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        ' A saved value of 0 opens the selection step automatically once the form appears; any
        ' other value skips it.
        If zn_IgnorForm = 0 Then
            z_OutSeleSet()
        End If
    End Sub
    ''' <summary>
    ''' Reads the library number, bmc and wjfl from zo_SearRow and stores wjfl in zc_Wjfl for the
    ''' filter builders. If GetWj5RowV returns Nothing, it exits before fetching, leaving zc_Flfw_m1
    ''' and the grid unchanged.
    ''' </summary>
    Private Sub z_GetWj1View()
        Dim nXxkbh As Integer = zo_SearRow.Item("xxkbh")
        Dim cBmc As String = zo_SearRow.Item("bmc").Trim
        Dim cWjfl As String = zo_SearRow.Item("wjfl").Trim
        zc_Wjfl = cWjfl
        Call z_ChecAutoConn(Me.zo_Wj8RowV1.Row)
        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then Exit Sub
        zc_Flfw_m1 = oWj5RowV.Item("Zdfw_m").Trim
        NewGridView()

    End Sub

    Private Sub NewGridView()
        ' The page size comes from PageRecNu_n of the current library row; page 1 is requested
        ' with nFlag 0 so the grid columns are rebuilt.
        Dim nPageRecCount As Integer = zo_Wj8RowV1("PageRecNu_n")
        Dim nAllRecNu As Integer = NewGridView(1, nPageRecCount, 0)
        Call Me.PageShowSet(nAllRecNu, nPageRecCount)
    End Sub
    ''' <summary>
    ''' Builds the filter, counts matches only for page 1 with a non-zero page size, then fetches
    ''' one page. Returns that count, or 0 when no count was taken.
    ''' </summary>
    Private Function NewGridView(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer, ByVal nFlag As Integer) As Integer
        Dim nAllRecNu As Integer = 0
        If zo_Wj1bView_tk Is Nothing Then Return nAllRecNu
        dllEvrerel_cj.modNoWaitMess.ShowMess("正在检索数据 ...", zo_WaitMess)
        Dim cBmc As String = zo_SearRow.Item("Bmc").Trim
        Dim cWj1Tb As String = "wj1_" & cBmc
        Dim cFilter As String
        Dim cFzdlist As String = dllEvrerel_cj.DataBase.Wj1FieldList(zo_Wj1bView_tk)
        Dim cSort As String = zo_SearRow("sortzd").ToString.Trim

        Dim nRecStart As Integer
        ' Table "001" uses the delimited condition text from GetWhere_jh and GetHbjsCount; other
        ' tables use an SQL WHERE clause and a Count(*) query.
        If cBmc = "001" Then
            cFilter = GetWhere_jh() '*** 为了不用存储过程才采取这样的编程方式(已改为采用存储过程)
            If nPageNu = 1 AndAlso nPageRecCount <> 0 Then
                nAllRecNu = claDatumBusi.GetHbjsCount(zo_Wj8RowV1, cFilter)
                ' When all matches fit in one page, the page size becomes 0, so everything is
                ' fetched in one call. For example, 35 matches with a page size of 50 gives
                ' nPageRecCount 0 and nRecStart 1.
                If nAllRecNu <= nPageRecCount Then
                    nPageRecCount = 0
                End If
            End If
        Else
            cFilter = GetWhere_sql(Me.zo_Wj1bView_tk, cBmc, Me.zc_Wjfl, zc_Flfw_m1, zo_SCondiView)
            '*** 20080718检索条件添加组合检索信息库的检索条件
            Dim strWhe_c As String = ""
            If zo_SCondiVie_c IsNot Nothing AndAlso zo_SearRow IsNot Nothing Then
                Dim cBmc_c As String = zo_SearRow.Item("bmc_c").Trim()
                ' Conditions from the combined library are appended with AND only when
                ' GetWhere_sql_c returns non-empty text.
                strWhe_c = GetWhere_sql_c(zo_Wj8RowV1, cBmc_c, zo_SCondiVie_c, cBmc)
                If strWhe_c <> "" Then
                    cFilter &= " AND " & strWhe_c
                End If
            End If

            If nPageNu = 1 AndAlso nPageRecCount <> 0 Then
                ' For "998" no count runs, so nAllRecNu stays 0. That is never above the page
                ' size, so the page size drops to 0 and all rows load at once.
                If cBmc <> "998" Then
                    Dim cSql As String = "Select Count(*) From " & cWj1Tb & " Where " & cFilter
                    nAllRecNu = claDatumBusi.GetXmTbScalar(zo_Wj8RowV1, cSql)
                End If
                If nAllRecNu <= nPageRecCount Then
                    nPageRecCount = 0
                End If
            End If
        End If
        ' For page 3 with 20 rows per page, the start is 41; with a page size of 0 the start is
        ' always 1.
        nRecStart = (nPageNu - 1) * nPageRecCount + 1

        zo_Wj1View1 = claDatumBusi.GetWj1View(zo_Wj8RowV1, cWj1Tb, cFzdlist, cFilter, cSort, nRecStart, nPageRecCount)
        If zo_Wj1View1 Is Nothing Then
            MessageBox.Show("调用当前项目的数据表wj1有误。", "意外错误！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            zn_wj1ViewCount = 0
        Else
            ' The xxkbh column and temporary fields are added before the grid refresh so the grid
            ' sees them.
            Call z_AddCol_xxkbh(Me.zo_Wj1View1)
            zn_wj1ViewCount = zo_Wj1View1.Count
            Wj1TempFd_add(Me.zo_Wj1View1.Table)

            z_FrashGridView1(nFlag)
        End If
        ' The wait message is hidden on both the failure and success paths.
        dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)
        Return nAllRecNu
    End Function
    ''' <summary>
    ''' nFlag 0 rebuilds the columns from zo_Wj1bView_tk; nFlag 1 (paging) only reloads the data.
    ''' </summary>
    Private Sub z_FrashGridView1(ByVal nFlag As Integer)
        Dim cSort As String = zo_SearRow("sortzd").ToString.Trim
        If nFlag = 0 Then
            CjGridView1.FrashGridView(zo_Wj1bView_tk)
        End If
        CjGridView1.FrashData(zo_Wj1View1, cSort)

    End Sub

    ''' <summary>
    ''' Builds line-separated text: zc_Wjfl first, then one line per condition with its fields
    ''' joined by "~,~". A loop stops at the first row whose jstj is not above 0. For example, wjfl
    ''' "A" plus a condition 1, X, =, 5 and an empty jsnr2 gives "A", CRLF, "1~,~X~,~=~,~5~,~".
    ''' </summary>
    Protected Function GetWhere_jh() As String '*** 20081030将wenjjl.getwhere_sql()中的相同代码合并到本函数
        Dim cFgf_jh As String = "~,~"
        Dim cFgf_h As String = vbCrLf

        Dim cWher As String = zc_Wjfl.Trim
        If zo_SCondiView IsNot Nothing AndAlso zo_SCondiView.Count > 0 Then
            For Each oSCondiRowV As DataRowView In zo_SCondiView
                If Not (oSCondiRowV.Item("jstj") > 0) Then
                    Exit For '*** 从属以下封套内的检索条件操作必须依次成立才继续
                End If
                cWher = cWher & cFgf_h & GetWhere2(oSCondiRowV, cFgf_jh)
            Next
        End If

        If zo_SCondiVie_c IsNot Nothing AndAlso zo_SCondiVie_c.Count > 0 Then
            ' When combined-library conditions exist, a lone separator line and an empty line are
            ' placed before them.
            cWher = cWher & cFgf_h & cFgf_jh '*** 为了使得下一个封套检索条件操作于前一个封套，而使用"or"进行组合
            cWher = cWher & cFgf_h & ""
            For Each oSCondiRowV As DataRowView In zo_SCondiVie_c
                If Not (oSCondiRowV.Item("jstj") > 0) Then
                    Exit For
                End If
                cWher = cWher & cFgf_h & GetWhere2(oSCondiRowV, cFgf_jh)
            Next
        End If
        Return cWher
    End Function


    Protected Function GetWhere2(ByVal oSCondiRowV As DataRowView, ByVal cFgf As String) As String
        Dim cWher As String

        ' The five columns are trimmed and joined in fixed order, so a reader of the text must
        ' split on the same separator; a DBNull column becomes empty text.
        cWher = oSCondiRowV.Item("jstj").ToString.Trim() & cFgf & _
            oSCondiRowV.Item("jszd").ToString.Trim() & cFgf & _
            oSCondiRowV.Item("jsgx").ToString.Trim() & cFgf & _
            oSCondiRowV.Item("jsnr1").ToString.Trim() & cFgf & _
            oSCondiRowV.Item("jsnr2").ToString.Trim
        Return cWher

    End Function

    '在向表内添加记录时，对字段BMC进行更新
    Protected Sub UpdateBmc(ByVal oWj1Table As DataTable, ByVal cBmc As String)
        ' Only rows whose bmc differs are rewritten, and AcceptChanges then makes the new values
        ' current rather than pending edits.
        Dim cFilter As String = "bmc<>'" & cBmc & "'"
        Dim oRows() As DataRow = oWj1Table.Select(cFilter)
        If oRows IsNot Nothing AndAlso oRows.Length > 0 Then
            For nCount = 0 To oRows.Length - 1
                oRows(nCount)("bmc") = cBmc
            Next
            oWj1Table.AcceptChanges()
        End If
    End Sub

    ''' <param name="nAllRecCount">记录集内记录条数</param>
    Protected Sub PageShowSet(ByVal nAllRecCount As Integer, ByVal nPageRecCount As Integer)
        ' The pager is hidden for "998", for a page size of 0, or when fewer records exist than
        ' one page. Since NewGridView already zeroes the page size when everything fits, 20
        ' records at 20 per page also hide it.
        If zo_SearRow.Item("Bmc").Trim = "998" OrElse nPageRecCount = 0 OrElse nAllRecCount < nPageRecCount Then
            CjPageOper1.Visible = False
        Else
            CjPageOper1.Visible = True
            Me.CjPageOper1.z_Load(nAllRecCount, nPageRecCount, Me)
        End If
    End Sub

    ''' <summary>
    ''' Called by the pager; nFlag 1 keeps the current columns, and the returned count is discarded.
    ''' </summary>
    Public Sub z_PageChan(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
        NewGridView(nPageNu, nPageRecCount, 1)
    End Sub
    ''' <summary>
    ''' Entry 0 is the library number, 1 bmc, 2 wjfl, 3 the unique key, 4 the template file, 5 the
    ''' ignore flag, and 6 and 7 the width and height. With fewer than 4 entries nothing is read,
    ''' and Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub z_GetIntPara()
        Dim za_Para() As String = Nothing
        za_Para = dllEvrerel_cj2.claPriPara.z_Get_WordTest()
        If za_Para IsNot Nothing AndAlso za_Para.Length >= 4 Then
            zn_IntXxkbh2 = Val(za_Para(0))
            zc_IntBmc2 = za_Para(1)
            zc_IntWjfl2 = za_Para(2)
            zc_IntUnique = za_Para(3)
            If za_Para.Length >= 5 Then
                zc_IntYbFile = za_Para(4)
            End If
            If za_Para.Length >= 6 Then
                zn_IntIgnorForm = Val(za_Para(5))
                zn_IgnorForm = zn_IntIgnorForm
            End If
            If za_Para.Length >= 8 Then
                Dim nWidth As Integer = Val(za_Para(6))
                Dim nHeigth As Integer = Val(za_Para(7))
                ' The size is applied only when z_GetFormSize returns True.
                If dllEvrerel_cj2.claPriPara.z_GetFormSize(nWidth, nHeigth) Then
                    Me.Width = nWidth
                    Me.Height = nHeigth
                End If
            End If
        End If
    End Sub

    Private Sub z_CtrlsBuju_bc()
        ' A scale below 110 leaves the layout untouched.
        If dllEvrerel_cj.modGlobal.shaSysSizeLarge < 110 Then Exit Sub
        SplitContainer2.SplitterDistance = SplitContainer2.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100
        SplitContainer4.SplitterDistance = SplitContainer4.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100

        Dim nRealSize As Integer = SplitContainer7.Width - SplitContainer7.SplitterDistance
        ' For example, a scale of 125 with a 200 px right panel gives 50, so the splitter moves
        ' left 50 px and the right panel grows to 250.
        Dim nExpWide As Integer = nRealSize * (dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100.0# - 1)
        SplitContainer7.SplitterDistance = SplitContainer7.SplitterDistance - nExpWide

        nRealSize = SplitContainer8.Width - SplitContainer8.SplitterDistance
        nExpWide = nRealSize * (dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100.0# - 1)
        SplitContainer8.SplitterDistance = SplitContainer8.SplitterDistance - nExpWide


        Dim nWidth As Integer = SpliForm1.SplitterDistance
        ' The left panel grows by 70% of the scale excess: 300 px at 125 gives 300 × 0.25 × 0.7 =
        ' 52.5, stored as 52.
        Dim nExpWide2 As Integer = nWidth * (dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100.0# - 1) * 0.7
        SpliForm1.SplitterDistance = SpliForm1.SplitterDistance + nExpWide2
        butMultSel.Top = SpliXxkFl.Height - butMultSel.Height - 1

        nWidth = CjSplitCont2.Height - CjSplitCont2.SplitterDistance
        nExpWide = nWidth * (dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100.0# - 1)
        CjSplitCont2.SplitterDistance = CjSplitCont2.SplitterDistance - nExpWide
        ' SplitContainer6 shifts by the amount computed from CjSplitCont2's lower panel, not from
        ' its own size.
        SplitContainer6.SplitterDistance = SplitContainer6.SplitterDistance - nExpWide
    End Sub
    Private Sub forWordTest_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A confirmation appears only when closing with Cancel while butConfirm is enabled. Any
        ' rows in zo_Wj1View2 count as a change without calling z_Changed.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel AndAlso butConfirm.Enabled Then
            Dim Bl_changed As Boolean
            If zo_Wj1View2 IsNot Nothing AndAlso zo_Wj1View2.Count > 0 Then
                Bl_changed = True
            Else
                Bl_changed = z_Changed()
            End If
            If Bl_changed Then '*** 尚未进行发布操作
                Dim oDiag As DialogResult = _
                    MessageBox.Show("取消当前编辑，并关闭窗口？", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                If oDiag <> Windows.Forms.DialogResult.OK Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        ' Uses the same layout z_GetIntPara reads; entries 5 to 7 are always filled.
        Dim za_Para(7) As String
        za_Para(5) = zn_IgnorForm.ToString
        za_Para(6) = Me.Width.ToString
        za_Para(7) = Me.Height.ToString

        ' zo_Wj8RowV2 exists only after the second tab has loaded. Parameters are saved only if
        ' one of entries 0 to 5 differs from the start values, so a size change alone is not
        ' written.
        If zo_Wj8RowV2 IsNot Nothing Then
            za_Para(0) = zo_Wj8RowV2.Item("xxkbh").ToString
            za_Para(1) = zo_Wj5RowV2.Item("bmc").Trim
            za_Para(2) = zo_Wj1Row2.Item("wjfl").Trim
            If zo_SearRow Is Nothing Then
                za_Para(3) = zc_IntUnique
            Else
                za_Para(3) = zo_SearRow.Item("uniquekey").Trim()
            End If
            za_Para(4) = comTestMod.Text

            If Val(za_Para(0)) = zn_IntXxkbh2 AndAlso za_Para(1) = zc_IntBmc2 AndAlso za_Para(2) = zc_IntWjfl2 AndAlso za_Para(3) = zc_IntUnique AndAlso za_Para(4) = zc_IntYbFile AndAlso Val(za_Para(5)) = zn_IntIgnorForm Then
            Else
                dllEvrerel_cj2.claPriPara.z_Put_WordTest(za_Para)
            End If

        ElseIf Val(za_Para(5)) <> zn_IntIgnorForm Then
            za_Para(0) = zn_IntXxkbh2.ToString
            za_Para(1) = zc_IntBmc2
            za_Para(2) = zc_IntWjfl2
            za_Para(3) = zc_IntUnique
            za_Para(4) = zc_IntYbFile
            dllEvrerel_cj2.claPriPara.z_Put_WordTest(za_Para)
        End If

        FileSysOperation(zc_TmpTargPath_fj)
        FileSysOperation(zc_TmpTarg_pre)
    End Sub


    Private Sub CjTabCtrl1_SelectedIndexChanged(sender As System.Object, ByVal e As System.EventArgs) Handles CjTabCtrl1.SelectedIndexChanged
        Dim nIndex As Integer = CjTabCtrl1.SelectedIndex
        ' The first visit to tab 1 loads the second stage once, because zo_Wj8RowV2 is still
        ' Nothing then.
        Select Case nIndex
            Case 0
                butPre.Enabled = False
                butNext.Enabled = True
            Case 1
                butPre.Enabled = True
                butNext.Enabled = False
                If zo_Wj8RowV2 Is Nothing Then
                    z_Load2()
                    z_Shown2()
                End If
        End Select
    End Sub

    Private Sub butPre_Click(sender As System.Object, ByVal e As System.EventArgs) Handles butPre.Click
        ' Setting SelectedIndex raises SelectedIndexChanged, which updates both buttons and may
        ' load tab 1.
        CjTabCtrl1.SelectedIndex = CjTabCtrl1.SelectedIndex - 1
    End Sub

    Private Sub butNext_Click(sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        CjTabCtrl1.SelectedIndex = CjTabCtrl1.SelectedIndex + 1
    End Sub

    Private Sub butOpen_Click(sender As System.Object, ByVal e As System.EventArgs) Handles butOpen.Click
        Dim cTestModPath As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\TestMod"
        dllEvrerel_cj2.modOpenFile.OpenFileID(cTestModPath, ProcessWindowStyle.Normal)
    End Sub

    Private Sub z_DelegPageOper(ByVal nCurNum As Integer, ByVal nPageRecCount As Integer)
        z_PageChan(nCurNum, nPageRecCount)
    End Sub

    ''' <summary>
    ''' cjFjTextView("附加上下文.txt", 5或6)时，返回：该附件或文本框对应的具体内容
    ''' </summary>
    ''' <param name="cFjName"></param>
    ''' <param name="nFlag">1-查看附件；2-添加附件
    ''' 3-删除附件；4-关闭窗口；
    ''' 5-转化模板；6-加载模板；7-删除模板
    ''' 8-生成相关联的文件；</param>
    ''' 是复制文件名，“附加上下文.txt”是生成的文本文件名
    Private Function z_DelegFunc1(ByVal cFjName As String, ByVal nFlag As Integer) As String
        Dim cFjFile As String = ""
        If nFlag <= 1 Then Return cFjFile
        If nFlag = 5 OrElse nFlag = 6 Then

            Dim oWj1RowV As DataRowView
            Dim oWj1View As DataView
            If zn_CurGridView = 1 Then
                oWj1View = zo_Wj1View1
            ElseIf zn_CurGridView = 2 Then
                oWj1View = zo_Wj1View2
            Else
                oWj1View = Nothing
            End If

            If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
                Return cFjFile
            End If
            oWj1RowV = oWj1View.Item(zn_RowPosition)

            Dim oXxkRowV As DataRowView = z_GetXxk_xxkbh(oWj1RowV.Row)
            If nFlag = 5 Then
                Dim cFilenames As String
                ' A DBNull filenames value is treated as empty text.
                If oWj1RowV.Item("filenames") Is DBNull.Value Then
                    cFilenames = ""
                Else
                    cFilenames = oWj1RowV.Item("filenames")
                End If
                Dim dLm_sj As DateTime = FilenamesToTime(cFjName, cFilenames)
                cFjFile = z_GetPreviewFile(oXxkRowV, zo_WaitMess, oWj1RowV.Row, cFjName, dLm_sj)
            Else
                cFjFile = z_GetFjText(oXxkRowV, zo_WaitMess, oWj1RowV.Row, zo_wj1cTable, cFjName)
            End If
        ElseIf nFlag = 7 Then

        ElseIf nFlag = 8 Then
            OpenLjwj()

        End If

        Return cFjFile
    End Function

    ''' <summary>
    ''' Returns empty text on success or cancel, or a message when the search is rejected. When the
    ''' library changes, z_TxmcArr must return an array, otherwise the dialog's data is not adopted.
    ''' </summary>
    Private Function z_SearchFile() As String
        Dim cSearMess As String = ""
        Dim cUniqueKey As String
        If zo_SearRow Is Nothing Then
            cUniqueKey = zc_IntUnique
        Else
            cUniqueKey = zo_SearRow.Item("uniquekey").Trim
        End If

        Dim oForSearFile As New forSearchFile(cUniqueKey, dllEvrerel_cj2.claPubuni2.CurXxkbh, dllEvrerel_cj2.claPubuni2.CurBmc, dllEvrerel_cj2.claPubuni2.Curwjfl)
        oForSearFile.ShowDialog()

        '从检索窗口返回的数据
        Dim nXxkbh As Integer
        Dim oWj8RowV As DataRowView
        Dim bol_ChangedXxkbh As Boolean '*** 20080702检索时是否更换了信息库
        If oForSearFile.DialogResult = Windows.Forms.DialogResult.OK Then
            nXxkbh = oForSearFile.zo_SearRow.Item("xxkbh")
            '*** 20090302检索后可能不进行更新系统重要数据
            If zo_Wj8RowV1 Is Nothing OrElse zo_Wj8RowV1("xxkbh") <> nXxkbh Then
                oWj8RowV = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, nXxkbh)
                za_Txmc = claDatumBus_tk.z_TxmcArr(oWj8RowV)
                If za_Txmc Is Nothing Then
                    oForSearFile.Dispose()
                    Return "当前选择的信息库不是‘题库’，故操作无效！"
                End If
            End If
            Me.zo_SearRow = oForSearFile.zo_SearRow
            Me.zo_SCondiView = oForSearFile.zo_SCondiView
            Me.zo_SCondiVie_c = oForSearFile.zo_SCondiVie_c
        Else
            oForSearFile.Dispose()
            Return cSearMess
        End If
        oForSearFile.Dispose()

        ' On a library change, zo_wj1cTable is cleared and zo_Wj8RowV1 is reloaded before
        ' z_GetWj1View, which reads both.
        If zo_Wj8RowV1 IsNot Nothing AndAlso zo_Wj8RowV1("xxkbh") = zo_SearRow.Item("xxkbh") Then
            bol_ChangedXxkbh = False
        Else
            bol_ChangedXxkbh = True
            zo_wj1cTable.Rows.Clear()
            zo_Wj8RowV1 = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, zo_SearRow.Item("xxkbh"))
        End If

        '*** 20090302取消了发布公文
        z_GetWj1View()
        If zo_Wj1bView_tk Is Nothing OrElse zo_Wj1bView_tk.Count <= 0 Then
            z_FrashPrev_No()
            Return "‘检索范围’设置无效！"
        End If

        Dim cJsfwms As String = zo_SearRow.Item("Jsfwms").trim
        Dim cJstjms As String = zo_SearRow.Item("Jstjms").trim
        ' The description shows Jsfwms alone, or combined with Jstjms through GetJsms_jh.
        If cJstjms = "" Then
            texSourFilt.Text = cJsfwms
        Else
            texSourFilt.Text = GetJsms_jh(cJsfwms, cJstjms)
        End If

        ' zo_Wj1View2 is created only once, so later searches keep its rows.
        If zo_Wj1View2 Is Nothing AndAlso zo_Wj1View1 IsNot Nothing Then
            z_CreaWj1View(zo_Wj1View1, zo_Wj1View2, CjGridView2)
        End If

        If zo_Wj1View1 Is Nothing OrElse zo_Wj1View1.Count <= 0 Then
            z_FrashPrev_No()
        Else
            ' Called with a dummy sender to refresh the preview for the grid's current row.
            Call CjGridView1_Click(New Object(), New EventArgs())
        End If

        Return cSearMess
    End Function

    ''' <summary>
    ''' Clone copies the table's columns without rows, so the new view matches the source schema.
    ''' ByRef stores the new view in the caller's field, and the source sort is converted through
    ''' DvSortToBpxzd.
    ''' </summary>
    Private Sub z_CreaWj1View(ByRef oWj1View_mod As DataView, ByRef oWj1View_new As DataView, ByVal oGridView As dllEvrerel_cj.cjGridView)
        oGridView.FrashGridView(zo_Wj1bView_tk)
        Dim oWj1Table_new As DataTable = oWj1View_mod.Table.Clone
        oWj1View_new = claDatumBusi.CreaTbView(oWj1Table_new, "")
        Call z_AddCol_xxkbh(oWj1View_new)
        Dim cSortField As String = DvSortToBpxzd(oWj1View_mod.Sort)
        oGridView.FrashData(oWj1View_new, cSortField)
    End Sub

    ''' <summary>
    '''   将oGridView_out中的选定行，复制到oWj1View_in中
    ''' </summary>
    ''' <param name="oGridView_out"></param>
    ''' <param name="oWj1View_out"></param>
    ''' <param name="oWj1View_in"></param>
    ''' <param name="nFlag">1-移出全部记录；2-移出选中的记录</param>
    ''' <remarks></remarks>
    Private Sub z_DvSeleMove(ByVal oGridView_out As dllEvrerel_cj.cjGridView, ByVal oWj1View_out As DataView, ByVal oWj1View_in As DataView, ByVal nFlag As Integer)
        ' nFlag 1 moves every row; otherwise only grid-selected rows move, and an empty selection
        ' shows a hint instead.
        If oWj1View_out Is Nothing Then Exit Sub
        If oWj1View_out.Count <= 0 Then Exit Sub
        Dim oWj1RowV_sele As DataRowView
        Dim oView_sele As DataView
        Dim oWj1Row_new As DataRow
        If nFlag = 1 Then
            oView_sele = oWj1View_out
        Else
            oView_sele = z_GetSeleDtView(oWj1View_out, oGridView_out)
            If oView_sele Is Nothing OrElse oView_sele.Count <= 0 Then
                MessageBox.Show("没有选中记录！" & _
                                vbCrLf & vbCrLf & "注：移动鼠标到指定记录，按左键选中该记录，同时按住[Shift]键可连选，同时按住[Ctrl]键可跳选。" & vbCrLf, _
                                "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If
        ' Only when the target has an xxkbh column is a missing xxkbh filled from zo_Wj8RowV1.
        Dim bol_Changed As Boolean = oWj1View_in.Table.Columns.Contains("xxkbh")

        For Each oWj1RowV_sele In (oView_sele)
            ' A row whose rqsj already exists in the target is not copied, but it is still removed
            ' from the source below.
            If z_HasRqsj(oWj1View_in.Table, oWj1RowV_sele.Item("rqsj").ToString.Trim) Then
                Continue For
            End If
            oWj1Row_new = oWj1View_in.Table.NewRow
            Call RowDataCopy(oWj1Row_new, oWj1RowV_sele.Row, "")

            oWj1View_in.Table.Rows.Add(oWj1Row_new)
            If bol_Changed AndAlso oWj1Row_new("xxkbh") Is DBNull.Value Then
                oWj1Row_new("xxkbh") = zo_Wj8RowV1("xxkbh")
            End If
        Next
        oWj1View_in.Table.AcceptChanges()

        If oWj1View_out.Equals(zo_Wj1View1) Then
            ' The cell-change handler is detached while rows are removed and reattached
            ' afterwards.
            RemoveHandler oGridView_out.CurrentCellChanged, AddressOf CjGridView1_CurrentCellChanged
        ElseIf oWj1View_out.Equals(zo_Wj1View2) Then
            RemoveHandler oGridView_out.CurrentCellChanged, AddressOf CjGridView2_CurrentCellChanged
        End If

        If nFlag = 1 Then '*** 移出全部记录
            oWj1View_out.Table.Clear()
            oWj1View_out.Table.AcceptChanges()
        Else '*** 移出部分记录
            oGridView_out.z_SelectedDel()
        End If

        If oWj1View_out.Equals(zo_Wj1View1) Then
            AddHandler oGridView_out.CurrentCellChanged, AddressOf CjGridView1_CurrentCellChanged
        ElseIf oWj1View_out.Equals(zo_Wj1View2) Then
            AddHandler oGridView_out.CurrentCellChanged, AddressOf CjGridView2_CurrentCellChanged
        End If

        ' Removed rows invalidate the stored position, so the position, preview and grid
        ' selections are all cleared.
        zn_RowPosition = -1
        Call z_FrashPrev_No()

        If CjGridView1.CurrentRow IsNot Nothing Then
            CjGridView1.CurrentRow.Selected = False
        End If
        If CjGridView2.CurrentRow IsNot Nothing Then
            CjGridView2.CurrentRow.Selected = False
        End If

        If zl_Wj1View2Changed = False Then
            zl_Wj1View2Changed = True
        End If
        If texOutTj.Text <> "" Then texOutTj.Text = ""
    End Sub

    Private Function z_HasRqsj(ByVal oWj1Table As DataTable, ByVal cRqsj As String) As Boolean
        ' Returns True when at least one row in the table has the given rqsj.
        Dim cFilter As String = "rqsj='" & cRqsj & "'"
        Dim oRows() As DataRow = oWj1Table.Select(cFilter)
        If oRows Is Nothing OrElse oRows.Length <= 0 Then
            Return False
        End If
        Return True
    End Function

End Class
