' Main window of the application, driving startup, the background library linking, reminders and
' shutdown. Load reads the connection settings, sets which menus are visible and restores the
' window layout. Shown loads the wj8 table into shaWJ8_v, checks registration and then starts a
' background thread that links each library label in Panel1. That thread uses Invoke to run
' z_AddXmFlLink on the UI thread, where each library's category menu is attached to the matching
' item of shaXxkFlCMStrip. Timer1 waits for the shared zl_AsyncXxkLink flag before its reminder
' work, and closing saves settings and runs automatic backups for every library row.
Imports SchoolAll.modToolStrip
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll.modCheckOpenFj
Imports SchoolAll.claDatumBusi
Imports SchoolAll.modXxkCMStripCrea
Imports System.IO

Public Class MainMdiForm
    Public zo_WaitMess As Label
    ''' <summary>
    ''' Shared flag, set False by z_ShowXxkNew when linking starts and True again only by
    ''' z_EndXxkLink. Timer1_Tick does no reminder work while it is False.
    ''' </summary>
    Private Shared zl_AsyncXxkLink As Boolean = True '正在异步连接ACCESS
    ''' <summary>
    ''' Holds the linking thread so that z_ShowXxkNew can refuse to start a second one while this
    ''' one is still alive.
    ''' </summary>
    Public zo_AsyncThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Matches z_AddXmFlLink so the linking thread can pass it to Me.Invoke and have it run on the
    ''' UI thread.
    ''' </summary>
    Private Delegate Function AddXmFlLinkDelegate(ByVal oLabel_a As cjLabel_a, ByVal nFlag As Integer) As claXmFlCMStrip

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        M3PackTable.Visible = False : TB3PackTable.Visible = False
        M4Report.Visible = False : ToolStripSeparator7.Visible = False

        '－－－－－－－－－ 99-06-12 定制相应模块 －－－－－－－－－－
        If "10100000".Substring(3, 1) = "1" Then : M2LJWJ.Visible = False : TB2LJWJ.Visible = False : End If
        ' Each test reads one character of the flag string, and a "1" hides a menu item together
        ' with its toolbar twin. With the literal as written, positions 3, 5 and 6 all hold "0",
        ' so these items stay visible.
        If "10100000".Substring(5, 1) = "1" Then : M3XxkTools.Visible = False : TB3XxkTools.Visible = False : End If
        If "10100000".Substring(6, 1) = "1" Then : M2BookMark.Visible = False : TB2BookMark.Visible = False : End If
        '－－－－－－－－－－ 99-06-12 定制 ArtWEB 结束 －－－－－－－－－－

    End Sub

    Private Sub MainMdiForm_Load(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles Me.Load

        ' The order matters: the connection must be read before the menus are set, and the menus
        ' before z_Load builds the window. If GetDataConll fails, the form closes before anything
        ' else is touched.
        shaInsideVersion = Enums.InsideVersion.cj
        shaSysSizeLarge = z_SysSizeLarge(butClose, 30)
        Dim shaMenuSet As String()
        Dim isTrue As Boolean

        isTrue = GetDataConll() : If isTrue = False Then Me.Close() : Exit Sub

        '－－－－－－－－　中学教科研　－－－－－－－－
        shaMenuSet = claPriPar_a.z_GetSystemSe_b()

        z_MenuSet(shaMenuSet)

        '－－－－－－－－－－－ Windows 的版本信息，主要供 Windows Vista/7 的权限Admin/User判断 －－－－－－－－－
        Dim nOSVersion As Integer = Val(My.Computer.Info.OSVersion.Substring(0, 1))
        ' Only the leading character of the OS version string is read, so "6.1..." gives 6. Just
        ' when that digit is below 6 is the user asked to quit if not an administrator, and
        ' answering Yes closes the form.
        If nOSVersion < 6 Then
            ' XP 及 2003 或早于此的操作系统
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = False Then
                Dim d1 As DialogResult
                d1 = MessageBox.Show("当前操作系统的用户，不是具有完全操作权限的‘管理员组’用户，操作本软件时可能由于‘权限’不够而出现故障，建议更换到‘管理员’用户后，再启动本软件！" & vbCrLf & _
                                vbCrLf & "是否退出（关闭）本软件？", "提示：", MessageBoxButtons.YesNo)
                If d1 = DialogResult.Yes Then
                    Me.Close() : Exit Sub
                End If
            End If
        End If
        '－－－－－－－－－－－－－－－－－－－－－－－－

        z_Load()

        '－－－－－－－ 若是小屏幕，则作相应布局 －－－－－－－－－
        z_CtrlsBuju_bc()


    End Sub


    Public Sub z_Load()

        ' InitPropValue must run before any claPubuni2 property is read below, because caption,
        ' toolbar, size and picture all come from it.
        claPubuni2.InitPropValue()

        '－－－－－－－－－－－－－ 信息库分类别菜单 － 名称设置 －－－－－－－－－－－－－
        z_XxkFl_mc()

        Me.Text = claPubuni2.MainCaption & " - [" & shaDataConllName & "]"

        ToolStripSet1(ToolStrip1, claPubuni2.MainToolStrip)

        Dim ShowPos As Point
        Dim mainScreen As System.Drawing.Rectangle

        '－－－－－－－－－－－－ 主界面 正常显示方式 －－－－－－－－－－－－
        If claPubuni2.MainWindowState = 0 Then
            Me.Width = claPubuni2.MainWidth
            Me.Height = claPubuni2.MainHeight
            ShowPos = New Point(0, 0)
            mainScreen = Screen.GetWorkingArea(ShowPos)

            If mainScreen.Height > Me.Height Then
                Me.Top = Int((mainScreen.Height - Me.Height) / 2)
            Else
                Me.Top = 0
            End If
            If mainScreen.Width > Me.Width Then
                Me.Left = Int((mainScreen.Width - Me.Width) / 2)
            Else
                Me.Left = 0
            End If
            '－－－－－－－－－－－－ 主界面 最大化显示方式 －－－－－－－－－－－－
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

        z_ContrResize()

        '--------------- 加载 Panel1 的背景图片 -----------------
        If claPubuni2.MainPicFile = "" OrElse System.IO.File.Exists(claPubuni2.MainPicFile) = False Then
            claPubuni2.MainPicFile = shaDefaultPath & "\bjta.jpg"
        End If

        If System.IO.File.Exists(claPubuni2.MainPicFile) = True Then
            Panel1.BackgroundImage = Image.FromFile(claPubuni2.MainPicFile)
        End If

        '－－－－－－－－－－创建 XxkFLName() 菜单－－－－－－－－－－
        Dim nWidth As Integer
        nWidth = 180

        ' Created here in Load, before Shown starts the linking thread, because z_AddXmFlLink
        ' indexes its Items by library position.
        shaXxkFlCMStrip = New modXxkCMStripCrea.claXxkCMStrip(nWidth, claPubunit.cjFontSize)

    End Sub

    Private Sub MainMdiForm_Shown(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles Me.Shown

        ' z_Shown can close the form on failure, so this handler stops if the form is already
        ' being disposed.
        z_Shown()
        If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

        Try

            Dim s() As String

            s = claPriPara.z_GetArr("Para_XxkWzRegi") '1->已登记过，则该行为 "1"
            ' The registration dialog opens when the stored array is missing or its first entry is
            ' "0".
            If s Is Nothing OrElse s(0) = "0" Then
                Dim ofRegi As New forXxkWzRegi
                ofRegi.ShowDialog()

            End If

            Dim referSet As Threading.Thread
            Dim autoUpdate As New Threading.ThreadStart(AddressOf z_AutoUpdate)

            ' Runs z_AutoUpdate as a background thread so it never keeps the process alive after
            ' the main form closes.
            referSet = New Threading.Thread(autoUpdate)
            referSet.IsBackground = True
            referSet.Start()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "MainMdiForm_Shown --有误：")
        End Try


    End Sub

    Public Sub z_Shown()

        Dim strZchm As String
        Dim oWj8_wv As Data.DataRowView, strMc_Yh As String
        Dim strAP As String

        zo_WaitMess = ShowMess("初始化 ... ", Panel1)

        Try
            ' A failure here closes the application. A Nothing result is handled next by repairing
            ' JL.sdf and reloading the table once.
            shaWJ8_v = GetJlView("wj8", "") '获取 dJlDataSet1

        Catch ex As Exception
            MessageBox.Show("调用 SQL Server Compact 有误！，请重新安装软件。" & vbCrLf & vbCrLf & ex.Message.ToString, _
                  "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close() : Exit Sub
        End Try

        If shaWJ8_v Is Nothing Then
            Dim mcjlPath As String, err_n As String
            mcjlPath = shaDataConllPath & "\JL.sdf"
            err_n = forXxkTools.z_RepareSjk_sdf(mcjlPath)

            If err_n <> "" Then
                err_n = err_n & vbCrLf & vbCrLf & "可能原因如下：1.当前操作系统的用户不是具有完全操作权限的‘管理员组’用户，没有调用 SQL Server Compact 数据库的权限。" & _
                "2.请检查操作系统是否已经安装了 SQL Server Compact 数据库。"
            Else
                shaWJ8_v = GetJlView("wj8", "") '获取 dJlDataSet1
                If shaWJ8_v Is Nothing Then
                    err_n = "调用当前‘数据集’的数据表 wj8 有误，将关闭本软件！" & vbCrLf & vbCrLf & "可能需重建‘数据集’！。"
                End If
            End If

            If err_n <> "" Then
                MessageBox.Show(err_n, "错误信息") : Me.Close() : Exit Sub
            End If

        End If

        Dim oZchm As New claZchm
        ' Startup stops if no registration code can be read back.
        oZchm.z_GetZchm(False, 5)
        strZchm = claZchm.GetZCHM1()

        If strZchm Is Nothing OrElse strZchm.Length = 0 Then
            MessageBox.Show("软件已经损坏，请重新安装后再使用。", "意外错误！") : Me.Close() : Exit Sub
        End If

        ShowMess("正在核查并更新数据库 ...", zo_WaitMess)

        For Each oWj8_wv In shaWJ8_v

            ' The trimmed YhName and AccessMm are kept in locals before the row fields are
            ' overwritten with fixed values. The locals, not the row, are what z_CreaYhz1
            ' receives.
            strMc_Yh = oWj8_wv("YhName").Trim : strAP = oWj8_wv("AccessMm").Trim
            oWj8_wv("YhName") = "u--k" : oWj8_wv("AccessMm") = "<ACCESS_PASSWORD>"

            AddBmc_p(oWj8_wv)
            z_CreaYhz1(oWj8_wv, strMc_Yh, strAP)
        Next

        NoShow(zo_WaitMess)

        Try

            ' This starts the background linking of libraries; the remaining steps below run
            ' without waiting for it.
            z_ShowXxkNew() '显示信息库名称
            '--------- 生成 普通搜索条件下拉菜单 ----------------
            CreaJsjlStrip()

            '--------- 随机新建对话筒的 Table，用于生成对话筒标题！ ------------------
            Randomize() : zo_TsbhTable = z_NewTsbhTable()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "MainMdiForm.z_Shown")
        End Try

        ' z_TimerInit is left for last so the reminder timer starts only after the view and menus
        ' exist.
        z_TimerInit()

    End Sub

    Private Sub M1Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1Close.Click
        Me.Close()
    End Sub

    Private Sub butClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub MainMdiForm_FormClosing(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                       Handles Me.FormClosing
        ' When startup failed before wj8 or the wait label were set, the form closes with no
        ' prompt, saving or backup.
        If shaWJ8_v Is Nothing Then Exit Sub

        If zo_WaitMess Is Nothing Then Exit Sub

        Dim oCommRadio As forCommRadio
        Dim strProce As String(), n1 As DialogResult

        ' With the file manager open, a second option is offered; choosing it (index 1) closes
        ' only the file manager and cancels the exit. For example, picking the second of the two
        ' entries gives zn_Index = 1 with a length of 2.
        If forFileManager.Wj8RowV IsNot Nothing Then
            ReDim strProce(1)
            strProce(0) = "退出‘" & claPubuni2.MainCaption & "’"
            strProce(1) = "关闭‘数据管理器’"
        Else
            ReDim strProce(0)
            strProce(0) = "退出‘" & claPubuni2.MainCaption & "’"
        End If

        oCommRadio = New forCommRadio(strProce, "提示", "", 0)
        n1 = oCommRadio.ShowDialog()
        ' A dialog closed without OK, or with no option chosen, cancels the close.
        If n1 <> DialogResult.OK OrElse oCommRadio.zn_Index < 0 Then
            e.Cancel = True : Exit Sub
        End If

        If oCommRadio.zn_Index = 1 AndAlso strProce.Length = 2 Then
            forFileManager.Close() : e.Cancel = True : Exit Sub
        End If

        Dim restoreErr As String, com_mess As forCommMess

        ShowMess("正在关闭本软件 ...", zo_WaitMess)

        ' A minimized window does not overwrite the saved state, and the size is stored only in
        ' the Normal state, so a maximized close keeps the last normal size.
        If Me.WindowState <> FormWindowState.Minimized Then
            claPubuni2.MainWindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                claPubuni2.MainWidth = Me.Width
                claPubuni2.MainHeight = Me.Height
            End If
        End If

        claPubuni2.SavePubunit()

        '---------- 删除 Table Searecno 中本当前 dataconll 的记录！ ----------
        DeleSearRecno()

        '----------- 保存对话筒标题单记录 --------------
        z_SaveTsbhTable()

        Me.WindowState = FormWindowState.Minimized

        If shaWJ8_v IsNot Nothing Then

            '---------- 关闭（打开）文件所在目录 -----------
            CheckOpenFj()

            '------------- 备份数据库 ---------------
            Dim n_bmc As Data.DataRowView, str_bmc As String = ""

            ' Each library row is backed up in turn. The error texts are joined and shown together
            ' in one topmost dialog, so one failing backup does not stop the others.
            For Each n_bmc In shaWJ8_v

                restoreErr = modBackup.z_AutoBackUp(n_bmc) '执行“自动备份”通过
                If restoreErr IsNot Nothing AndAlso restoreErr <> "" Then
                    str_bmc = str_bmc & restoreErr & vbCrLf & vbCrLf
                End If
            Next

            If str_bmc <> "" Then
                str_bmc = "自动备份过程有误！" & vbCrLf & vbCrLf & str_bmc
                com_mess = New forCommMess(claPubuni2.MainCaption & " --提示", str_bmc, 1)
                com_mess.TopMost = True
                com_mess.ShowDialog()
            End If

        End If

        ' The JL connection is closed last, after the search records, the title table and the
        ' backups have used it.
        If zo_JLConnObj IsNot Nothing Then
            zo_JLConnObj.Close()
        End If

    End Sub

    Private Sub MainMdiForm_Disposed(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles Me.Disposed
        ' Settings are saved once the form is disposed, after FormClosing has already stored the
        ' window state into claPubuni2.
        My.Settings.Save()
        claExtractTex.ReleaseApp()
    End Sub

    Private Sub MainMdiForm_Activated(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles Me.Activated

        ' Registers the file manager as the current one only while it has a library row bound.
        If forFileManager.Wj8RowV IsNot Nothing Then
            forFileMana_.zo_FileMana_cur = forFileManager
        End If

    End Sub

    Private Sub MainMdiForm_SizeChanged(ByVal sender As Object, _
                 ByVal e As System.EventArgs) Handles Me.SizeChanged

        z_ContrResize()
    End Sub
#Region "消息菜单"

    Private Sub M1XXKXD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1XXKXD.Click, TB1XXKXD.Click
        Dim ofXxkXd As forXxkXd
        Dim bmcStr As String, xxkmcStr As String, xxkbh As Integer

        ' The file manager's library and category are used only when both its wj8 and wj5 rows are
        ' set; otherwise the last stored values from claPubuni2 are used.
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            ofXxkXd = New forXxkXd(claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl)
        Else
            xxkbh = forFileManager.Wj8RowV("xxkbh")
            bmcStr = forFileManager.wj5RowV("bmc").Trim
            xxkmcStr = forFileManager.zc_Wjfl
            ofXxkXd = New forXxkXd(xxkbh, bmcStr, xxkmcStr)
        End If

        ofXxkXd.ShowDialog()
    End Sub

    Public Sub M1WJJS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1WJJS.Click, TB1WJJS.Click

        Dim bmc As String, xxkbh As Integer, xxkmc As String
        Dim ofSearchFile As forSearchFile

        ' Same source choice as the library wizard: file manager context if both rows exist,
        ' stored current values otherwise.
        If forFileManager.Wj8RowV Is Nothing OrElse forFileManager.wj5RowV Is Nothing Then
            ofSearchFile = New forSearchFile(claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl, 0)
        Else
            xxkbh = forFileManager.Wj8RowV("xxkbh")
            bmc = forFileManager.wj5RowV("bmc").Trim
            xxkmc = forFileManager.zc_Wjfl
            ofSearchFile = New forSearchFile(xxkbh, bmc, xxkmc, 0)
        End If

        ofSearchFile.ShowDialog()

    End Sub

    Public Sub M1WJGLQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1WJGLQ.Click, TD1WJGLQ.Click
        Dim ofstrip1 As Object

        ' sender can be either a menu item or a dropdown button. Holding it As Object lets
        ' DropDownItems be read late-bound from either type.
        If sender.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
            ofstrip1 = CType(sender, ToolStripMenuItem)
        Else
            ofstrip1 = CType(sender, ToolStripDropDownButton)
        End If

        ' With no dropdown items, "--NO" is passed as the search key. With exactly one, that
        ' item's Name is used and the dropdown is closed first. With two or more, nothing opens
        ' here and the user picks from the dropdown.
        If ofstrip1.DropDown Is Nothing OrElse ofstrip1.DropDownItems.Count = 0 Then
            shaSearUnique = "--NO" : OpenWjglq()

        ElseIf ofstrip1.DropDownItems.Count = 1 Then '直接创建分类文件管理器

            '-------------如果是经菜单单击，则关闭 TMFile，否则单独关闭该按钮的下拉菜单 ------------
            If sender.GetType.ToString = GetType(ToolStripMenuItem).ToString Then
                TMFile.HideDropDown()
            Else
                ofstrip1.HideDropDown()
            End If

            shaSearUnique = ofstrip1.DropDownItems.Item(0).Name : OpenWjglq()

        End If

    End Sub

    Private Sub M1XJWJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1XJWJ.Click, TB1XJWJ.Click

        Dim ofFileNew As New forFileNew : ofFileNew.ShowDialog()

    End Sub

    Private Sub M1FilesIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1FilesIn.Click, TB1FilesIn.Click
        Dim ofFilesIn As New forFilesIn


        ofFilesIn.ShowDialog()
    End Sub

    '－－－－－－－－－－菜单1_7 导入 Word 试题文件 － 2012.08.31 － －－－－－－－－－－
    Private Sub M1WordInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1WordInput.Click, TB1WordInput.Click
        Dim ofWordInput As forWordInput

        ' The main window is hidden during the modal dialog and shown again once it returns.
        Me.Hide()
        ofWordInput = New forWordInput
        ofWordInput.ShowDialog()

        Me.Visible = True
    End Sub

    '－－－－－－－－－－菜单1_8 试卷生成器 － 2013.04.15 － －－－－－－－－－－
    Private Sub M1WordTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1WordTest.Click, TB1WordTest.Click
        Dim ofWordTest As forWordTest

        ' Same hide-and-restore pattern as the Word import dialog.
        Me.Hide()
        ofWordTest = New forWordTest
        ofWordTest.ShowDialog()

        Me.Visible = True
    End Sub

    Private Sub M1Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1Report.Click, TB1Report.Click
        Dim ofXlsRepo_xs As New forXlsRepo_xs
        ofXlsRepo_xs.ShowDialog()
    End Sub

    Private Sub M1Repor2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1Repor2.Click, TB1Repor2.Click
        Dim ofXlsRepo_bj As New forXlsRepo_bj
        ofXlsRepo_bj.ShowDialog()
    End Sub

    Private Sub M3Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3Refresh.Click, TB3Refresh.Click
        ' With a file manager bound, a bmc of "998" refreshes through z_FrashSq and any other
        ' value rebuilds the grid. A missing wj5 row or a DBNull bmc does nothing. Without a file
        ' manager, the library names are listed again and relinked.
        If forFileManager.Wj8RowV IsNot Nothing Then
            If forFileManager.wj5RowV IsNot Nothing AndAlso forFileManager.wj5RowV("bmc") IsNot DBNull.Value Then

                If forFileManager.wj5RowV("bmc").ToString.Trim = "998" Then
                    forFileManager.z_FrashSq()
                Else
                    forFileManager.NewGridView()
                End If
            End If

        Else

            z_ShowXxkNew() '显示信息库名称

        End If

    End Sub

    Public Sub M2XSYS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2XSYS.Click, TB2XSYS.Click
        Dim ofXsys As New forXsys

        ofXsys.ShowDialog()

    End Sub

    Public Sub M2WJSX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2WJSX.Click, TB2WJSX.Click
        Dim ofFileProperty As New forFileProperty
        ofFileProperty.Show()

    End Sub

    Public Sub M2LJWJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
           Handles M2LJWJ.Click, TB2LJWJ.Click
        Dim ofLjwjManage As New forLjwjManager(forFileManager)

        ofLjwjManage.ShowDialog()

    End Sub

    Public Sub M2Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2Delete.Click, TB2Delete.Click
        Dim ofDeleteFile As New forDeleteFile

        ofDeleteFile.ShowDialog()
    End Sub

    Public Sub M2Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2Batch.Click, TB2Batch.Click
        Dim ofSxBatch As New forSxBatch


        ofSxBatch.ShowDialog()
    End Sub

    Public Sub M2FilesOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2FilesOut.Click, TB2FilesOut.Click


        Dim ofForFilesOut As New forFilesOut

        ofForFilesOut.ShowDialog()
    End Sub

    Public Sub M2BookMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M2BookMark.Click, TB2BookMark.Click

        Dim dtView As DataView = forFileManager.GetSeleDtView()
        ' Stops when nothing is selected in the file manager's grid; otherwise the records are
        ' added only after an OK confirmation.
        If dtView Is Nothing OrElse dtView.Count <= 0 Then
            MessageBox.Show("没有选择要加入‘书签’的记录，操作无效！。", "提示", MessageBoxButtons.OK) : Exit Sub
        End If

        Dim s1 As DialogResult = MessageBox.Show("将选中记录加入‘书签’？", "提示", MessageBoxButtons.OKCancel)
        If s1 = DialogResult.OK Then
            AddReco_Sq(forFileManager.Wj8RowV, dtView)
        End If

    End Sub

    Private Sub M3SystemSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3SystemSet.Click, TB3SystemSet.Click
        Dim ofSystemSet As New forSystemSet

        ofSystemSet.ShowDialog()
    End Sub

    Private Sub M3ToolBSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3ToolBSet.Click, TB3ToolBSet.Click

        ' The close button is repositioned only when the toolbar settings actually changed.
        Dim isChange As Boolean = ShowTooSetForm1(ToolStrip1)
        If isChange = True Then
            z_ContrResize()
        End If

    End Sub

    Private Sub M3BakAndRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3BakAndRes.Click, TB3BakAndRes.Click
        Dim ofBakAndRes As New forBakAndRes

        ofBakAndRes.ShowDialog()
    End Sub

    Private Sub M3PackTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3PackTable.Click, TB3PackTable.Click
        Dim ofPackTable As New forPackTable

        ofPackTable.ShowDialog()
    End Sub

    Private Sub M3XxkTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M3XxkTools.Click, TB3XxkTools.Click
        Dim ofXxkTools As New forXxkTools

        ofXxkTools.ShowDialog()
    End Sub

    Private Sub M4ML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4ML.Click
        ' Opens the help file at topic "00".
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "00")
    End Sub

    Private Sub M4RJZC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4RJZC.Click
        Dim ofRegister As New forRegister

        ofRegister.ShowDialog()
    End Sub

    Private Sub M4ChecUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4ChecUpdate.Click
        Dim ofCheckUpdate As New forCheckUpdate

        ofCheckUpdate.ShowDialog()

    End Sub

    Private Sub M4TkRegi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4TkRegi.Click
        Dim ofTkRegi As New forXxkWzRegi

        ofTkRegi.ShowDialog()

    End Sub

    Private Sub M4News_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4News.Click

        z_FileManaRemind(2)

    End Sub

    Private Sub M4About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M4About.Click
        Dim ofForAbout As New forAbout

        ofForAbout.ShowDialog()
    End Sub
#End Region

    '－－－－－－－－－－－当主界面变大时－－－－－－－－－－－－－
    Public Sub z_ContrResize()
        ' Keeps butClose 18 px from the right edge and 42 px from the bottom of Panel1. For
        ' example, a panel width of 800 and a button width of 75 give Left = 707.
        butClose.Left = Panel1.Width - butClose.Width - 18
        butClose.Top = Panel1.Height - butClose.Height - 42

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim strActivForm As String
        Dim reminXxkFile As Boolean = False
        ' These are the two intervals the tick uses to mark its phase: 1970 ms means a reminder
        ' thread has been started, and 12000 ms means it is waiting for the main form or the file
        ' manager to be active.
        Const excNum1 As Integer = 1970, excSeconds1 As Integer = 12000

        ' Before linking ends or while a reminder is pending, the tick only caps the interval at
        ' 12000 ms and waits. After a reminder thread starts, zl_Remind stays False, so each 1970
        ' ms tick leaves here until something sets it True again.
        If zl_AsyncXxkLink = False OrElse zl_Remind = False Then
            If Timer1.Interval > excSeconds1 Then Timer1.Interval = excSeconds1
            Exit Sub
        End If

        Dim seconds As Integer = z_IsAutoRun()

        If seconds > 0 Then
            ' For example, the first tick comes after 3000 ms. If another form is active, the
            ' interval becomes 12000 ms; if the main form or the file manager is active, it
            ' becomes 1970 ms, zl_Remind is cleared and z_RemindWj1View runs in the background.
            If Timer1.Interval <> excNum1 Then 'excNum1 后执行！
                strActivForm = ""
                If Form.ActiveForm IsNot Nothing Then strActivForm = Form.ActiveForm.Name

                If strActivForm <> "MainMdiForm" AndAlso strActivForm <> "forFileManager" Then
                    If Timer1.Interval = excSeconds1 Then
                        Exit Sub
                    End If

                    Timer1.Interval = excSeconds1 : Exit Sub
                End If

                Timer1.Interval = excNum1 : zl_Remind = False

                Dim referSet As Threading.Thread
                Dim AutoRems As New Threading.ThreadStart(AddressOf z_RemindWj1View)

                referSet = New Threading.Thread(AutoRems)
                referSet.IsBackground = True
                referSet.Start()
                Exit Sub

            Else
                ' This is reached once zl_Remind is True again while the interval is 1970 ms. The
                ' new value of 2970 is overridden below whenever seconds is above 1.
                Timer1.Interval = excNum1 + 1000
                '----------- 处理某些先前未处理的文件提醒 -----------
                If zo_RemiWj1V IsNot Nothing AndAlso zo_RemiWj1V.Count > 0 Then
                    reminXxkFile = True
                End If
            End If
        End If

        ' A seconds value of 1 or less stops the timer. A higher value reschedules the next check
        ' one hour (3600000 ms) later.
        If seconds <= 1 Then
            Timer1.Stop()
        Else
            If Timer1.Interval <> 3600000 Then
                Timer1.Interval = 3600000 '1个小时后再执行
            End If

        End If

        ' Reminders still waiting in zo_RemiWj1V are shown after the timer has been rescheduled or
        ' stopped.
        If reminXxkFile = True Then z_FileManaRemind(1)

    End Sub


    Public Sub z_XxkItemSet(ByVal oXxkItem1 As ToolStripMenuItem, ByVal oXmflCMStrip1 As modXxkCMStripCrea.claXmFlCMStrip, _
                         ByVal nFlag As Integer)

        ' A Nothing strip means the library could not be linked, so the item is disabled.
        ' Otherwise it is enabled and its font is reset to Regular at the size rounded to whole
        ' points, which clears any earlier Strikeout.
        If oXmflCMStrip1 Is Nothing Then   '连接不上信息库 
            oXxkItem1.Enabled = False
        Else
            oXxkItem1.Enabled = True
            Dim nFonSize As Integer = CInt(oXxkItem1.Font.Size)
            oXxkItem1.Font = New Font(oXxkItem1.Font.Name, nFonSize, FontStyle.Regular)
        End If

        ' With nFlag 1, the dropdown is always replaced, by an empty menu when there is no strip,
        ' so no stale category menu remains.
        If nFlag = 1 Then oXxkItem1.DropDown = If(oXmflCMStrip1, New ToolStripDropDownMenu)

    End Sub

    '－－－－－－－－－－－－－ 信息库分类别菜单 － 名称设置 －－－－－－－－－－－－－
    Public Sub z_XxkFl_mc()
        M1XXKXD.Text = claPubuni2.cMc_Xxk & "向导" : M3PackTable.Text = "清理" & claPubuni2.cMc_Xxk
        M3XxkTools.Text = claPubuni2.cMc_Xxk & "工具"


        TB1XXKXD.Text = claPubuni2.cMc_Xxk
        TB1XXKXD.ToolTipText = claPubuni2.cMc_Xxk & "向导"
        TB3PackTable.ToolTipText = "清理" & claPubuni2.cMc_Xxk
        TB3XxkTools.ToolTipText = claPubuni2.cMc_Xxk & "工具"

    End Sub

    '－－－－－－－－－－－－－－－－－－－－ 清除 TempFj － 临时目录 － －－－－－－－－－－－－－－－－－－－－

    Private Sub z_ClearTmp()
        ' Each subfolder of _TempFjPreview last accessed more than 3 days ago is deleted with all
        ' its contents. For example, a folder accessed on day 1 is removed on any run after the
        ' same time on day 4.
        Dim shaTmpFjPath As String = shaDataConllPath & "\_TempFjPreview"
        Dim aShortpathDir() As String

        If IO.Directory.Exists(shaTmpFjPath) = False Then Exit Sub
        aShortpathDir = IO.Directory.GetDirectories(shaTmpFjPath, "*.*", IO.SearchOption.TopDirectoryOnly)

        If aShortpathDir IsNot Nothing AndAlso aShortpathDir.Length > 0 Then
            For n As Integer = 0 To aShortpathDir.Length - 1
                '最后访问时间大于3天，则删除对应的目录！
                If IO.Directory.GetLastAccessTime(aShortpathDir(n)).AddDays(3) < Now Then
                    My.Computer.FileSystem.DeleteDirectory( _
                      aShortpathDir(n), Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            Next
        End If

    End Sub

    Private Sub z_TimerInit()

        ' An open reminder form is closed and the pending reminder view is cleared before the
        ' timer restarts at 3000 ms.
        If forFileManaRemind.zn_Opera <> Enums.Opera.NoOpen Then
            forFileManaRemind.zn_Opera = Enums.Opera.NoOpen : forFileManaRemind.Close()
        End If

        If zo_RemiWj1V IsNot Nothing Then zo_RemiWj1V = Nothing
        Timer1.Interval = 3000 '3 秒钟后开始执行！
        Timer1.Start()

    End Sub

    ''' <summary>
    ''' When the measured system size is below 110, nothing changes. Otherwise the toolbar font is
    ''' made one point smaller, with its size first converted to an integer, so 9 becomes 8.
    ''' </summary>
    Private Sub z_CtrlsBuju_bc()
        '－－－－－－－－－－－ 按系统字体大小，对主界面上的控件作相应布局 －－－－－－－－－

        If shaSysSizeLarge < 110 Then Exit Sub

        Dim fsize1 As Integer, sName As String
        fsize1 = ToolStrip1.Font.Size
        sName = ToolStrip1.Font.Name

        ToolStrip1.Font = New Drawing.Font(sName, fsize1 - 1)

    End Sub


    ''' <summary>
    ''' The array needs at least two entries: entry 0 controls the Word import and test items, and
    ''' entry 1 controls the two report items. "False" hides a group and any other text shows it. A
    ''' Nothing or shorter array leaves the designer visibility unchanged.
    ''' </summary>
    Public Sub z_MenuSet(ByVal arr1 As String())
        '－－－－－－－－－－－－ 菜单设置 － 2012.08.31 － 当“发行版”时，非控制菜单不显示 －－－－－－－－－－－－
        If arr1 IsNot Nothing AndAlso arr1.Length >= 2 Then
            If arr1(0) = "False" Then
                M1WordInput.Visible = False : TB1WordInput.Visible = False
                M1WordTest.Visible = False : TB1WordTest.Visible = False
                ToolStripSeparator_tk.Visible = False : ToolStripSeparator_tk2.Visible = False
            Else
                M1WordInput.Visible = True : TB1WordInput.Visible = True
                M1WordTest.Visible = True : TB1WordTest.Visible = True
                ToolStripSeparator_tk.Visible = True : ToolStripSeparator_tk2.Visible = True
            End If

            If arr1(1) = "False" Then
                M1Report.Visible = False : TB1Report.Visible = False
                M1Repor2.Visible = False : TB1Repor2.Visible = False
                ToolStripSeparator_stu.Visible = False : ToolStripSeparator_stu2.Visible = False
            Else
                M1Report.Visible = True : TB1Report.Visible = True
                M1Repor2.Visible = True : TB1Repor2.Visible = True
                ToolStripSeparator_stu.Visible = True : ToolStripSeparator_stu2.Visible = True
            End If
        End If

    End Sub

    Public Sub z_ShowXxkNew()
        ' A call made while the linking thread is still alive is ignored rather than queued.
        If zo_AsyncThread IsNot Nothing AndAlso zo_AsyncThread.IsAlive = True Then
            Exit Sub
        End If

        ' Names are drawn first, and DoEvents lets Panel1 paint them before the background thread
        ' starts reading its labels.
        z_ShowXxkNames()
        Application.DoEvents()

        ' M4News stays disabled until z_EndXxkLink runs at the end of the thread.
        zo_AsyncThread = Nothing : zl_AsyncXxkLink = False
        M4News.Enabled = False
        zo_AsyncThread = New System.Threading.Thread(AddressOf z_ShowXxkAddLink)

        zo_AsyncThread.IsBackground = True
        zo_AsyncThread.Start()

    End Sub

    Public Sub z_ShowXxkNames()

        modMainMdi.z_ShowXxkNames(Panel1)

    End Sub

    Public Sub z_ShowXxkAddLink()

        ' This body runs on the background thread. Every change to a control goes through
        ' Me.Invoke, while Panel1.Controls is read directly.
        Control.CheckForIllegalCrossThreadCalls = False
        Dim nRemind As Boolean
        Dim oRemindTable As Data.DataTable = Nothing
        Dim oWj8_wv As Data.DataRowView, n_caseCount As Integer
        Dim seconds As Integer = z_IsAutoRun()

        ' A reminder table is used only when it has rows and a xxkbh column; otherwise it stays
        ' Nothing and no library is linked with flag 1.
        If seconds > 0 Then
            oRemindTable = z_GetTbFromFile(0)
            If oRemindTable IsNot Nothing Then
                If oRemindTable.Rows.Count <= 0 OrElse oRemindTable.Columns.Contains("xxkbh") = False Then oRemindTable = Nothing
            End If
        End If


        ' Pass 0 links libraries whose xxklj is not a web path and pass 1 links those that are, so
        ' local libraries are linked first. Each label is handled in exactly one pass.
        For n_caseCount = 0 To 1
            For Each oCtrl As Control In Panel1.Controls
                If oCtrl.Name.StartsWith("MFormXxkList_", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim oLabel_a As cjLabel_a, nTabLoc As Integer
                    oLabel_a = CType(oCtrl, cjLabel_a)
                    ' The label name's numeric suffix is a 1-based row position in shaWJ8_v. For
                    ' example, "MFormXxkList_3" maps to row index 2.
                    nTabLoc = CInt(Val(oLabel_a.Name.Substring("MFormXxkList_".Length)))
                    oWj8_wv = shaWJ8_v(nTabLoc - 1)
                    If n_caseCount = 0 AndAlso IsWebPath(oWj8_wv("xxklj").ToString.Trim) = False Then
                        nRemind = True
                    ElseIf n_caseCount = 1 AndAlso IsWebPath(oWj8_wv("xxklj").ToString.Trim) = True Then
                        nRemind = True
                    Else
                        nRemind = False
                    End If

                    If nRemind = True Then
                        ' A library listed in the reminder table is linked with flag 1, which
                        ' forces a connection; any other library uses flag 0, which connects only
                        ' when its row allows it.
                        If z_IsRemindXxk(oRemindTable, oWj8_wv("xxkbh")) = True Then
                            Me.Invoke(New AddXmFlLinkDelegate(AddressOf z_AddXmFlLink), oLabel_a, 1)
                        Else
                            Me.Invoke(New AddXmFlLinkDelegate(AddressOf z_AddXmFlLink), oLabel_a, 0)
                        End If
                    End If
                End If
            Next
        Next

        ' Marshalled to the UI thread after both passes, so the flag and M4News change only after
        ' every label has been handled.
        Me.Invoke(New MethodInvoker(AddressOf z_EndXxkLink))

    End Sub

    Private Sub z_EndXxkLink()
        zl_AsyncXxkLink = True : M4News.Enabled = True
    End Sub

    Private Function z_IsRemindXxk(ByVal oSetTable As Data.DataTable, ByVal nXxkbh As Integer) As Boolean
        Dim ofileRs() As Data.DataRow

        If oSetTable Is Nothing Then Return False

        Dim s1 As String

        ' The filter text is built as, for example, "xxkbh=5" for library 5. The result is True
        ' when at least one row matches, and a Nothing table always gives False.
        s1 = "xxkbh=" & nXxkbh.ToString
        ofileRs = oSetTable.Select(s1)

        If ofileRs IsNot Nothing AndAlso ofileRs.Length >= 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function z_AddXmFlLink(ByVal oLabel_a As cjLabel_a, ByVal nFlag As Integer) As claXmFlCMStrip
        Dim nTabLoc As Integer, oWj8_wv As Data.DataRowView, xmFlCMStrip1 As claXmFlCMStrip = Nothing
        ' The same suffix-to-row mapping as the linking thread, used to find both the wj8 row and
        ' the menu item at the same position.
        nTabLoc = CInt(Val(oLabel_a.Name.Substring("MFormXxkList_".Length)))
        oWj8_wv = shaWJ8_v(nTabLoc - 1)
        Dim xxkItem As ToolStripMenuItem, sMessage As String
        xxkItem = CType(shaXxkFlCMStrip.Items(nTabLoc - 1), ToolStripMenuItem)


        ' The item starts disabled with an empty dropdown. In the nFlag 2 skip branch below, it
        ' stays that way.
        xxkItem.DropDown = New ToolStripDropDownMenu : xxkItem.Enabled = False
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            sMessage = "连接信息库‘" & oWj8_wv("xxkmc").Trim & "’..."
            ShowMess(sMessage, forFileMana_.zo_FileMana_cur.zo_WaitMess)
        Else
            sMessage = "连接信息库‘" & oWj8_wv("xxkmc").Trim & "’..."
            ShowMess(sMessage, zo_WaitMess)
        End If

        '------------ 对 nFlag = 2 时，若 “Tmp_nConn” 字段为 0，则不再连接该信息库 -------------
        If nFlag = 2 AndAlso oWj8_wv("Tmp_nConn") IsNot DBNull.Value AndAlso oWj8_wv("Tmp_nConn") = 0 Then

            '--------------- 连接信息库 ------------------
        ElseIf oWj8_wv("ConnState_n") = 0 OrElse nFlag = 1 OrElse (oWj8_wv("Tmp_nConn") IsNot DBNull.Value AndAlso oWj8_wv("Tmp_nConn") = 1) Then
            Dim sStyle As String, nFont As Integer
            '—————————— 重新显示 xxkLabels 的信息库名称，以区分是否已经连接上 ——————————
            If oLabel_a.Label1.Font.Bold = False Then
                nFont = CInt(oLabel_a.Label1.Font.Size)
                sStyle = oLabel_a.Label1.Font.Name
                oLabel_a.Label1.Font = New Font(sStyle, nFont, FontStyle.Bold)
            End If

            '‘－－－－－－－－－－－－－－－－－ 获取 XmflCMStrip' －－－－－－－－－－－－－－－－
            Dim nXxkFull As Enums.XxkIsFull = Enums.XxkIsFull.NoFull, sRemit As String = ""
            xmFlCMStrip1 = CreaXmFl_CMStrip(sRemit, oWj8_wv, claPubunit.cjFontSize, nXxkFull)

            ' The full state is written to the row, and RegiNote runs only for a value above 0.
            oWj8_wv("Tmp_nXxkFull") = nXxkFull '若 xxk 超过 可录入数量。存在 jl.sdf的 wxmfl 表中，故不必加到 xmFlV 中！

            If oWj8_wv("Tmp_nXxkFull") IsNot DBNull.Value AndAlso oWj8_wv("Tmp_nXxkFull") > 0 Then
                RegiNote(oWj8_wv, oWj8_wv("Tmp_nXxkFull"))
            End If

            If xmFlCMStrip1 Is Nothing Then  '连接不上信息库 ;(xxk 磁盘空间不足)
                oLabel_a.Enabled = False

                ' Tmp_nConn records the result: 0 after a failed link and 1 after a successful
                ' one. A later nFlag 2 call skips libraries left at 0.
                oWj8_wv("Tmp_nConn") = 0
            Else
                oLabel_a.Enabled = True

                oWj8_wv("Tmp_nConn") = 1
            End If

            ' AcceptChanges keeps these temporary column writes from counting as pending edits of
            ' the row.
            oWj8_wv.Row.AcceptChanges()
            z_XxkItemSet(xxkItem, xmFlCMStrip1, 1)

        Else

            ' The unlinked branch clears Tmp_nConn and draws both the label and the menu item
            ' struck out, while leaving them enabled.
            If oWj8_wv("Tmp_nConn") IsNot DBNull.Value Then
                oWj8_wv("Tmp_nConn") = DBNull.Value
            End If

            Dim locFont As Integer, locStr As String
            locFont = CInt(oLabel_a.Label1.Font.Size)
            locStr = oLabel_a.Label1.Font.Name

            oLabel_a.Label1.Font = New Font(locStr, locFont, FontStyle.Strikeout)
            oLabel_a.Enabled = True
            xxkItem.Enabled = True
            xxkItem.Font = New Font(xxkItem.Font.Name, claPubunit.cjFontSize, FontStyle.Strikeout)

        End If

        ' Both wait messages are hidden whichever one showed the linking text.
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then NoShow(forFileMana_.zo_FileMana_cur.zo_WaitMess)
        NoShow(zo_WaitMess)

        ' Returns Nothing when the library was skipped, not linked, or its link failed.
        Return xmFlCMStrip1

    End Function


End Class
