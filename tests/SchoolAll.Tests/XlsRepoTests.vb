Imports System.IO
Imports System.Reflection
Imports Xunit
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'成绩报表（学生成绩统计表、班级成绩统计表）：学生考试成绩库 (2) 中考试 XR1 的成绩，输出 .xls 后用 NPOI 读回
<Collection("App")>
Public Class XlsRepoTests
    Private ReadOnly F As AppFixture
    Private Const zc_Ksbh As String = "XR1"
    ''' <summary>
    ''' Shared, so the score records are added only once even though each test builds a new
    ''' instance.
    ''' </summary>
    Private Shared zl_Added As Boolean
    ''' <summary>
    ''' Filled by the message timer in z_Report and checked by the template test.
    ''' </summary>
    Private ReadOnly za_Mess As New List(Of String)      'z_Report 中弹出的提示框：标题与文字（按 Yes 或 OK 关闭）

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
        F.Ui(Sub() z_AddScores())
    End Sub

    '考试 XR1：语文(101)、数学(102) 的满分与分数段 (403)；4 个学生，一班 X01、X02，二班 X03、X04；英语只有一个 0 分；
    '考试 XR2 只有语文
    Private Sub z_AddScores()
        If zl_Added Then Exit Sub
        zl_Added = True
        ' Score bands (403) for XR1: full mark 100, with thresholds 90/80/70/60 for Chinese and
        ' 85/75/65/55 for mathematics.
        F.AddRecords(2, "403", {"WJ1_C83", zc_Ksbh, "WJ1_C84", "语文", "WJ1_I81", 100, "WJ1_I03", 90, "WJ1_I04", 80, "WJ1_I05", 70, "WJ1_I06", 60},
                     {"WJ1_C83", zc_Ksbh, "WJ1_C84", "数学", "WJ1_I81", 100, "WJ1_I03", 85, "WJ1_I04", 75, "WJ1_I05", 65, "WJ1_I06", 55})
        ' Columns are number, name, class, Chinese and mathematics; the totals are X01 170, X02
        ' 170, X03 165 and X04 150.
        Dim aXs(,) As Object = {{"X01", "张一", "01", 90, 80}, {"X02", "李二", "01", 85, 85}, {"X03", "王三", "02", 70, 95}, {"X04", "赵四", "02", 90, 60}}
        ' k = 0 writes the Chinese scores (column 3) into table 101, and k = 1 writes the
        ' mathematics scores (column 4) into 102.
        For k As Integer = 0 To 1
            Dim aRec As New List(Of Object())
            For i As Integer = 0 To 3
                aRec.Add({"WJ1_C81", aXs(i, 0), "WJ1_C82", aXs(i, 1), "wjfl", aXs(i, 2), "WJ1_C83", zc_Ksbh, "WJ1_I81", aXs(i, 3 + k)})
            Next
            F.AddRecords(2, If(k = 0, "101", "102"), aRec.ToArray)
        Next
        ' XR2 has only Chinese scores, which the rank-change tests compare with XR1.
        F.AddRecords(2, "101", {"WJ1_C81", "X01", "WJ1_C82", "张一", "wjfl", "01", "WJ1_C83", "XR2", "WJ1_I81", 70},      '第二次考试 XR2 的语文
                     {"WJ1_C81", "X02", "WJ1_C82", "李二", "wjfl", "01", "WJ1_C83", "XR2", "WJ1_I81", 95},
                     {"WJ1_C81", "X03", "WJ1_C82", "王三", "wjfl", "02", "WJ1_C83", "XR2", "WJ1_I81", 80},
                     {"WJ1_C81", "X04", "WJ1_C82", "赵四", "wjfl", "02", "WJ1_C83", "XR2", "WJ1_I81", 90})
        F.AddRecords(2, "403", {"WJ1_C83", "XR2", "WJ1_C84", "语文", "WJ1_I81", 100})
        ' English has one 0 score and no band row, so totals and bands that include 103 behave as
        ' if it had no scores.
        F.AddRecords(2, "103", {"WJ1_C81", "X01", "WJ1_C82", "张一", "wjfl", "01", "WJ1_C83", zc_Ksbh, "WJ1_I81", 0})     '英语：缺考
    End Sub

    Private Function z_Ctrl(Of T As Control)(ByVal oForm As Form, ByVal cName As String) As T
        Return CType(oForm.Controls.Find(cName, True)(0), T)
    End Function

    '模式对话框 T 显示后在其中执行 a（以计时器等待，提示框的计时器仍可运行）
    Private Sub z_OnDialog(Of T As Form)(ByVal a As Action(Of T))
        ' Matches the dialog by type rather than by name, polling every 50 ms.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick,
            Sub()
                Dim oDlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(o) o.Visible)
                If oDlg Is Nothing Then Exit Sub
                ' Disposed before the action runs, so the action fires only once.
                oTimer.Dispose()
                a(oDlg)
            End Sub
        oTimer.Start()
    End Sub

    '报表窗体 oForm（同主界面的菜单）：显示；学生成绩表在 Shown 之后选择班级菜单的第 nClass 项（0 为全年级）。
    '页面 nTab：经 forKeyFdGrid 选择考试 XR1（或 aKsbh），执行 aSet，再‘输出’到临时文件，关闭窗体；返回各行各单元格的文字
    Private Function z_Report(ByVal oForm As Form, ByVal nTab As Integer, ByVal nClass As Integer, ByVal aSet As Action(Of Form),
                              Optional ByVal aKsbh() As String = Nothing) As List(Of String())
        ' A random name keeps each report's output file separate.
        Dim cOutFile As String = Path.Combine(F.cDataPath, "OutPut", "Xls" & Path.GetRandomFileName() & ".xls")
        Dim oTimer As Timer = F.Ui(Function() New Timer With {.Interval = 50})
        AddHandler oTimer.Tick,
            Sub()
                ' Every visible message box has its caption and private text recorded, then its
                ' Yes or OK button clicked; null slots in the private buttons array are skipped.
                For Each oMess As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType.Name = "MessageBoxForm" AndAlso o.Visible).ToArray
                    Dim nFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                    za_Mess.Add(oMess.Text & "：" & CStr(oMess.GetType.GetField("msgbox_text", nFlags).GetValue(oMess)))
                    CType(oMess.GetType.GetField("buttons", nFlags).GetValue(oMess), Button()).First(
                        Function(o) o IsNot Nothing AndAlso (o.Text = "Yes" OrElse o.Text = "OK")).PerformClick()
                Next
            End Sub
        ' The Finally block closes the form and disposes the timer even if a step throws, so no
        ' form or timer is left running into the next test.
        Try
            F.Ui(Sub() oTimer.Start())
            F.Ui(Sub() oForm.Show())
            F.Ui(Sub()
                     ' Only the student report has the class menu; item 0 is the whole grade.
                     If TypeOf oForm Is forXlsRepo_xs Then z_Ctrl(Of cjCombCMStrip)(oForm, "CjCombCMStrip1").CjComboBox1.SelectedIndex = nClass
                     z_Ctrl(Of TabControl)(oForm, "CjTabCtrl1").SelectedIndex = nTab
                     z_Ctrl(Of cjFileBrowser)(oForm, "CjFileBrowser1").texFile.Text = cOutFile
                     ' Registered before butKsbhSele is clicked, because that click shows
                     ' forKeyFdGrid modally; exactly the rows whose first cell is in aKsbh (or
                     ' just XR1) are selected.
                     z_OnDialog(Of forKeyFdGrid)(Sub(oDlg)
                             Dim oGrid As DataGridView = z_Ctrl(Of DataGridView)(oDlg, "DataGridView1")
                             oGrid.ClearSelection()
                             For Each oRow As DataGridViewRow In oGrid.Rows
                                 oRow.Selected = Array.IndexOf(If(aKsbh, {zc_Ksbh}), oRow.Cells(0).Value.ToString.Trim) >= 0
                             Next
                             z_Ctrl(Of Button)(oDlg, "butConfirm").PerformClick()
                         End Sub)
                     ' Each page has its own exam button: butKsbhSele1 for page 0, butKsbhSele2
                     ' for page 1, and so on.
                     z_Ctrl(Of Button)(oForm, "butKsbhSele" & (nTab + 1).ToString).PerformClick()
                     If aSet IsNot Nothing Then aSet(oForm)
                     z_Ctrl(Of Button)(oForm, "butOutput").PerformClick()
                 End Sub)
        Finally
            F.Ui(Sub()
                     oForm.Close()
                     oTimer.Dispose()
                 End Sub)
        End Try
        Assert.True(File.Exists(cOutFile), "没有输出 " & cOutFile)
        Dim lisRows As New List(Of String())
        Using oStream As New FileStream(cOutFile, FileMode.Open, FileAccess.Read)
            ' Only the first sheet is read back.
            Dim oSheet As ISheet = New HSSFWorkbook(oStream).GetSheetAt(0)
            Dim oFormat As New DataFormatter
            ' LastRowNum is a zero-based, inclusive index; a missing row is added as an empty
            ' array so list indices keep matching sheet rows, which z_Col relies on for the header
            ' at index 3.
            For r As Integer = 0 To oSheet.LastRowNum
                Dim oRow As IRow = oSheet.GetRow(r)
                If oRow Is Nothing Then lisRows.Add(New String() {}) : Continue For
                ' LastCellNum is -1 for a row without cells, which Math.Max turns into 0; missing
                ' cells become "", and DataFormatter returns the displayed text, so numbers
                ' compare as strings like "170".
                lisRows.Add(Enumerable.Range(0, Math.Max(0, CInt(oRow.LastCellNum))).Select(
                            Function(c) If(oRow.GetCell(c) Is Nothing, "", oFormat.FormatCellValue(oRow.GetCell(c)))).ToArray)
            Next
        End Using
        Return lisRows
    End Function

    '在 forItemsSele 中只选 aItems 各项（-1 为末项；按钮 cButton 打开它）
    Private Sub z_TickItems(ByVal oForm As Form, ByVal cButton As String, ByVal ParamArray aItems() As Integer)
        z_OnDialog(Of forItemsSele)(Sub(oDlg)
                Dim oList As CheckedListBox = z_Ctrl(Of CheckedListBox)(oDlg, "CheckedListBox1")
                For k As Integer = 0 To oList.Items.Count - 1
                    ' Item k is checked when k is listed, or when it is the last item and -1 is
                    ' listed; with no items given, every item is unchecked.
                    oList.SetItemChecked(k, Array.IndexOf(aItems, k) >= 0 OrElse (k = oList.Items.Count - 1 AndAlso Array.IndexOf(aItems, -1) >= 0))
                Next
                z_Ctrl(Of Button)(oDlg, "butConfirm").PerformClick()
            End Sub)
        z_Ctrl(Of Button)(oForm, cButton).PerformClick()
    End Sub

    '班级成绩表中一班、二班两行名为 cHead 的列的值
    Private Function z_BjCol(ByVal aRows As List(Of String()), ByVal cHead As String) As String()
        ' The header is row 4 (index 3); First throws when no row starts with the class name.
        Dim nCol As Integer = Array.IndexOf(aRows(3), cHead)
        Return {"一班", "二班"}.Select(Function(c) aRows.First(Function(r) r.Length > 0 AndAlso r(0) = c)(nCol)).ToArray
    End Function

    '第 4 行（抬头）中名为 cHead 的列：各学生（按学号）的值，cTjmc 不空时为学生之后名为 cTjmc 的统计行（姓名列）的值
    Private Function z_Col(ByVal aRows As List(Of String()), ByVal cHead As String, ByVal cTjmc As String) As String()
        Dim aHead() As String = aRows(3)
        Dim nCol As Integer = Array.IndexOf(aHead, cHead), nXh As Integer = Array.IndexOf(aHead, "学号"), nXm As Integer = Array.IndexOf(aHead, "姓名")
        Assert.True(nCol >= 0, "没有列 " & cHead & "：" & String.Join(",", aHead))
        Dim oResult As New SortedDictionary(Of String, String), cXh As String = ""
        For r As Integer = 4 To aRows.Count - 1
            If aRows(r).Length <= nCol Then Continue For
            ' Rows whose number starts with X are students and become the current student; a later
            ' row whose name column equals cTjmc is a statistic row and is stored under that
            ' student.
            If aRows(r)(nXh).StartsWith("X") Then
                cXh = aRows(r)(nXh)
                If cTjmc = "" Then oResult(cXh) = aRows(r)(nCol)
            ElseIf cTjmc <> "" AndAlso aRows(r)(nXm) = cTjmc AndAlso cXh <> "" Then
                oResult(cXh) = aRows(r)(nCol)
            End If
        Next
        ' The SortedDictionary keys by student number, so the values come out in order X01 to X04.
        Return oResult.Values.ToArray
    End Function

    '学生成绩统计表‘多科考试汇总表’：全年级的总分及年级排名（同分同名次）
    <Fact>
    Public Sub StudentReport_SummaryTableHoldsTotalsAndRanks()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 1, 0, Nothing)
        ' 90+80, 85+85, 70+95, 90+60.
        Assert.Equal({"170", "170", "165", "150"}, z_Col(aRows, "总分", ""))      'X01 .. X04
        ' The two 170 totals share rank 1, and the next total gets rank 3.
        Assert.Equal({"1", "1", "3", "4"}, z_Col(aRows, "总分", "年级排名"))
        ' Class one has 170 and 170, so both are 1; class two has 165 and 150, so 1 and 2.
        Assert.Equal({"1", "1", "1", "2"}, z_Col(aRows, "总分", "班级排名"))
    End Sub

    '班级成绩统计表‘单科考试成绩表’（语文）：各班的平均分与分数段人数
    <Fact>
    Public Sub ClassReport_SingleSubjectHoldsAveragesAndBands()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_bj), 0, 0,
            Sub(oForm)
                z_Ctrl(Of ComboBox)(oForm, "comKskm1").SelectedIndex = 0
                z_Ctrl(Of ComboBox)(oForm, "comTjSele1").SelectedIndex = 1     '人数
            End Sub)
        ' Class two: (70 + 90) / 2 = 80.
        Assert.Equal({"87", "80"}, z_BjCol(aRows, "平均分"))      '(90 + 85) / 2，取整
        ' Bands use the Chinese thresholds 90/80/70 from 403: class one has 90 and 85, class two
        ' has 70 and 90.
        Assert.Equal({"1", "1"}, z_BjCol(aRows, "优人数"))        '>= 90
        Assert.Equal({"1", "0"}, z_BjCol(aRows, "良人数"))        '80 - 89
        Assert.Equal({"0", "1"}, z_BjCol(aRows, "中人数"))        '70 - 79
    End Sub

    '单科成绩表（语文，全年级，统计项为列）：同分同名次，其后的名次跳过
    <Fact>
    Public Sub StudentRanks_TiesShareRankAndNextRankSkips()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 0, 0, Nothing)
        Assert.Equal({"90", "85", "70", "90"}, z_Col(aRows, "成绩", ""))
        ' The two 90 scores rank 1, 85 ranks 3 and 70 ranks 4.
        Assert.Equal({"1", "3", "4", "1"}, z_Col(aRows, "年级排名", ""))
    End Sub

    '单科成绩表只输出一班、只统计年级排名与年级最高：仍按全年级计算（赵四 90 分在二班）
    <Fact>
    Public Sub StudentRanks_OneClassIsRankedWithinTheGrade()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 0, 1,     '一班
                                                  Sub(oForm) z_TickItems(oForm, "butTjSele1", 1, 5))
        ' X02's 85 ranks 3 because X04 in class two also scored 90.
        Assert.Equal({"1", "3"}, z_Col(aRows, "年级排名", ""))      'X01、X02
        Assert.Equal({"90", "90"}, z_Col(aRows, "年级最高", ""))
    End Sub

    '班级成绩统计表‘多科考试汇总表’：英语 (103) 只有 0 分，不计入总分；统计项只选 ≥N3分（N3 = 160）的人数
    <Fact>
    Public Sub ClassTotals_SubjectWithoutScoresIsLeftOut()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_bj), 1, 0,
            Sub(oForm)
                z_Ctrl(Of ComboBox)(oForm, "comTjSele2").SelectedIndex = 1     '人数
                z_Ctrl(Of NumericUpDown)(oForm, "numN3_2").Value = 160
                z_TickItems(oForm, "butTjSele2", -1)                         '末项 ≥N3分
            End Sub)
        ' Class one (170 + 170) / 2 = 170; class two (165 + 150) / 2 = 157.5, shown as 157;
        ' English 0 is not added.
        Assert.Equal({"170", "157"}, z_BjCol(aRows, "平均分"))
        ' At least 160: both students in class one, and only the 165 in class two.
        Assert.Equal({"2", "1"}, z_BjCol(aRows, "≥160分人数"))
    End Sub

    '多科汇总表的汇总科目（经 forHzkm）为语文、英语，英语没有成绩：总分只是语文（只剩一个科目，不连接）
    <Fact>
    Public Sub SummaryTable_OneSubjectLeftNeedsNoJoin()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 1, 0,
            Sub(oForm)
                z_OnDialog(Of forHzkm)(Sub(oDlg)
                        Dim oList As CheckedListBox = z_Ctrl(Of CheckedListBox)(oDlg, "CheckedListBox1")
                        For k As Integer = 0 To oList.Items.Count - 1
                            oList.SetItemChecked(k, oList.Items(k).ToString = "语文" OrElse oList.Items(k).ToString = "英语")
                        Next
                        z_Ctrl(Of Button)(oDlg, "butConfirm").PerformClick()
                    End Sub)
                z_Ctrl(Of Button)(oForm, "butKmSele2").PerformClick()
            End Sub)
        ' With English left out, each total equals the Chinese score.
        Assert.Equal({"90", "85", "70", "90"}, z_Col(aRows, "总分", ""))
    End Sub

    '考试排名变化表（语文，XR1 与 XR2）：变化 = 首次考试的名次 − 末次的名次，名次下降为负；学生（班级名次）与班级
    <Fact>
    Public Sub RankChange_DropIsNegative()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 2, 0, Nothing, {"XR1", "XR2"})
        Assert.Equal({"XR1", "XR2"}, {aRows(3)(3), aRows(3)(4)})          '考试编号升序
        ' XR2 Chinese by class: class one 70, 95 gives 2, 1; class two 80, 90 gives 2, 1.
        Assert.Equal({"2", "1", "2", "1"}, z_Col(aRows, "XR2", ""))      'X01 .. X04 的班级名次
        ' XR1 class ranks are 1, 2, 2, 1, so first minus last gives 1−2, 2−1, 2−2, 1−1.
        Assert.Equal({"-1", "1", "0", "0"}, z_Col(aRows, "排名变化", ""))
        aRows = z_Report(F.Ui(Function() New forXlsRepo_bj), 2, 0, Nothing, {"XR1", "XR2"})
        Assert.Equal({"二班", "1"}, {aRows(4)(0), aRows(4)(3)})          '平均分 80 → 85：第 2 → 第 1，排在前
        Assert.Equal({"一班", "-1"}, {aRows(5)(0), aRows(5)(3)})         '87.5 → 82.5：第 1 → 第 2
    End Sub

    '考试排名变化表只选‘排名变化’（不排名）：变化 = 末次成绩 − 首次成绩
    <Fact>
    Public Sub RankChange_WithoutRankingIsScoreChange()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 2, 0,
                                                  Sub(oForm) z_TickItems(oForm, "butTjSele3", 2), {"XR1", "XR2"})
        Assert.Equal({"-20", "10", "10", "0"}, z_Col(aRows, "排名变化", ""))      '90→70、85→95、70→80、90→90
    End Sub

    '总分的分数段为各科分数段之和；有一科未设置分数段时没有
    <Fact>
    Public Sub ScoreBands_TotalBandsAreSumsOfSubjectBands()
        Dim aResult()() As Integer = F.Ui(Function() New Integer()() {
            modXlsRepo.z_GetFsdjArr2(F.Wj8RowV(2), zc_Ksbh, {"101", "102"}),
            modXlsRepo.z_GetFsdjArr2(F.Wj8RowV(2), zc_Ksbh, {"101", "102", "103"})})
        ' 90+85, 80+75, 70+65, 60+55.
        Assert.Equal({175, 155, 135, 115}, aResult(0))
        ' Nothing, because English (103) has no band row.
        Assert.Null(aResult(1))
    End Sub

    '用户设计的样板（第 1 行自定义）：输出时保留第 1 行、第 4 行为抬头并每 2 行重复；上传到信息库的附件文件夹并记入修改记录
    <Fact>
    Public Sub Template_DesignedRowIsKeptAndUploaded()
        Dim cYb As String = Path.Combine(F.cDataPath, "Temp", "Yb" & Path.GetRandomFileName() & ".xls")
        Dim cOut As String = Path.ChangeExtension(cYb, ".out.xls")
        Directory.CreateDirectory(Path.GetDirectoryName(cYb))
        Dim tStart As Date = Now.AddSeconds(-2)
        Dim oBook As New HSSFWorkbook
        ' The designed template holds custom text in the first cell of row 1.
        oBook.CreateSheet().CreateRow(0).CreateCell(0).SetCellValue("第一中学")
        Using oStream As New FileStream(cYb, FileMode.Create)
            oBook.Write(oStream)
        End Using
        Dim oTable As New DataTable
        oTable.Columns.Add("WJ1_C82") : oTable.Columns.Add("WJ1_I81", GetType(Integer))
        oTable.Rows.Add("张一", 90) : oTable.Rows.Add("李二", 85) : oTable.Rows.Add("王三", 70)
        Dim aResult() As Object = F.Ui(Function() New Object() {
            modOutExcel.z_OutputExcel({{"姓名", "WJ1_C82", "20"}, {"成绩", "WJ1_I81", "4"}}, cYb, "", cOut, Nothing, oTable.DefaultView, True, 2, "报表"),
            claDatumBusi.YbwjUpLoad(F.Wj8RowV(2), "ks9", "Yb9.xls", cYb, tStart),
            claDatumBusi.GetXmTbScalar(F.Wj8RowV(2), "Select Count(*) From XxkModiLog Where CommStr_m Like '%Ljwj_ks9%Yb9.xls'")})
        Assert.Equal(1, CInt(aResult(0)))
        Dim aRows As New List(Of String)
        Using oStream As New FileStream(cOut, FileMode.Open, FileAccess.Read)
            Dim oSheet As ISheet = New HSSFWorkbook(oStream).GetSheetAt(0)
            For r As Integer = 0 To oSheet.LastRowNum
                ' Only the first cell of each row is kept, with "" for a missing row or cell.
                aRows.Add(If(oSheet.GetRow(r) Is Nothing OrElse oSheet.GetRow(r).GetCell(0) Is Nothing, "", oSheet.GetRow(r).GetCell(0).ToString))
            Next
        End Using
        ' Row 1 kept, title row, blank row, header at row 4, two data rows, then the header
        ' repeated before the third row.
        Assert.Equal({"第一中学", "报表", "", "姓名", "张一", "李二", "姓名", "王三"}, aRows)
        Assert.Equal("", CStr(aResult(1)))
        ' The upload copies the template into the Ljwj_ks9 folder under Slwl_fj of the student
        ' exam score base.
        Assert.True(File.Exists(Path.Combine(F.cDataPath, "学生考试成绩库", "Slwl_fj", "Ljwj_ks9", "Yb9.xls")))
        Assert.Equal(1, CInt(aResult(2)))
    End Sub

    '排名表（第 3 页）的考试科目为‘总分’（各科表联接，Order By WJ1_C81）：写出总分的班级名次
    <Fact>
    Public Sub RankingTab_TotalIsRanked()
        Dim aRows As List(Of String()) = z_Report(F.Ui(Function() New forXlsRepo_xs), 2, 0,
            Sub(oForm) z_Ctrl(Of ComboBox)(oForm, "comKskm3").SelectedIndex = z_Ctrl(Of ComboBox)(oForm, "comKskm3").Items.Count - 1)
        ' Class ranks of the totals: 170, 170 in class one; 165, 150 in class two.
        Assert.Equal({"1", "1", "1", "2"}, z_Col(aRows, "XR1", ""))      '170、170 | 165、150
    End Sub

    '班级成绩表：添加为新样板（尚未设计，信息库中没有样板文件）后输出，没有出错的提示框
    <Fact>
    Public Sub Template_NewUndesignedOutputsWithoutError()
        Try
            z_Report(F.Ui(Function() New forXlsRepo_bj), 0, 0,
                Sub(oForm)
                    z_OnDialog(Of forCommText)(Sub(oDlg)
                                                   oDlg.CjTextBox1.Text = "新样板"
                                                   z_Ctrl(Of Button)(oDlg, "butConfirm").PerformClick()
                                               End Sub)
                    ' The private menu handler z_YbFileSet is called with 4, which the forCommText
                    ' handler above answers with the new template's name.
                    oForm.GetType.GetMethod("z_YbFileSet", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, {4})    '样板菜单‘添加为新样板’
                End Sub)
        Finally
            ' The added template row is removed whether or not the report succeeded.
            F.Ui(Sub() claDatumBusi.ChangeTable(F.Wj8RowV(2), "Delete From wj1d Where ybmc = ?", "新样板"))
        End Try
        ' Only the confirmation for adding the template may appear; any error box would also be
        ' recorded in za_Mess.
        Assert.Equal({"提示：将当前设置（科目、输出项、包含班级 ...）添加为新样板？"}, za_Mess)
    End Sub

    '班级成绩表的包含班级：换到不含班级的样板时不沿用上一样板的班级；在对话框中全不选时为空
    <Fact>
    Public Sub ClassReport_ClassChoiceFollowsTemplateAndDialog()
        Dim aText As New List(Of String)
        Try
            F.Ui(Sub()
                     ' Two templates: the third line of 甲样板's ybgs is class "01", while 乙样板 has no
                     ' class line.
                     claDatumBusi.ChangeTable(F.Wj8RowV(2), "Insert Into wj1d (ybbh, ybmc, ybgs, uniquekey, bmc) Values (901, '甲样板', ?, 'T901', 'js1')", "0~,~XR1" & vbCrLf & "101" & vbCrLf & "01")
                     claDatumBusi.ChangeTable(F.Wj8RowV(2), "Insert Into wj1d (ybbh, ybmc, ybgs, uniquekey, bmc) Values (902, '乙样板', ?, 'T902', 'js1')", "0~,~XR1" & vbCrLf & "101")
                     Dim oForm As New forXlsRepo_bj
                     oForm.Show()
                     Dim oYbmc As ComboBox = z_Ctrl(Of ComboBox)(oForm, "CombYbmc1"), oBjSele As TextBox = z_Ctrl(Of TextBox)(oForm, "texBjSele1")
                     ' Switching 甲 → 乙 → 甲 shows whether the class list follows each template or
                     ' is carried over.
                     For Each cYbmc As String In {"甲样板", "乙样板", "甲样板"}
                         oYbmc.SelectedIndex = oYbmc.Items.IndexOf(cYbmc)
                         aText.Add(oBjSele.Text)
                     Next
                     ' With no items given, every class is unchecked in the dialog.
                     z_TickItems(oForm, "butBjSele1")
                     aText.Add(oBjSele.Text)
                     oForm.Close()
                 End Sub)
        Finally
            ' Removes both test templates by their bmc and the ybbh range above 900.
            F.Ui(Sub() claDatumBusi.ChangeTable(F.Wj8RowV(2), "Delete From wj1d Where bmc='js1' AND ybbh > 900"))
        End Try
        Assert.Equal({"一班", "", "一班", ""}, aText)
    End Sub
End Class
