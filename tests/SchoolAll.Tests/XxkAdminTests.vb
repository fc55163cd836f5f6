Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'信息库的管理：向导（以样板新建）、系统设置、快捷工具条、备份与恢复、信息库工具；各测试在自己新建的信息库上进行
<Collection("App")>
Public Class XxkAdminTests
    ''' <summary>
    ''' Shared fixture from the "App" collection; xUnit does not run tests of one collection in
    ''' parallel, so these tests take turns on the single main window and its global state.
    ''' </summary>
    Private ReadOnly F As AppFixture

    ''' <summary>
    ''' xUnit injects the collection fixture here, so every test instance sees the same AppFixture.
    ''' </summary>
    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '同向导：以样板‘自定义题库’在数据集文件夹下新建信息库 cXxkmc，返回其 wj8 行
    Private Function z_NewXxk(ByVal cXxkmc As String) As DataRowView
        ' The template path is the Xxk model folder plus the fixed template name; the same name
        ' goes to ModWj8RowV on the next line.
        Dim cModPath As String = modGloba2.Model_Path(Enums.SjkTYpe.Xxk) & "\自定义题库"
        ' CreaXxk takes the template's row, a target folder under the data-set folder named after
        ' the library, the name, and column assignments; zm is set to the same name, which the
        ' wizard test reads back from wj6.
        Dim nXxkbh As Integer = forXxkXd.CreaXxk(forXxkXd.ModWj8RowV("自定义题库", cModPath), modGlobal.shaDataConllPath & "\" & cXxkmc,
                                                 cXxkmc, " zm='" & cXxkmc & "', xmmc='项目', wjfl='单元', purpose=20")
        ' A non-positive number means creation failed; the assert stops the test before any
        ' cleanup would run.
        Assert.True(nXxkbh > 0)
        ' The registered wj8 row is looked up by the new number, and callers later pass it to
        ' z_DeleXxk in their Finally blocks.
        Return F.Wj8RowV(nXxkbh)
    End Function

    '重建主界面的信息库名称及菜单，等连接线程结束
    Private Sub z_ShowXxkNew()
        ' The rebuild is posted to the UI thread, and then the thread it started is fetched.
        F.Ui(Sub() F.oMain.z_ShowXxkNew())
        ' Join runs on the test thread, outside F.Ui, with a 60-second limit; a timeout fails the
        ' assert.
        Assert.True(F.Ui(Function() F.oMain.zo_AsyncThread).Join(60000))
    End Sub

    Private Function z_Rqsj(ByVal oWj8RowV As DataRowView, ByVal cTbName As String) As String()
        ' Reads only rqsj through the given row, so it also works on a backup folder opened as a
        ' library (oBack).
        Dim oTable As DataTable = claDatumBusi.GetXxkTable(cTbName, oWj8RowV, "Select rqsj From " & cTbName)
        ' Trimmed and sorted, so comparisons with expected arrays do not depend on row order or
        ' padding.
        Return oTable.Rows.Cast(Of DataRow).Select(Function(o) o("rqsj").ToString.Trim).OrderBy(Function(c) c).ToArray
    End Function

    '在界面线程中先启动计时器：标题为 cTitle 的窗口（模式对话框）出现时对它执行 a
    Private Sub z_OnDialog(ByVal cTitle As String, ByVal a As Action(Of Form))
        ' A Tick on a forms timer runs on the UI thread even while a modal dialog runs its own
        ' message loop, so it must be started before the call that shows the dialog.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    ' OpenForms is copied first because the action may close a
                                    ' form and change the collection.
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                        ' The timer is stopped and disposed before the action
                                        ' runs, so the action fires only once; the first visible
                                        ' form whose title matches exactly is the one used.
                                        If oForm.Text = cTitle AndAlso oForm.Visible Then oTimer.Stop() : oTimer.Dispose() : a(oForm) : Exit For
                                    Next
                                End Sub
        ' If no matching form appears, the timer keeps ticking every 100 ms.
        oTimer.Start()
    End Sub

    '（Mono 的）消息框的文字
    Private Function z_MessText(ByVal oForm As Form) As String
        ' GetField returns Nothing when the form type has no such private field, and GetValue then
        ' throws.
        Return CStr(oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm))
    End Function

    <Fact>
    Public Sub Wizard_CreatesLibraryFromTemplateAndRegistersItInWj8()
        ' The whole body runs on the UI thread, and the results are read into strings before
        ' Finally removes the library.
        Dim aResult() As String = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = z_NewXxk("向导新库")
                Try
                    ' The row is read back from the wj8 table itself rather than from the returned
                    ' view.
                    Dim oJl As DataTable = claDatumBusi.GetJlTable("wj8", "Select xxkmc, xxklj From wj8 Where xxkbh=" & oWj8RowV("xxkbh").ToString)
                    ' The expected path holds the <Sjjlj> placeholder, not the absolute folder, so
                    ' wj8 stores the path relative to the data-set folder.
                    Return {oJl.Rows(0)("xxkmc").ToString & "|" & oJl.Rows(0)("xxklj").ToString,
                            claDatumBusi.GetWj6RowV(oWj8RowV)("zm").ToString,
                            String.Join(",", claDatumBusi.GetWj5View(oWj8RowV).Cast(Of DataRowView).Select(Function(o) o("bmc").ToString.Trim))}
                Finally
                    ' False is the mode that Tools_DeleteRemovesLibraryFilesAndDetachKeepsThem
                    ' shows drops the registration but leaves the files.
                    forXxkTools.z_DeleXxk(oWj8RowV, False)
                End Try
            End Function)
        ' Tables 002, 997 and 998 all come from the template.
        Assert.Equal({"向导新库|<Sjjlj>\向导新库", "向导新库", "002,997,998"}, aResult)
    End Sub

    '信息库的数据表菜单开着时，向导建库后重建信息库菜单（z_ShowXxkNew），它再绘制时不出错
    '（出错时 Mono 调用 Application.Exit，弹出退出提示）
    <Fact>
    Public Sub Wizard_RelinkWithLibraryMenuOpenPaintsWithoutError()
        ' The first listed library's table menu is opened under its label and kept open across the
        ' relink.
        Dim oStrip As ToolStripDropDown = F.Ui(Function()
                                                   Dim oLabel As Control = F.oMain.Controls.Find("MFormXxkList_1", True)(0)
                                                   Dim o As ToolStripDropDown = modXxkCMStripAcce.GetXmFlCMStrip(CInt(modGloba2.shaWJ8_v(0)("xxkbh")))
                                                   o.Show(oLabel, New Point(0, oLabel.Height))
                                                   Return o
                                               End Function)
        ' The relink runs while the menu strip is still shown.
        z_ShowXxkNew()
        Dim lisErr As New List(Of String)
        F.Ui(Sub()
                 ' Collects exceptions raised on the UI thread during the repaint, in place of the
                 ' default handling that ends in Application.Exit under Mono.
                 Dim h As New Threading.ThreadExceptionEventHandler(Sub(s, e) lisErr.Add(e.Exception.Message))
                 AddHandler Application.ThreadException, h
                 Try
                     ' Refresh repaints at once, so a paint error is raised while the handler is
                     ' attached.
                     oStrip.Refresh()
                 Finally
                     ' The handler is removed and the strip closed even if Refresh throws, so
                     ' later tests are unaffected.
                     RemoveHandler Application.ThreadException, h
                     oStrip.Close()
                 End Try
             End Sub)
        Assert.Empty(lisErr)
    End Sub

    <Fact>
    Public Sub Wizard_RefusesPathThatAlreadyHoldsALibrary()
        Dim cMess As String = Nothing
        Dim lClosed As Boolean = F.Ui(
            Function()
                ' Row 1's own folder is given as the new library's path, so that path already
                ' holds a library.
                Dim oWj8RowV As DataRowView = F.Wj8RowV(1)
                Dim oForm As New forWj6Edit(claDatumBusi.GetWj6RowV(oWj8RowV), Enums.FunNewOrEdit.niNew_Xxk, oWj8RowV("xxklj").ToString, "", "")
                oForm.Show()
                oForm.Controls.Find("texXxkmc", True)(0).Text = "另一个题库"
                ' Armed before the click because the message box is modal and PerformClick does
                ' not return until it closes.
                z_OnDialog("提示", Sub(o)
                                     cMess = z_MessText(o) : o.Close()
                                 End Sub)
                CType(oForm.Controls.Find("butConfirm", True)(0), Button).PerformClick()
                ' Read after the timer has closed the message box; the refused form must still be
                ' open.
                Dim lResult As Boolean = oForm.IsDisposed OrElse Not oForm.Visible
                oForm.Close()
                Return lResult
            End Function)
        Assert.False(lClosed)
        Assert.Contains("当前‘信息库路径’中发现已有信息库了", cMess)
    End Sub
    <Fact>
    Public Sub Backup_FullBackupRestoredOverChangedLibraryBringsRecordsBack()
        Dim aResult()() As String = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = z_NewXxk("备份测试库")
                Try
                    Dim cFolder As String = modGlobal.shaDataConllPath & "\备份测试"
                    ' AddRecords returns the rqsj keys of the two new records; the first one also
                    ' gets an attachment.
                    Dim aRqsj() As String = F.AddRecords(CInt(oWj8RowV("xxkbh")), "002", {"WJ1_C01", "甲"}, {"WJ1_C01", "乙"})
                    Dim cFile As String = Path.GetTempFileName()
                    File.WriteAllText(cFile, "附件")
                    ' An empty string is the success result of these calls.
                    Assert.Equal("", claDatumBusi.AddFileToLjwj(oWj8RowV, "002", aRqsj(0), "说明.txt", cFile))
                    ' Mode 0 writes the full backup to cFolder; the last assert shows bfklj then
                    ' points at that folder.
                    Assert.Equal("", forBakAndRes.z_BakOrRes(oWj8RowV, cFolder, 0))
                    '备份后的改动：删去一个记录及附件、加一个记录
                    claDatumBusi.ChangeTable(oWj8RowV, "Delete From wj1_002 Where rqsj='" & aRqsj(0) & "'")
                    Directory.Delete(claDatumBusi.GetLjwjJ(oWj8RowV, "002", aRqsj(0)), True)
                    F.AddRecords(CInt(oWj8RowV("xxkbh")), "002", {"WJ1_C01", "丙"})
                    Dim cMess As String = ""
                    ' A restore message box with this title is closed, and its text is added to
                    ' the result, so an unexpected message fails the equality instead of blocking.
                    z_OnDialog("claDatumBusi.RestoreMdfSjk --提示", Sub(o)
                                                                         cMess = z_MessText(o) : o.Close()
                                                                     End Sub)
                    Assert.Equal("", forBakAndRes.z_BakOrRes(oWj8RowV, cFolder, 3) & cMess)
                    ' The current rqsj list must equal the original two, so the third record must
                    ' be gone after mode 3 restores.
                    Return New String()() {z_Rqsj(oWj8RowV, "wj1_002"), aRqsj.OrderBy(Function(c) c).ToArray,
                            New String() {File.ReadAllText(claDatumBusi.GetLjwjJ(oWj8RowV, "002", aRqsj(0)) & "\说明.txt"), oWj8RowV("bfklj").ToString}}
                Finally
                    forXxkTools.z_DeleXxk(oWj8RowV, False)
                End Try
            End Function)
        Assert.Equal(aResult(1), aResult(0))
        Assert.Equal({"附件", modGlobal.shaDataConllPath & "\备份测试"}, aResult(2))
    End Sub

    <Fact>
    Public Sub Backup_AttachmentsOnlyCopiesTheAttachmentFolders()
        Dim aResult() As Boolean = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = z_NewXxk("附件备份测试库")
                Try
                    Dim cFolder As String = modGlobal.shaDataConllPath & "\附件备份测试"
                    Dim aRqsj() As String = F.AddRecords(CInt(oWj8RowV("xxkbh")), "002", {"WJ1_C01", "甲"})
                    Dim cFile As String = Path.GetTempFileName()
                    File.WriteAllText(cFile, "附件")
                    Assert.Equal("", claDatumBusi.AddFileToLjwj(oWj8RowV, "002", aRqsj(0), "说明.txt", cFile))
                    ' Mode 1 writes only the attachment folders.
                    Assert.Equal("", forBakAndRes.z_BakOrRes(oWj8RowV, cFolder, 1))
                    ' The attachment must be under Slwl_fj\Ljwj_002\<rqsj>, and Slwl_wj.sdf must
                    ' not be copied (expected True, False).
                    Return {File.Exists(cFolder & "\Slwl_fj\Ljwj_002\" & aRqsj(0) & "\说明.txt"), File.Exists(cFolder & "\Slwl_wj.sdf")}
                Finally
                    forXxkTools.z_DeleXxk(oWj8RowV, False)
                End Try
            End Function)
        Assert.Equal({True, False}, aResult)
    End Sub

    <Fact>
    Public Sub Backup_DifferentialBackupAddsOnlyTheChangeToTheBackup()
        Dim aResult()() As String = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = z_NewXxk("差异备份测试库")
                Try
                    Dim cFolder As String = modGlobal.shaDataConllPath & "\差异备份测试"
                    Dim nXxkbh As Integer = CInt(oWj8RowV("xxkbh"))
                    Dim aRqsj() As String = F.AddRecords(nXxkbh, "002", {"WJ1_C01", "甲"})
                    Assert.Equal("", forBakAndRes.z_BakOrRes(oWj8RowV, cFolder, 0))
                    '备份库中另有的记录：差异备份只重做备份以后的改动，不重建备份库，这个记录仍在
                    Dim oBack As DataRowView = forXxkXd.ModWj8RowV("", cFolder)
                    ' A marker row only in the backup; it would vanish if mode 2 rebuilt the
                    ' backup from scratch.
                    claDatumBusi.ChangeTable(oBack, "Insert Into wj1_002 (rqsj, bmc, wjfl) Values ('0-只在备份中', '002', '')")
                    ' Waits just over a second, so the next record falls after the full backup
                    ' even when times are counted in whole seconds.
                    Threading.Thread.Sleep(1100)
                    Dim aNew() As String = F.AddRecords(nXxkbh, "002", {"WJ1_C01", "丙"})
                    Assert.Equal("", forBakAndRes.z_BakOrRes(oWj8RowV, cFolder, 2))
                    ' Expected set: the marker, the record from before the backup, and the one
                    ' added after it.
                    Return New String()() {z_Rqsj(oBack, "wj1_002"), New String() {"0-只在备份中", aRqsj(0), aNew(0)}.OrderBy(Function(c) c).ToArray}
                Finally
                    forXxkTools.z_DeleXxk(oWj8RowV, False)
                End Try
            End Function)
        Assert.Equal(aResult(1), aResult(0))
    End Sub
    <Fact>
    Public Sub Tools_AddsFieldAndTableFromTemplateToALibrary()
        Dim aResult()() As String = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = z_NewXxk("工具测试库")
                Try
                    ' Field 备注 goes into column WJ1_C05 of table 002.
                    Assert.Equal("", forXxkTools.z_AddZd(oWj8RowV, "002", "备注", "WJ1_C05"))
                    ' The new table is asserted below as number 003, added after the template's
                    ' three tables.
                    Assert.Equal("", forXxkTools.z_NewXm(oWj8RowV, "002", "试题二"))
                    Dim oWj5 As DataView = claDatumBusi.GetWj5View(oWj8RowV)
                    ' Fields of 003 in sx_sx order; the first nine are skipped. The expected tail
                    ' holds WJ1_C05:备注, so the field added to 002 one step earlier also appears in
                    ' 003.
                    Dim oWj1b As DataTable = claDatumBusi.GetXxkTable("wj1b", oWj8RowV, "Select sx_zd, sx_mc From wj1b Where bmc='003' Order By sx_sx")
                    ' Where 1=2 returns no rows, only the schema, which is enough to check that
                    ' the column exists.
                    Dim oWj1 As DataTable = claDatumBusi.GetXxkTable("wj1_003", oWj8RowV, "Select * From wj1_003 Where 1=2")
                    Return New String()() {
                        oWj5.Cast(Of DataRowView).Select(Function(o) o("bmc").ToString.Trim & ":" & o("bxm").ToString.Trim).ToArray,
                        oWj1b.Rows.Cast(Of DataRow).Select(Function(o) o("sx_zd").ToString.Trim & ":" & o("sx_mc").ToString.Trim).Skip(9).ToArray,
                        New String() {oWj1.Columns.Contains("WJ1_C05").ToString, claDatumBusi.GetXxkTable("wj2", oWj8RowV, "Select * From wj2 Where bmc='003'").Rows.Count.ToString}}
                Finally
                    forXxkTools.z_DeleXxk(oWj8RowV, False)
                End Try
            End Function)
        Assert.Equal({"002:试题", "997:试题使用记录", "998:试题篮", "003:试题二"}, aResult(0))
        Assert.Equal({"WJ1_T02:修改时间", "WJ1_C05:备注"}, aResult(1))
        Assert.Equal({"True", "5"}, aResult(2))
    End Sub

    <Fact>
    Public Sub Tools_DeleteRemovesLibraryFilesAndDetachKeepsThem()
        Dim oDele As DataRowView = F.Ui(Function() z_NewXxk("删除测试库"))
        Dim oDetach As DataRowView = F.Ui(Function() z_NewXxk("分离测试库"))
        ' Paths and numbers are taken before deletion, so the checks after it do not use the
        ' deleted rows.
        Dim cDele As String = oDele("xxklj").ToString, cDetach As String = oDetach("xxklj").ToString
        Dim nDele As Integer = CInt(oDele("xxkbh")), nDetach As Integer = CInt(oDetach("xxkbh"))
        z_ShowXxkNew()    '删除只对已连接（有数据表菜单）的信息库进行
        Try
            F.Ui(Sub()
                     ' True deletes the library folder, False only detaches it.
                     Assert.Equal("", forXxkTools.z_DeleXxk(oDele, True))
                     Assert.Equal("", forXxkTools.z_DeleXxk(oDetach, False))
                 End Sub)
        Finally
            ' Relinks again so the main window stops listing both, even if an assert above failed.
            z_ShowXxkNew()
        End Try
        Assert.False(Directory.Exists(cDele))
        Assert.True(File.Exists(cDetach & "\Slwl_wj.sdf"))
        ' Neither number may stay in the wj8 table or in the in-memory shaWJ8_v.
        Assert.Equal(0, CInt(F.Ui(Function() claDatumBusi.GetJlScalar("Select Count(*) From wj8 Where xxkbh IN (" & nDele & ", " & nDetach & ")"))))
        Assert.False(F.Ui(Function() modGloba2.shaWJ8_v.Cast(Of DataRowView).Any(Function(o) CInt(o("xxkbh")) = nDele OrElse CInt(o("xxkbh")) = nDetach)))
    End Sub

    <Fact>
    Public Sub Tools_RepairRewritesLibraryFileAndReportsUnreadableOne()
        Dim cBad As String = Path.Combine(F.cDataPath, "坏库.sdf")
        ' Plain text, so the repair has to fail to read it.
        File.WriteAllText(cBad, "不是数据库")
        ' Row 2's real database file and the bad file are repaired in one UI call.
        Dim aResult() As String = F.Ui(Function() {forXxkTools.z_RepareSjk_sdf(F.Wj8RowV(2)("xxklj").ToString & "\Slwl_wj.sdf"), forXxkTools.z_RepareSjk_sdf(cBad)})
        Assert.Equal("", aResult(0))
        ' Success returns an empty string, and failure a message that starts with the file path.
        Assert.StartsWith("修复数据库‘" & cBad & "’有误：", aResult(1))
    End Sub

    <Fact>
    Public Sub SystemSet_SavedAndReadBackAtNextStart()
        Dim aResult() As String = F.Ui(
            Function()
                ' The name and menu settings are saved here because the form stores them
                ' persistently; Finally puts them back.
                Dim cOld As String = claPubuni2.cMc_Xxk, aOldMenu() As String = claPriPar_a.z_GetSystemSe_b()
                Try
                    Dim oForm As New forSystemSet
                    oForm.Show()
                    oForm.Controls.Find("texMcXxk", True)(0).Text = "资料库"
                    ' Armed before the click on butMenuSet because the menu dialog is modal.
                    z_OnDialog("菜单设置", Sub(o)
                                             CType(o.Controls.Find("cheStudScore", True)(0), CheckBox).Checked = False
                                             CType(o.Controls.Find("butConfirm", True)(0), Button).PerformClick()
                                         End Sub)
                    CType(oForm.Controls.Find("butMenuSet", True)(0), Button).PerformClick()
                    CType(oForm.Controls.Find("butConfirm", True)(0), Button).PerformClick()
                    ' The wizard button's tooltip must already show the new name ("资料库向导").
                    Dim cShown As String = CType(F.oMain.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("TB1XXKXD").ToolTipText
                    ' Overwritten in memory, so only the saved settings can bring "资料库" back
                    ' through InitPropValue.
                    claPubuni2.cMc_Xxk = "信息库"
                    claPubuni2.InitPropValue()      '同下次启动（MainMdiForm.z_Load）
                    Return {cShown, claPubuni2.cMc_Xxk, String.Join(",", claPriPar_a.z_GetSystemSe_b())}
                Finally
                    ' Restores the name, saves it and refreshes the main window's names, then
                    ' restores the menu settings.
                    claPubuni2.cMc_Xxk = cOld : claPubuni2.SavePubunit() : F.oMain.z_XxkFl_mc()
                    claPriPar_a.z_PutSystemSe_b(aOldMenu) : F.oMain.z_MenuSet(aOldMenu)
                End Try
            End Function)
        ' After cheStudScore is cleared, the saved menu settings read back as True,False.
        Assert.Equal({"资料库向导", "资料库", "True,False"}, aResult)
    End Sub

    <Fact>
    Public Sub ToolBar_ChosenButtonsSavedAndShownAtNextStart()
        Dim aResult() As Boolean = F.Ui(
            Function()
                Dim oStrip As ToolStrip = CType(F.oMain.Controls.Find("ToolStrip1", True)(0), ToolStrip)
                Dim oItem As ToolStripItem = oStrip.Items("TB1XXKXD")
                ' The current toolbar setting is kept for Finally.
                Dim cOld As String = claPubuni2.MainToolStrip
                Try
                    '对话框中第一项（信息库向导）不勾选
                    z_OnDialog("快捷工具条", Sub(o)
                                            ' The dialog is cast to for_Mod1 to reach the first
                                            ' CheckedListBox in its split panel.
                                            Dim oList As CheckedListBox = CType(o, dllEvrerel_cj2.for_Mod1).SpliForm.Panel1.Controls.OfType(Of CheckedListBox).First
                                            oList.SetItemChecked(0, False)
                                            CType(o, dllEvrerel_cj2.for_Mod1).butConfirm.PerformClick()
                                        End Sub)
                    ' The return value shows whether the settings changed; True is expected.
                    Dim lChanged As Boolean = modToolStrip.ShowTooSetForm1(oStrip)
                    Dim lShown As Boolean = oItem.Available
                    '下次启动：按保存的设置显示
                    oItem.Available = True : claPubuni2.MainToolStrip = ""
                    claPubuni2.InitPropValue()
                    modToolStrip.ToolStripSet1(oStrip, claPubuni2.MainToolStrip)
                    ' TB1WJJS was left checked and must stay available.
                    Return {lChanged, lShown, oItem.Available, oStrip.Items("TB1WJJS").Available}
                Finally
                    claPubuni2.MainToolStrip = cOld : claPubuni2.SavePubunit()
                    ' Finally restores the saved setting and the item's Available and Tag.
                    oItem.Available = True : oItem.Tag = Nothing
                End Try
            End Function)
        Assert.Equal({True, False, False, True}, aResult)
    End Sub
End Class
