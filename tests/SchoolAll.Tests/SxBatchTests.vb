Imports System.Reflection
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'字段值批处理（主界面 处理 › 字段值批处理）：变更字段、变更分类、分离答案、核查重复试题。
'记录加在试题库 002 的类别 03 中，测试结束时删除。
<Collection("App")>
Public Class SxBatchTests
    ''' <summary>
    ''' Drives the field-value batch window from the main menu against real records, and checks the
    ''' prompts it shows, the manager grid and the stored values. Each test adds records to table
    ''' 002 in category 03 of library 1. z_Run then opens the data manager there, selects some rows
    ''' and calls a body that uses z_Batch to open the batch window. z_Batch polls with a timer,
    ''' runs the test's steps inside the window and answers every message box while collecting its
    ''' text. Results are read back with z_Db in the same UI call, and z_Run deletes the added
    ''' records and restores the current library, table and category even when a step throws.
    ''' </summary>
    Private ReadOnly F As AppFixture

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '在数据管理器中打开 002 的类别 03，选中 aSele 的记录，执行 aTest；最后删除 aRqsj 的记录，恢复当前信息库、数据表、类别
    Private Sub z_Run(ByVal aRqsj() As String, ByVal aSele() As String, ByVal aTest As Action(Of forFileMana_))
        ' The current library number, table and category are global state shared with other tests,
        ' so they are captured here and put back in the Finally block.
        Dim nXxkbh As Integer = claPubuni2.CurXxkbh, cBmc As String = claPubuni2.CurBmc, cWjfl As String = claPubuni2.Curwjfl
        Try
            claPubuni2.CurXxkbh = 1 : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = "03"
            ' The same value is set before every OpenWjglq call in these tests.
            modGlobal.shaSearUnique = "--NO"
            modMainMdi.OpenWjglq()
            ' OpenWjglq leaves the newly opened manager in the shared zo_FileMana_cur, which is
            ' the form that the selection and the test body work on.
            Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
            ' The selection is cleared first so only the rows named in aSele end up selected;
            ' matching uses the trimmed rqsj, so padding in the stored value does not matter.
            oMana.CjWj1Grid1.ClearSelection()
            For Each oGridRow As DataGridViewRow In oMana.CjWj1Grid1.Rows
                If Array.IndexOf(aSele, CType(oGridRow.DataBoundItem, DataRowView)("rqsj").ToString.Trim) >= 0 Then oGridRow.Selected = True
            Next
            aTest(oMana)
        Finally
            ' The manager's host window is closed when it is still open, and the added records are
            ' then deleted from library 1 by their rqsj, whatever the test body did.
            If Application.OpenForms("forThreadMdi") IsNot Nothing Then Application.OpenForms("forThreadMdi").Close()
            claDatumBusi.Wj1Delete(F.Wj8RowV(1), "002", aRqsj, True)
            ' Restored last, so the deletion above still runs while library 1, table 002 and
            ' category 03 are current.
            claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = cBmc : claPubuni2.Curwjfl = cWjfl
        End Try
    End Sub

    '主界面 处理 › 字段值批处理：窗口显示后执行 aDo，再关闭窗口；其间的提示框记下文字后按 OK（“是否退出本对话框？”按 No）
    Private Function z_Batch(ByVal aDo As Action(Of forSxBatch)) As List(Of String)
        ' lisMess collects the text of every message box in the order shown; oBatch marks that the
        ' batch window has already been taken over, so later ticks only handle message boxes; exDo
        ' carries a failure out of the window's callback.
        Dim lisMess As New List(Of String), oBatch As Form = Nothing, exDo As Exception = Nothing
        ' A 50 ms WinForms timer ticks on the UI thread, also while the menu click below is in
        ' progress; this is how the window and its message boxes are reached.
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                    ' Message boxes are recognised by the internal form's type name and read
                    ' through private fields: msgbox_text for the text and buttons for the button
                    ' array.
                    If oForm.GetType.Name = "MessageBoxForm" AndAlso oForm.Visible Then
                        Dim oType As Type = oForm.GetType
                        lisMess.Add(CStr(oType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)))
                        Dim aButt() As Button = CType(oType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm), Button())
                        ' The first button captioned OK or No is clicked, so an information box is
                        ' acknowledged and a yes/no question, such as whether to leave the dialog,
                        ' is answered No; only one form is handled per tick.
                        aButt.First(Function(o) o IsNot Nothing AndAlso (o.Text = "OK" OrElse o.Text = "No")).PerformClick()
                        Exit Sub
                    ElseIf TypeOf oForm Is forSxBatch AndAlso oForm.Visible AndAlso oBatch Is Nothing Then
                        oBatch = oForm
                        oForm.BeginInvoke(New MethodInvoker(Sub()
                                                                           Try
                                                                               ' An exception from the steps is stored instead of
                                                                               ' thrown, so it leaves through the test thread
                                                                               ' rather than out of a posted callback.
                                                                               aDo(CType(oForm, forSxBatch))
                                                                           Catch ex As Exception
                                                                               exDo = ex
                                                                           End Try
                                                                           ' The window is closed after the steps whether or
                                                                           ' not they failed, so the batch dialog never stays
                                                                           ' open.
                                                                           oForm.Close()
                                                                       End Sub))
                        Exit Sub
                    End If
                Next
            End Sub
        oTimer.Start()
        Try
            ' The window is opened the way a user opens it, through the M2Batch item under TMDeal
            ' in the main form's menu strip; Find searches nested controls and throws if the strip
            ' is missing.
            Dim oMenu As MenuStrip = CType(F.oMain.Controls.Find("MenuStrip1", True)(0), MenuStrip)
            CType(oMenu.Items("TMDeal"), ToolStripMenuItem).DropDownItems("M2Batch").PerformClick()
        Finally
            ' Disposing the timer stops further ticks before the captured window is disposed.
            oTimer.Dispose()
            If oBatch IsNot Nothing Then oBatch.Dispose()
        End Try
        ' ExceptionDispatchInfo rethrows the stored exception with its original stack trace, so a
        ' failed assertion inside the steps is reported where it happened.
        If exDo IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exDo).Throw()
        Return lisMess
    End Function

    Private Shared Function z_Ctrl(Of T As Control)(ByVal oForm As Form, ByVal cName As String) As T
        ' Find searches all nested controls and the first match is taken; a missing name throws an
        ' index error.
        Return CType(oForm.Controls.Find(cName, True)(0), T)
    End Function

    '批处理窗口的第 nTab 页上按‘确定’
    Private Shared Sub z_Confirm(ByVal oForm As forSxBatch, ByVal nTab As Integer)
        ' In these tests the confirm button acts on the selected tab: 0 changes a field, 1 changes
        ' the category, 2 splits answers and 3 checks repeated questions.
        z_Ctrl(Of TabControl)(oForm, "TabControl1").SelectedIndex = nTab
        oForm.butConfirm.PerformClick()
    End Sub

    Private Function z_Db(ByVal cField As String, ByVal cRqsj As String) As String
        ' The rqsj value is placed literally into the SQL; concatenating an empty string turns a
        ' Nothing result into an empty string.
        Return CStr(claDatumBusi.GetXmTbScalar(F.Wj8RowV(1), "Select " & cField & " From wj1_002 Where rqsj='" & cRqsj & "'") & "")
    End Function

    '选择字段：cjCombCMStrip 中名称为 cText 的项
    Private Shared Sub z_Field(ByVal oForm As forSxBatch, ByVal cText As String)
        ' The field list is the inner combo box of the custom strip control; an unknown caption
        ' gives IndexOf -1, which leaves nothing selected.
        Dim oComb As ComboBox = z_Ctrl(Of cjCombCMStrip)(oForm, "CjCombCMStrip1").CjComboBox1
        oComb.SelectedIndex = oComb.Items.IndexOf(cText)
    End Sub

    <Fact>
    Public Sub Field_SetsValueOnSelectedRecordsOnly()
        ' Three records with WJ1_I03 set to 2; only the first two are selected in the manager.
        Dim aRqsj() As String = F.Ui(Function() F.AddRecords(1, "002", {"wjfl", "03", "WJ1_I03", 2}, {"wjfl", "03", "WJ1_I03", 2}, {"wjfl", "03", "WJ1_I03", 2}))
        Dim aResult() As Object = F.Ui(
            Function()
                Dim lisMess As List(Of String) = Nothing, cGrid As String = "", aDb() As String = Nothing
                z_Run(aRqsj, {aRqsj(0), aRqsj(1)},
                      Sub(oMana)
                          lisMess = z_Batch(Sub(oForm)
                                                ' Confirming before a field is chosen must produce
                                                ' the first recorded message and change nothing.
                                                z_Confirm(oForm, 0)             '没有选择字段
                                                z_Field(oForm, "分值")
                                                ' The replacement expression is the plain value 7.
                                                z_Ctrl(Of ComboBox)(oForm, "combThbds1").Text = "7"
                                                z_Confirm(oForm, 0)
                                            End Sub)
                          ' The grid values are reordered by their position in aRqsj, so the
                          ' comparison does not depend on the view's sort; the expected 7,7,2
                          ' means that only the unselected third record kept its 2.
                          cGrid = String.Join(",", oMana.wj1View.Cast(Of DataRowView).OrderBy(Function(o) Array.IndexOf(aRqsj, o("rqsj").ToString.Trim)).Select(Function(o) o("WJ1_I03").ToString))
                          aDb = aRqsj.Select(Function(c) z_Db("WJ1_I03", c)).ToArray
                      End Sub)
                Return New Object() {lisMess, cGrid, aDb}
            End Function)
        Dim lisMes As List(Of String) = CType(aResult(0), List(Of String))
        Assert.Equal("没有选择要变更的‘字段’", lisMes(0))
        ' The second message reports how many records were processed, which must be the two
        ' selected rows.
        Assert.Contains("批处理操作文件的数量为: 2", lisMes(1))
        Assert.Equal("7,7,2", aResult(1))
        Assert.Equal(New String() {"7", "7", "2"}, aResult(2))
    End Sub

    '替换表达式：[批处理序号] 按选中记录的次序，函数表达式在库中计算，含 ; 的被拒绝
    <Fact>
    Public Sub Field_ReplaceExpressionsNumberRecordsAndRunFunctions()
        Dim aRqsj() As String = F.Ui(Function() F.AddRecords(1, "002", {"wjfl", "03", "WJ1_C01", "旧题一"}, {"wjfl", "03", "WJ1_C01", "旧题二"}))
        Dim aResult() As Object = F.Ui(
            Function()
                Dim lisMess As List(Of String) = Nothing, aSeq() As String = Nothing, aTit() As String = Nothing
                z_Run(aRqsj, aRqsj,
                      Sub(oMana)
                          ' The order of the selected rows, as the batch module itself reads it,
                          ' is captured before the window opens so that the expected sequence
                          ' numbers can be matched to records.
                          Dim aOrder() As String = modSxBatch.z_GetSeleRowsArr(oMana, True).Select(Function(o) o("rqsj").ToString.Trim).ToArray
                          lisMess = z_Batch(Sub(oForm)
                                                z_Field(oForm, "序号")
                                                Dim oThbds1 As ComboBox = z_Ctrl(Of ComboBox)(oForm, "combThbds1"), oRela As ComboBox = z_Ctrl(Of ComboBox)(oForm, "combRela")
                                                ' The value is [批处理序号] with relation index 3 (*) and
                                                ' 10, so the first and second selected records get
                                                ' 1×10=10 and 2×10=20 in WJ1_I99.
                                                oThbds1.SelectedIndex = oThbds1.Items.IndexOf("[批处理序号]")
                                                oRela.SelectedIndex = 3           ' *
                                                z_Ctrl(Of ComboBox)(oForm, "combThbds2").Text = "10"
                                                z_Confirm(oForm, 0)
                                                z_Field(oForm, "标题")
                                                ' An expression containing ; is tried first and must
                                                ' be refused with the format error; the same
                                                ' expression without it then runs REPLACE in the
                                                ' database.
                                                oThbds1.Text = "REPLACE([标题],'旧','新'); --"
                                                z_Confirm(oForm, 0)
                                                oThbds1.Text = "REPLACE([标题],'旧','新')"
                                                z_Confirm(oForm, 0)
                                            End Sub)
                          aSeq = aOrder.Select(Function(c) z_Db("WJ1_I99", c)).ToArray
                          aTit = aOrder.Select(Function(c) z_Db("WJ1_C01", c)).ToArray
                      End Sub)
                Return New Object() {lisMess, aSeq, aTit}
            End Function)
        Dim lisMes As List(Of String) = CType(aResult(0), List(Of String))
        Assert.Equal(New String() {"10", "20"}, aResult(1))
        ' The prompt asking whether to leave the dialog comes second and is answered No, so the
        ' later steps still run in the same window.
        Assert.Equal("是否退出本对话框？", lisMes(1))
        Assert.StartsWith("替换表达式格式有误！", lisMes(2))
        ' Only the first character is compared: after REPLACE, each title starts with 新 instead of
        ' 旧.
        Assert.Equal(New String() {"新", "新"}, CType(aResult(2), String()).Select(Function(c) c.Substring(0, 1)).ToArray)
    End Sub

    '变更分类：两个记录移到第二单元，关闭窗口后离开第三单元的视图；没有勾选类别时提示
    <Fact>
    Public Sub Category_MovesRecordsOutOfTheView()
        ' Three records in category 03; the first and third are selected.
        Dim aRqsj() As String = F.Ui(Function() F.AddRecords(1, "002", {"wjfl", "03"}, {"wjfl", "03"}, {"wjfl", "03"}))
        Dim aResult() As Object = F.Ui(
            Function()
                Dim lisMess As List(Of String) = Nothing, aView() As String = Nothing, aDb() As String = Nothing
                z_Run(aRqsj, {aRqsj(0), aRqsj(2)},
                      Sub(oMana)
                          lisMess = z_Batch(Sub(oForm)
                                                ' Confirming on the category tab with no node ticked
                                                ' gives the first message.
                                                z_Confirm(oForm, 1)
                                                Dim oTree As cjTreeMult = z_Ctrl(Of cjTreeMult)(oForm, "FlTreeMult")
                                                ' Ticking node 02 of the category tree chooses the
                                                ' target category.
                                                oTree.Nodes("02").Checked = True
                                                z_Confirm(oForm, 1)
                                            End Sub)
                          ' Read after z_Batch has closed the window: the category 03 view must
                          ' keep only the unselected record.
                          aView = oMana.wj1View.Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString.Trim).ToArray
                          aDb = aRqsj.Select(Function(c) z_Db("wjfl", c)).ToArray
                      End Sub)
                Return New Object() {lisMess, aView, aDb}
            End Function)
        Dim lisMes As List(Of String) = CType(aResult(0), List(Of String))
        Assert.Equal("没有选择要变更到的‘类别’！", lisMes(0))
        Assert.Contains("变更分类的记录数为: 2", lisMes(1))
        Assert.Equal(New String() {aRqsj(1)}, aResult(1))
        ' Stored categories follow aRqsj order: the two selected records moved to 02 and the
        ' middle one stayed in 03.
        Assert.Equal(New String() {"02", "03", "02"}, aResult(2))
    End Sub

    '核查重复试题：标题、来源相同的两题中一题移入废纸篓；其后‘高度类似题’方法因废纸篓中有记录而拒绝
    <Fact>
    Public Sub Repeat_FindsDuplicateAndMovesOneToRecycleBin()
        ' The first two records share WJ1_C01 and WJ1_C02 but differ in WJ1_Ctx; the third has
        ' another title, so only one pair counts as repeated.
        Dim aRqsj() As String = F.Ui(Function() F.AddRecords(1, "002", {"wjfl", "03", "WJ1_C01", "细胞分裂的时期", "WJ1_C02", "重复核查", "WJ1_Ctx", "单选题"},
                                                       {"wjfl", "03", "WJ1_C01", "细胞分裂的时期", "WJ1_C02", "重复核查", "WJ1_Ctx", "填空题"},
                                                       {"wjfl", "03", "WJ1_C01", "光合作用", "WJ1_C02", "重复核查"}))
        Dim aResult() As Object = F.Ui(
            Function()
                Dim lisMess As List(Of String) = Nothing, aDb() As String = Nothing
                z_Run(aRqsj, aRqsj,
                      Sub(oMana)
                          lisMess = z_Batch(Sub(oForm)
                                                ' The first run checks and moves duplicates to the
                                                ' recycle bin; the second, with radChecStyle2, must
                                                ' be refused because the bin now holds a record.
                                                z_Ctrl(Of RadioButton)(oForm, "radChecAndFzl").Checked = True
                                                z_Confirm(oForm, 3)
                                                z_Ctrl(Of RadioButton)(oForm, "radChecStyle2").Checked = True
                                                z_Confirm(oForm, 3)
                                            End Sub)
                          aDb = aRqsj.Select(Function(c) z_Db("wjfl", c)).ToArray
                      End Sub)
                Return New Object() {lisMess, aDb}
            End Function)
        Dim lisMes As List(Of String) = CType(aResult(0), List(Of String))
        Assert.Contains("有 1条‘重复试题’已被删除到‘废纸篓’。", lisMes(0))
        ' The refusal of the second method is the third recorded message.
        Assert.StartsWith("在本数据表的‘废纸篓’中有记录", lisMes(2))
        Dim aWjfl() As String = CType(aResult(1), String())
        ' Exactly one of the duplicate pair carries the category value zzzzzz checked here for the
        ' recycle bin, and the unrelated record stays in 03.
        Assert.Equal(1, aWjfl.Take(2).Count(Function(c) c = "zzzzzz"))
        Assert.Equal("03", aWjfl(2))
    End Sub
    '文字的 RTF：非 ASCII 字符写成 \uN?
    Private Shared Function z_RtfText(ByVal cText As String) As String
        Return String.Concat(cText.Select(Function(c) If(AscW(c) < 128, c.ToString, "\u" & CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0)).ToString & "?")))
    End Function

    '分离答案：题.doc 中红字的答案移到答案.doc，记录的附件信息随之更新
    <Fact>
    Public Sub SplitAnswer_MovesRedAnswerIntoAnswerDoc()
        ' One record, whose attachment folder receives the question file.
        Dim aRqsj() As String = F.Ui(Function() F.AddRecords(1, "002", {"wjfl", "03"}))
        Dim aResult() As Object = F.Ui(
            Function()
                Dim lisMess As List(Of String) = Nothing, aText() As String = Nothing
                ' GetLjwjJ gives the record's attachment folder; it is created and 题.doc is
                ' written into it before the manager opens.
                Dim cDir As String = claDatumBusi.GetLjwjJ(F.Wj8RowV(1), "002", aRqsj(0))
                IO.Directory.CreateDirectory(cDir)
                ' The color table starts with an empty entry, so \cf1 is black and \cf2 is red:
                ' the question is black and the answer is red.
                IO.File.WriteAllText(cDir & "\题.doc", "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}{\colortbl ;\red0\green0\blue0;\red255\green0\blue0;}" &
                                     "\f0\cf1 " & z_RtfText("细胞分裂分为哪几个时期？") & "\par\cf2 " & z_RtfText("间期、前期、中期、后期、末期") & "\par}")
                z_Run(aRqsj, aRqsj,
                      Sub(oMana)
                          lisMess = z_Batch(Sub(oForm)
                                                ' Setting the color button's BackColor to red
                                                ' chooses the color whose text is split off as the
                                                ' answer.
                                                oForm.Controls.Find("butColor1", True)(0).BackColor = Color.Red
                                                z_Confirm(oForm, 2)
                                            End Sub)
                          ' Collected before z_Run deletes the record: the plain text of both
                          ' files, the filenames column, and the count of wj1_002c rows for
                          ' 答案.doc.
                          aText = New String() {z_DocText(cDir & "\题.doc"), z_DocText(cDir & "\答案.doc"), z_Db("filenames", aRqsj(0)),
                                  CStr(claDatumBusi.GetXmTbScalar(F.Wj8RowV(1), "Select Count(*) From wj1_002c Where rqsj_1c='" & aRqsj(0) & "' AND wjmc_1c='答案.doc'"))}
                      End Sub)
                Return New Object() {lisMess, aText}
            End Function)
        Dim lisMes As List(Of String) = CType(aResult(0), List(Of String)), aTxt() As String = CType(aResult(1), String())
        Assert.Contains("‘分离答案’记录数 1", lisMes(0))
        ' Splitting must leave only the black question in 题.doc, put the red answer into 答案.doc,
        ' and register the new file both in filenames and as one wj1_002c row.
        Assert.Equal("细胞分裂分为哪几个时期？", aTxt(0).Trim)
        Assert.Contains("间期、前期、中期、后期、末期", aTxt(1))
        Assert.Contains("答案.doc", aTxt(2))
        Assert.Equal("1", aTxt(3))
    End Sub

    Private Shared Function z_DocText(ByVal cFile As String) As String
        ' A RichTextBox parses the RTF, so Text is plain text without control words; Using
        ' disposes the box after reading.
        Using oRtb As New RichTextBox
            oRtb.LoadFile(cFile, RichTextBoxStreamType.RichText)
            Return oRtb.Text
        End Using
    End Function
End Class
