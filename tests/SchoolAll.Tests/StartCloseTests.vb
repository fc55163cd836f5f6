Imports System.IO
Imports System.Threading
Imports Xunit
Imports dllEvrerel_cj
Imports SchoolAll
Imports SchoolAll.modFileManaRemind

'启动（信息库名称及数据表菜单）、退出时的自动备份、到期提醒，及其所依据的规则
<Collection("App")>
Public Class StartCloseTests
    Private ReadOnly F As AppFixture

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '备份库中数据表 cTbName 的 rqsj
    Private Function z_BackRqsj(ByVal cBfklj As String, ByVal cTbName As String) As String()
        ' Opens the backup folder's Slwl_wj.sdf directly and returns the sorted, trimmed rqsj
        ' values of the given table.
        Dim oTable As DataTable = DatumDea_s.GetTable(cBfklj & "\Slwl_wj.sdf", "Select rqsj From " & cTbName, cTbName)
        Return oTable.Rows.Cast(Of DataRow).Select(Function(o) o("rqsj").ToString.Trim).OrderBy(Function(c) c).ToArray
    End Function

    <Fact>
    Public Sub Start_ListsEachLibraryWithItsTableMenu()
        Dim aShown() As String = F.Ui(
            Function()
                Dim lisShown As New List(Of String)
                ' Checks up to three library labels. Numbers with no label are skipped.
                For n As Integer = 1 To 3
                    Dim aFound() As Control = F.oMain.Controls.Find("MFormXxkList_" & n, True)
                    If aFound.Length = 0 Then Continue For
                    ' The context-menu item at n - 1 belongs to the label numbered n.
                    Dim oItem As ToolStripMenuItem = CType(modXxkCMStripCrea.shaXxkFlCMStrip.Items(n - 1), ToolStripMenuItem)
                    ' If the dropdown is not a claXmFlCMStrip, the library is listed as "未连接"
                    ' instead of with its tables.
                    Dim oStrip As modXxkCMStripCrea.claXmFlCMStrip = TryCast(oItem.DropDown, modXxkCMStripCrea.claXmFlCMStrip)
                    lisShown.Add(CType(aFound(0), cjLabel_a).Label1.Text & ":" & If(oStrip Is Nothing, "未连接",
                                 String.Join(",", oStrip.Items.Cast(Of ToolStripItem).Select(Function(o) o.Name))))
                Next
                Return lisShown.ToArray
            End Function)
        ' Library 2 is checked with all six of its tables, in menu order.
        Assert.Equal(New String() {"试题库:002,997,998", "学生考试成绩库:101,102,103,403,903,998"}, aShown)
    End Sub

    <Fact>
    Public Sub Close_BacksUpLibraryIntoItsBackupFolder()
        F.Ui(
            Sub()
                ' The backup path is stored with the <Sjjlj> placeholder. The assertion below
                ' expects it to come back expanded to shaDataConllPath.
                claDatumBusi.ChangeJlTable("Update wj8 Set bfklj= ? Where xxkbh=1", "<Sjjlj>\备份1")
                Try
                    Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(claDatumBusi.GetJlView("wj8", ""), 1)
                    Dim cBfklj As String = modGlobal.shaDataConllPath & "\备份1"
                    Dim cFile As String = Path.GetTempFileName()
                    File.WriteAllText(cFile, "附件")
                    ' AddFileToLjwj returns "" on success. Its attachment must later appear in the
                    ' backup.
                    Assert.Equal("", claDatumBusi.AddFileToLjwj(oWj8RowV, "002", F.a002(0), "说明.txt", cFile))
                    File.Delete(cFile)
                    Assert.Equal(cBfklj, oWj8RowV("bfklj").ToString)
                    Assert.Equal("", modBackup.z_AutoBackUp(oWj8RowV))    '同 MainMdiForm_FormClosing
                    ' The backup must hold every seeded rqsj of table 002, and the attachment must
                    ' be copied under Slwl_fj\Ljwj_002\<rqsj>.
                    Assert.Equal(F.a002.OrderBy(Function(c) c).ToArray, z_BackRqsj(cBfklj, "wj1_002"))
                    Assert.True(File.Exists(cBfklj & "\Slwl_fj\Ljwj_002\" & F.a002(0) & "\说明.txt"))
                    ' bfrq must be set to today.
                    Assert.Equal(Today, CDate(claDatumBusi.GetJlScalar("Select bfrq From wj8 Where xxkbh=1")).Date)
                Finally
                    ' Clears the backup path and date written by this test.
                    claDatumBusi.ChangeJlTable("Update wj8 Set bfklj='', bfrq=NULL Where xxkbh=1")
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub Reminder_FindsOnlyRecordsDueWithinTheirDays()
        Dim aFound() As String = F.Ui(
            Function()
                ' Records due tomorrow, in ten days and yesterday.
                F.AddRecords(1, "997", {"WJ1_C01", "明天的试卷", "WJ1_T01", Today.AddDays(1)},
                             {"WJ1_C01", "十天后的试卷", "WJ1_T01", Today.AddDays(10)}, {"WJ1_C01", "昨天的试卷", "WJ1_T01", Today.AddDays(-1)})
                Dim oSet As DataTable = z_GetTbFromFile(0)
                ' The reminder setting covers library 1, table 997 and date field WJ1_T01, with 3
                ' days.
                oSet.Rows.Add(1, "试题库", "997", "试题使用记录", "WJ1_T01", "使用日期", 3)
                z_PutTbToFile(oSet)
                z_PutAutoRun(1)
                Try
                    ' Auto-run is switched on, and its stored value must read back as 1.
                    Assert.Equal(1, z_IsAutoRun())
                    z_RemindWj1View()
                    Assert.True(zl_Remind)
                    Return zo_RemiWj1V.Cast(Of DataRowView).Select(Function(o) o("jlnr").ToString & "/" & o("ts").ToString).ToArray
                Finally
                    z_PutAutoRun(0)
                    ' Auto-run is switched off and the setting table emptied and written back, so
                    ' no reminder carries into later runs.
                    oSet.Clear() : z_PutTbToFile(oSet)
                End Try
            End Function)
        ' Only tomorrow's record is found, with ts 1. Ten days lies outside the 3-day window, and
        ' yesterday is already past.
        Assert.Equal(New String() {"明天的试卷/1"}, aFound)
    End Sub

    '信息库登记（wj8）的读取：<Sjjlj> 换为数据集文件夹，按 xxksx 排序，加临时栏目，网络信息库每页 100 条
    <Fact>
    Public Sub Wj8View_ExpandsDataSetPathsAndPagesWebLibraries()
        F.Ui(
            Sub()
                ' Inserts library 9 with xxksx 0, DaType_n 1 and PageRecNu_n 0.
                claDatumBusi.ChangeJlTable("Insert Into wj8 (xxkbh, xxkmc, xxklj, bfklj, xxksx, YhName, AccessMm, ConnState_n, PageRecNu_n, DaType_n) " &
                                           "Values (9, '网络库', ?, '', 0, '', '', 0, 0, 1)", "http://127.0.0.1:1/site:lib9")
                Try
                    Dim oView As DataView = claDatumBusi.GetJlView("wj8", "")
                    ' Library 9, with xxksx 0, must come first in the order.
                    Assert.Equal(New Integer() {9, 1, 2}, oView.Cast(Of DataRowView).Select(Function(o) CInt(o("xxkbh"))).ToArray)
                    For Each cCol As String In {"Tmp_nConn", "Tmp_cXxkRelaPath", "Tmp_nXxkFull", "Tmp_nAcceKeepDays"}
                        Assert.True(oView.Table.Columns.Contains(cCol), cCol)
                    Next
                    Assert.Equal("http://127.0.0.1:1/site:lib9", oView(0)("xxklj").ToString)
                    ' Library 9, with DaType_n 1, reads back with 100 records per page even though
                    ' 0 was stored. Local library 1 keeps 0.
                    Assert.Equal(100, CInt(oView(0)("PageRecNu_n")))
                    Assert.Equal(0, CInt(oView(1)("PageRecNu_n")))
                    Dim cXxkPath As String = modGlobal.shaDataConllPath & "\自定义题库"
                    Assert.Equal(cXxkPath, oView(1)("xxklj").ToString)
                    '本地信息库的路径分解：附件文件夹在信息库文件夹中
                    Assert.Equal(cXxkPath & "\Slwl_fj\Ljwj_002\R1", claDatumBusi.GetLjwjJ(oView(1), "002", "R1"))
                Finally
                    claDatumBusi.ChangeJlTable("Delete From wj8 Where xxkbh=9")
                End Try
            End Sub)
    End Sub

    '每次修改记入 XxkModiLog（modAutoBackup_s），差异备份按它把上次备份后新加的记录补进备份库
    <Fact>
    Public Sub ChangeLog_DifferentialBackupAddsNewRecord()
        F.Ui(
            Sub()
                Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(claDatumBusi.GetJlView("wj8", ""), 2)
                Dim cBfklj As String = F.cDataPath & "\备份2"
                ' The backup path is set only in the in-memory row. Nothing here writes it back to
                ' wj8.
                oWj8RowV("bfklj") = cBfklj
                Try
                    ' A full backup is taken first, and the differential backup works from it.
                    Assert.Equal("", modBackup.z_AutoBackUp(oWj8RowV))
                    Thread.Sleep(1100)                   '备份时间 bfrq 记到秒
                    Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_101", oWj8RowV, "Select * From wj1_101 Where 1=2")
                    Dim oRow As DataRow = DataBase.Wj1NewRow(oTable, "")
                    oRow("bmc") = "101" : oRow("rqsj") = modUniqueId.UniqueStr() : oRow("WJ1_C81") = "张三"
                    ' Wj1AddJl must report one added row.
                    Assert.Equal(1, claDatumBusi.Wj1AddJl(oWj8RowV, oRow))
                    ' The new record must not be in the backup yet, so that the next step is what
                    ' adds it.
                    Assert.DoesNotContain(oRow("rqsj").ToString, z_BackRqsj(cBfklj, "wj1_101"))
                    Assert.Equal("", claDatumBusi.BackUpMdfDiff(oWj8RowV, cBfklj))
                    Assert.Contains(oRow("rqsj").ToString, z_BackRqsj(cBfklj, "wj1_101"))
                Finally
                    ' Clears the backup date written by the backups in this test.
                    claDatumBusi.ChangeJlTable("Update wj8 Set bfrq=NULL Where xxkbh=2")
                End Try
            End Sub)
    End Sub
End Class
