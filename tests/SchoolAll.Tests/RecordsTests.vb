Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'记录：新增（forFileNew，含学生考试成绩库的考试单元）、修改（forFileProperty）、删除（forDeleteFile），文件内容的访问权限。
'记录放在试题库 002 的类别‘第三单元’（03）中，测试结束时删去。
<Collection("App")>
Public Class RecordsTests
    Private ReadOnly F As AppFixture
    ''' <summary>
    ''' Every record these tests create goes into category 03 of table 002. z_Clear deletes records
    ''' by this code.
    ''' </summary>
    Private Const cWjfl As String = "03"

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '同主界面打开数据管理器：试题库 002 的类别 cFl
    Private Function z_OpenManager(ByVal cFl As String) As forFileManager
        ' Library 1, table 002, category cFl. Passing "zzzzzz" opens the category that deleted
        ' records move to.
        claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = cFl
        modGlobal.shaSearUnique = "--NO"
        modMainMdi.OpenWjglq()
        ' The cast throws InvalidCastException unless the current manager is a forFileManager.
        Return CType(forFileMana_.zo_FileMana_cur, forFileManager)
    End Function

    '数据库中 002 的记录（rqsj 为 cRqsj）；没有时为 Nothing
    Private Function z_DbRow(ByVal cRqsj As String) As DataRow
        ' Reads from the database rather than the manager's view, so it shows what was actually
        ' saved.
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(1), "Select * From wj1_002 Where rqsj='" & cRqsj & "'")
        ' Returns Nothing instead of failing when no row exists, so tests can assert a refused
        ' save or a deletion with Assert.Null.
        Return If(oTable.Rows.Count = 0, Nothing, oTable.Rows(0))
    End Function

    '选中表格中 rqsj 为 cRqsj 的记录（当前行）
    Private Sub z_Select(ByVal oManager As forFileManager, ByVal cRqsj As String)
        Dim oGrid As DataGridView = CType(oManager.Controls.Find("CjWj1Grid1", True)(0), DataGridView)
        oGrid.ClearSelection()
        For Each oGridRow As DataGridViewRow In oGrid.Rows
            ' Matches through DataBoundItem, so this only works while the grid is bound to
            ' DataRowViews.
            If CType(oGridRow.DataBoundItem, DataRowView)("rqsj").ToString.Trim = cRqsj Then
                ' Setting CurrentCell makes the row the current row as well as selected, which is
                ' what a click on it leaves behind.
                oGrid.CurrentCell = oGridRow.Cells(oGridRow.Cells.Count - 1)
                oGridRow.Selected = True
            End If
        Next
    End Sub

    '执行 a，其间弹出的提示框（MessageBox）即被关闭；返回各提示框的文字
    Private Function z_Messages(ByVal a As Action) As List(Of String)
        ' The timer fires every 100 ms while a() runs. Each tick closes whatever message boxes are
        ' open at that moment.
        Dim aText As New List(Of String), oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick,
            Sub()
                ' ToArray copies OpenForms first. Closing a form while enumerating the live
                ' collection would change it mid-loop.
                For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                    If oForm.GetType.Name.Contains("MessageBox") Then
                        '提示的文字在 Mono 的 MessageBoxForm 的私有字段中
                        aText.Add(String.Join(" ", oForm.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                                  .Where(Function(o) o.FieldType Is GetType(String)).Select(Function(o) CStr(o.GetValue(oForm)))))
                        ' Closing the box returns control to the code that showed it, so a() can
                        ' go on.
                        oForm.Close()
                    End If
                Next
            End Sub
        oTimer.Start()
        Try
            a()
        Finally
            ' Disposed in Finally so that no timer is left closing boxes in later tests, even if
            ' a() throws.
            oTimer.Dispose()
        End Try
        ' An empty list means no message box appeared while a() ran.
        Return aText
    End Function

    '新增数据窗口：编辑器 cZd（文字字段）填入 cValue 后‘确定’；返回提示框的文字
    Private Function z_NewRecord(ByVal cZd As String, ByVal cValue As String, ByRef cRqsj As String) As List(Of String)
        Dim oForm As New forFileNew
        oForm.Show()
        ' The editor is found by the field's name. The cast throws if that field uses a different
        ' editor type.
        CType(oForm.CjPanel1.Controls(cZd), cjCombTex_zf).CjTextBox1.Text = cValue
        ' rqsj is read before the confirm, while the form is certainly still open. A successful
        ' confirm may close it, as the IsDisposed check below allows.
        cRqsj = oForm.wj1Row("rqsj").ToString
        Dim aMess As List(Of String) = z_Messages(Sub() oForm.butConfirm.PerformClick())
        ' A refused save leaves the form open. Closing it keeps it from lingering into later
        ' tests.
        If Not oForm.IsDisposed Then oForm.Close()
        Return aMess
    End Function

    Private Sub z_Clear()
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then forFileMana_.zo_FileMana_cur.Close()
        ' Deletes the test records from category 03 and from the recycle category zzzzzz, where
        ' the delete test moves records.
        claDatumBusi.ChangeTable(F.Wj8RowV(1), "Delete From wj1_002 Where wjfl='" & cWjfl & "' OR wjfl='zzzzzz'")
        ' Resets the current library to 1 and the table to 002 with no category, the state the
        ' other tests start from.
        claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
    End Sub

    <Fact>
    Public Sub NewRecord_SavedInCategoryAndListedInManager()
        F.Ui(Sub()
                 Try
                     Dim oManager As forFileManager = z_OpenManager(cWjfl)
                     Dim cRqsj As String = Nothing
                     ' A successful save shows no message box, so the list must be empty.
                     Assert.Empty(z_NewRecord("WJ1_C01", "New photosynthesis question", cRqsj))
                     Dim oRow As DataRow = z_DbRow(cRqsj)
                     Assert.Equal("New photosynthesis question", oRow("WJ1_C01").ToString)
                     Assert.Equal(cWjfl, oRow("wjfl").ToString)
                     ' Category 03 is empty at the start of each test, because z_Clear runs in
                     ' every Finally. After the save the manager's view must hold exactly the one
                     ' new record.
                     Assert.Equal(1, oManager.wj1View.Count)
                     Assert.Equal(cRqsj, oManager.wj1View(0)("rqsj").ToString)
                 Finally
                     z_Clear()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub NewRecord_EmptyTitleRefusedWithMessage()
        F.Ui(Sub()
                 Try
                     z_OpenManager(cWjfl)
                     Dim cRqsj As String = Nothing
                     ' Only the source field WJ1_C02 is filled, leaving the title WJ1_C01 empty.
                     Dim aMess As List(Of String) = z_NewRecord("WJ1_C02", "Only a source", cRqsj)
                     Assert.Contains(aMess, Function(c) c.Contains("‘标题’不能为空。"))
                     ' The refused record must not reach the database.
                     Assert.Null(z_DbRow(cRqsj))
                 Finally
                     z_Clear()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub EditRecord_ChangedFieldSavedAndShownInGrid()
        F.Ui(Sub()
                 Try
                     ' AddRecords inserts the record directly in category 03 and returns its rqsj.
                     Dim cRqsj As String = F.AddRecords(1, "002", {"WJ1_C01", "Edit me", "WJ1_C02", "课本", "wjfl", cWjfl})(0)
                     Dim oManager As forFileManager = z_OpenManager(cWjfl)
                     z_Select(oManager, cRqsj)
                     ' forFileProperty is opened only after z_Select. The next line checks that it
                     ' loaded the selected record.
                     Dim oForm As New forFileProperty
                     oForm.Show()
                     Assert.Equal("Edit me", CType(oForm.CjPanel1.Controls("WJ1_C01"), cjCombTex_zf).CjTextBox1.Text)
                     CType(oForm.CjPanel1.Controls("WJ1_C02"), cjCombTex_zf).CjTextBox1.Text = "练习册"
                     ' The first control of panBz is the rich-text editor, whose text is saved to
                     ' wjzy.
                     CType(oForm.panBz.Controls(0), cjDhtmlBrowse).CjWebBrowsEdit1.Text = "Mitosis"
                     oForm.butConfirm.PerformClick()
                     ' A successful confirm disposes the form.
                     Assert.True(oForm.IsDisposed)
                     Assert.Equal("练习册", z_DbRow(cRqsj)("WJ1_C02").ToString)
                     ' WJ1_C01 was not touched and must keep its value, while wjzy takes the
                     ' editor text.
                     Assert.Equal({"Edit me", "Mitosis"}, {z_DbRow(cRqsj)("WJ1_C01").ToString, z_DbRow(cRqsj)("wjzy").ToString})
                     ' wj1View(0) is the only record in category 03, so the grid shows the change
                     ' without being reopened.
                     Assert.Equal("练习册", oManager.wj1View(0)("WJ1_C02").ToString)
                 Finally
                     z_Clear()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub Delete_ToRecycleBinThenForGoodWithAttachmentFolder()
        F.Ui(Sub()
                 Try
                     ' Three records: one with the attachment name a.txt, to be deleted; one kept
                     ' in category 03; and one already in the recycle category.
                     Dim aRqsj() As String = F.AddRecords(1, "002", {"WJ1_C01", "Delete me", "wjfl", cWjfl, "filenames", "a.txt"},
                                                         {"WJ1_C01", "Keep me", "wjfl", cWjfl}, {"WJ1_C01", "Keep me too", "wjfl", "zzzzzz"})
                     ' The attachment folder is created at the path GetLjwjJ gives for record 0,
                     ' so deleting for good can be seen to remove it.
                     Dim cFolder As String = claDatumBusi.GetLjwjJ(F.Wj8RowV(1), "002", aRqsj(0))
                     Directory.CreateDirectory(cFolder)
                     File.WriteAllText(Path.Combine(cFolder, "a.txt"), "x")
                     Dim oManager As forFileManager = z_OpenManager(cWjfl)
                     z_Select(oManager, aRqsj(0))
                     Dim oForm As New forDeleteFile
                     oForm.Show()
                     ' With the default option, deleting moves the record to the recycle category:
                     ' wjfl becomes zzzzzz and the row stays in the database.
                     oForm.butConfirm.PerformClick()
                     Assert.Equal("zzzzzz", z_DbRow(aRqsj(0))("wjfl").ToString)
                     Assert.Equal({aRqsj(1)}, oManager.wj1View.Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString).ToArray)
                     ' Moving a record to the recycle category keeps its attachment folder.
                     Assert.True(Directory.Exists(cFolder))
                     '废纸篓中彻底删除
                     oManager = z_OpenManager("zzzzzz")
                     z_Select(oManager, aRqsj(0))
                     oForm = New forDeleteFile
                     oForm.Show()
                     ' With radiDelete chosen, the row is removed and its attachment folder is
                     ' deleted.
                     CType(oForm.Controls.Find("radiDelete", True)(0), RadioButton).Checked = True
                     oForm.butConfirm.PerformClick()
                     Assert.Null(z_DbRow(aRqsj(0)))
                     Assert.False(Directory.Exists(cFolder))
                     ' Only record 2 remains in the recycle category's view.
                     Assert.Equal({aRqsj(2)}, oManager.wj1View.Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString).ToArray)
                     Assert.NotNull(z_DbRow(aRqsj(1))) : Assert.NotNull(z_DbRow(aRqsj(2)))
                 Finally
                     z_Clear()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub CheckWjnrQx_LevelsAboveAllowedAndCodeGrant()
        F.Ui(Sub()
                 ' The library's access row is shared application state. Its WjdjAllow_i value is
                 ' kept so Finally can restore it.
                 Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(1, "002")
                 Dim oAllow As Object = oWj5RowV("WjdjAllow_i")
                 Dim oTable As DataTable = DataBase.Wj1BaseTable()
                 ' z_Qx builds an unsaved row of table 002 with level nWjdj and key cRqsj, then
                 ' returns what z_CheckWjnrQx gives for it.
                 Dim z_Qx = Function(nWjdj As Integer, cRqsj As String, lFlag As Boolean) As Integer
                                Dim oRow As DataRow = DataBase.Wj1NewRow(oTable, "")
                                oRow("bmc") = "002" : oRow("wjdj") = nWjdj : oRow("rqsj") = cRqsj
                                Return modXxkCMStripAcce.z_CheckWjnrQx(oRow, lFlag)
                            End Function
                 Try
                     ' An allowed level of 0 sets no limit, so even level 5 gives 0.
                     oWj5RowV("WjdjAllow_i") = 0                      '不限等级
                     Assert.Equal(0, z_Qx(5, "r1", False))
                     oWj5RowV("WjdjAllow_i") = 1
                     ' With allowed level 1, levels 0, 1, 2 and 3 give 0, 0, 1 and 2. In these
                     ' cases the result equals the level minus the allowed level, and never falls
                     ' below 0.
                     Assert.Equal({0, 0, 1, 2}, {z_Qx(0, "r2", False), z_Qx(1, "r3", False), z_Qx(2, "r4", False), z_Qx(3, "r5", False)})
                     '输入了‘文件标识’：超出 1 级的可访问（lFlag），完全受限的仍不可
                     modXxkCMStripAcce.za_WjnrQx_rqsj.AddRange({"r6", "r7"})
                     ' r6 at level 2 gives 0 when listed and lFlag is True, but 1 with lFlag
                     ' False. r7 at level 3 gives 2 even when listed and flagged.
                     Assert.Equal({0, 1, 2}, {z_Qx(2, "r6", True), z_Qx(2, "r6", False), z_Qx(3, "r7", True)})
                 Finally
                     oWj5RowV("WjdjAllow_i") = oAllow
                     ' The list is cleared so the granted keys do not carry into later tests.
                     modXxkCMStripAcce.za_WjnrQx_rqsj.Clear()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub NewScoreRecord_PickedExamGivesUnitEditorsWhoseScoresAreSaved()
        F.Ui(Sub()
                 Dim oWj8RowV As DataRowView = F.Wj8RowV(2), cRqsj As String = Nothing
                 ' Creates an exam in table 403 of library 2, whose WJ1_C83 is "T-units".
                 Dim cExam As String = F.AddRecords(2, "403", {"WJ1_C83", "T-units", "WJ1_C84", "语文"})(0)
                 ' Adds two unit records in table 903, linked to the exam through bmc_p and
                 ' rqsj_p.
                 F.AddRecords(2, "903", {"bmc_p", "403", "rqsj_p", cExam, "WJ1_C01", "选择题", "WJ1_I02", 40},
                                        {"bmc_p", "403", "rqsj_p", cExam, "WJ1_C01", "作文", "WJ1_I02", 60})
                 Try
                     ' The new record goes into table 101 of library 2.
                     claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "101" : claPubuni2.Curwjfl = ""
                     Dim oForm As New forFileNew
                     oForm.Show()
                     Dim oPanel As Control = oForm.CjPanel1
                     CType(oPanel.Controls("_CtrlNewFile81-82"), cj2TexBut).CjTextBox1.Text = "S-units"
                     ' The text "T-units" matches the exam's WJ1_C83, which is how the exam is
                     ' picked.
                     CType(oPanel.Controls("_CtrlNewFile83-84"), cj2TexBut).CjTextBox1.Text = "T-units"
                     '选定考试后，其考试单元的分数编辑器排在成绩之后
                     CType(oPanel.Controls("WJ1_ITmp_1"), cjCombNumer_sz).CjNumeric1.Value = 35
                     CType(oPanel.Controls("WJ1_ITmp_2"), cjCombNumer_sz).CjNumeric1.Value = 50
                     Dim oTotal As cjNumerBut = CType(oPanel.Controls("WJ1_I81"), cjNumerBut)
                     ' The total button sums the unit scores: 35 + 50 = 85.
                     oTotal.butNum.PerformClick()
                     Assert.Equal(85D, oTotal.CjNumeric1.Value)
                     cRqsj = oForm.wj1Row("rqsj").ToString
                     oForm.butConfirm.PerformClick()
                     Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_101", oWj8RowV, "Select * From wj1_101 Where rqsj='" & cRqsj & "'")
                     Assert.Equal({"S-units", "T-units", "85"}, {oTable.Rows(0)("WJ1_C81").ToString, oTable.Rows(0)("WJ1_C83").ToString, oTable.Rows(0)("WJ1_I81").ToString})
                     ' z_GetWj1_903 returns the unit rows saved for the new record, one per unit,
                     ' each with its name and the score entered.
                     oTable = claDatumBus_st.z_GetWj1_903(oWj8RowV, "101", cRqsj)
                     Assert.Equal({"选择题:35", "作文:50"}, oTable.Rows.Cast(Of DataRow).Select(Function(o) o("WJ1_C01").ToString & ":" & o("WJ1_I02").ToString).ToArray)
                 Finally
                     ' Deletes the unit rows of both the exam and the new record, then the exam,
                     ' then the new record itself.
                     claDatumBusi.ChangeTable(oWj8RowV, "Delete From wj1_903 Where rqsj_p='" & cExam & "' OR rqsj_p='" & cRqsj & "'")
                     claDatumBusi.ChangeTable(oWj8RowV, "Delete From wj1_403 Where rqsj='" & cExam & "'")
                     claDatumBusi.ChangeTable(oWj8RowV, "Delete From wj1_101 Where rqsj='" & cRqsj & "'")
                     claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
                 End Try
             End Sub)
    End Sub
End Class
