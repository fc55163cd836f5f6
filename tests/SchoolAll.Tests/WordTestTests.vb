Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'试卷生成器（forWordTest）：选题、统计、生成试卷与答案文件、保存到目标并记下试题的使用
<Collection("App")>
Public Class WordTestTests
    Implements IDisposable
    Private ReadOnly F As AppFixture
    Private Const cLy As String = "组卷测试"        '本测试的试题的来源（WJ1_C02）
    Private Const cFl As String = "0399"            '本测试的试题的类别（第三单元之下）
    Private Const cBt As String = "组卷测试卷"      '生成的试卷的标题
    ''' <summary>
    ''' A per-instance temp folder with a random name, so the attachment source files of repeated
    ''' runs never collide; Dispose deletes it with everything under it.
    ''' </summary>
    Private ReadOnly zc_Files As String = Path.Combine(Path.GetTempPath(), "SchoolAllWt_" & Path.GetRandomFileName())
    ''' <summary>
    ''' za_Para and zo_Cur keep the generator's saved parameters and the three current-context
    ''' values as they were before the test, so Dispose can put them back.
    ''' </summary>
    Private za_Para() As String, zo_Cur() As Object

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
        ' Read before any test calls z_Put_WordTest, so the value restored in Dispose is the one
        ' that was there before the test.
        za_Para = F.Ui(Function() claPriPara.z_Get_WordTest())
        ' The order matters in Dispose: item 0 is cast back with CInt, items 1 and 2 with CStr.
        zo_Cur = {claPubuni2.CurXxkbh, claPubuni2.CurBmc, claPubuni2.Curwjfl}
    End Sub

    '删除本测试的试题、试卷及使用记录，恢复试卷生成器的参数
    Public Sub Dispose() Implements IDisposable.Dispose
        F.Ui(Sub()
                 Dim oWj8RowV As DataRowView = F.Wj8RowV(1)
                 ' cMine selects the rqsj keys of every question whose source is cLy and of every
                 ' paper whose title starts with cBt.
                 Dim cMine As String = "(Select rqsj From wj1_002 Where WJ1_C02='" & cLy & "' OR WJ1_C01 Like '" & cBt & "%')"
                 ' The usage rows (wj1_997) and wj1_002c rows go first, while the subquery can
                 ' still find their parent rows in wj1_002; deleting wj1_002 first would leave the
                 ' subquery empty and the child rows in place.
                 claDatumBusi.ChangeTable(oWj8RowV, {"Delete From wj1_997 Where rqsj_p IN " & cMine, "Delete From wj1_002c Where rqsj_1c IN " & cMine,
                                                     "Delete From wj1_002 Where rqsj IN " & cMine},
                                          Enums.DatumOperDetail.Update)
                 ' When no parameters were saved, an empty array is written instead of Nothing.
                 claPriPara.z_Put_WordTest(If(za_Para, New String() {}))
                 ' ToArray copies the open generator forms first, because disposing a form changes
                 ' Application.OpenForms while it is being enumerated.
                 For Each oForm As Form In Application.OpenForms.OfType(Of forWordTest).ToArray
                     oForm.Dispose()
                 Next
             End Sub)
        claPubuni2.CurXxkbh = CInt(zo_Cur(0)) : claPubuni2.CurBmc = CStr(zo_Cur(1)) : claPubuni2.Curwjfl = CStr(zo_Cur(2))
        If Directory.Exists(zc_Files) Then Directory.Delete(zc_Files, True)
    End Sub

    '一个 RTF 文档（Word 文件以 RTF 存放；汉字写为 \uN?）；答案.doc 如导入所存的：红色，末尾没有 \par
    Private Function z_Doc(ByVal cName As String, ByVal cText As String) As String
        ' Each document gets its own random subfolder, because every question has files with the
        ' same two names.
        Dim cDir As String = Path.Combine(zc_Files, Path.GetRandomFileName())
        Directory.CreateDirectory(cDir)
        Dim cFile As String = Path.Combine(cDir, cName), lDa As Boolean = cName = "答案.doc"
        File.WriteAllText(cFile, "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}{\colortbl ;\red255\green0\blue0;}\f0 " & If(lDa, "\cf1 ", "") &
                          String.Concat(cText.Select(Function(c) If(AscW(c) < &H80, c.ToString, "\u" & AscW(c).ToString & "?"))) & If(lDa, "}", "\par}"))
        Return cFile
    End Function

    '试题库 002 中本测试的试题（类别 0399）：aTi 每项为 {题型, 题文, 分值}；每题带 题.doc、答案.doc 附件
    Private Function z_AddQuestions(ByVal ParamArray aTi()() As Object) As String()
        ' lisRec and lisFiles are filled in step, so lisFiles(i) holds the two files of the i-th
        ' question.
        Dim lisRec As New List(Of Object()), lisFiles As New List(Of String())
        For Each aOne As Object() In aTi
            ' The answer text is "答：" plus the question text, which the paper tests later look for
            ' in the generated answer file.
            Dim aFiles() As String = {z_Doc("题.doc", CStr(aOne(1))), z_Doc("答案.doc", "答：" & CStr(aOne(1)))}
            lisFiles.Add(aFiles)
            ' The record is a list of alternating field names and values: category cFl, type,
            ' text, score in WJ1_I03, source cLy (used by the Dispose cleanup) and the attachment
            ' names.
            lisRec.Add(New Object() {"wjfl", cFl, "WJ1_Ctx", aOne(0), "WJ1_C01", aOne(1), "WJ1_I03", aOne(2), "WJ1_C02", cLy,
                                     "filenames", modEvrerelFunc.ArrToFilenames(aFiles)})
        Next
        Dim aRqsj() As String = F.AddRecords(1, "002", lisRec.ToArray)
        ' aRqsj(i) is paired with lisFiles(i), so this relies on AddRecords returning the keys in
        ' the order the records were passed.
        For i As Integer = 0 To aRqsj.Length - 1
            For Each cFile As String In lisFiles(i)
                ' An empty return counts as success; any other text fails the assertion and shows
                ' that text.
                Assert.Equal("", claDatumBusi.AddFileToLjwj(F.Wj8RowV(1), "002", aRqsj(i), Path.GetFileName(cFile), cFile))
            Next
        Next
        Return aRqsj
    End Function

    '下一个打开的 cFormType 窗口（模式对话框）出现时对它执行 a
    Private Sub z_OnForm(ByVal cFormType As String, ByVal a As Action(Of Form))
        ' A polling timer is used because the next PerformClick shows a modal dialog and does not
        ' return until it closes; Tick events still run inside the dialog's message loop.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                        If oForm.GetType.Name = cFormType AndAlso oForm.Visible Then
                                            ' Stopped and disposed before a runs, so the action
                                            ' fires once even if it opens further dialogs or takes
                                            ' longer than an interval.
                                            oTimer.Stop() : oTimer.Dispose()
                                            a(oForm)
                                            Exit Sub
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    '此后出现的消息框：记下其文字，以 nResult 关闭（直到返回的 Timer 释放）
    Private Function z_OnMessages(ByVal lisMess As List(Of String), ByVal nResult As DialogResult) As Timer
        ' Unlike z_OnForm, this timer keeps answering every message box until the caller disposes
        ' it.
        Dim oTimer As New Timer With {.Interval = 100}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                        ' The DialogResult = None check skips a box that was
                                        ' already answered but is not yet closed, so its text is
                                        ' not recorded twice.
                                        If oForm.GetType.Name = "MessageBoxForm" AndAlso oForm.Visible AndAlso oForm.DialogResult = DialogResult.None Then
                                            ' The box text sits in the private field msgbox_text
                                            ' and is read by reflection; setting DialogResult on
                                            ' the modal box then closes it with nResult.
                                            Dim oText As Reflection.FieldInfo = oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                            lisMess.Add(CStr(oText.GetValue(oForm)))
                                            oForm.DialogResult = nResult
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function

    Private Function z_Ctrl(Of T As Control)(ByVal oForm As Control, ByVal cName As String) As T
        ' The search covers all nested controls; when nothing matches, index 0 throws and the test
        ' fails at that point.
        Return CType(oForm.Controls.Find(cName, True)(0), T)
    End Function

    Private Function z_Field(ByVal oForm As forWordTest, ByVal cName As String) As Object
        ' Reads a private instance field of the generator form by reflection.
        Return GetType(forWordTest).GetField(cName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oForm)
    End Function

    '打开试卷生成器（不自动打开机选窗口），以‘检索范围’选出本测试的试题
    Private Function z_OpenAndSearch() As forWordTest
        ' Written before the form is constructed so that the new form starts from these
        ' parameters; the machine-pick test writes the same array.
        claPriPara.z_Put_WordTest({"-1", "", "", "--NO", "", "1", "", ""})
        Dim oForm As New forWordTest
        oForm.Show()
        '检索范围：试题库／试题，来源 等于 组卷测试（同 forSearchFile 的条件行）
        z_OnForm("forSearchFile", Sub(oSear)
                                      Dim oZd As ComboBox = Nothing
                                      ' oZd stays Nothing when no combo in panTj lists 来源, and the
                                      ' next line then throws.
                                      For Each oCom As ComboBox In z_Ctrl(Of Panel)(oSear, "panTj").Controls.OfType(Of ComboBox)()
                                          If oCom.Items.Contains("来源") Then oZd = oCom : Exit For
                                      Next
                                      oZd.SelectedItem = "来源"
                                      ' The visible text box beside the field combo is the value
                                      ' box of the same condition row.
                                      oZd.Parent.Controls.OfType(Of TextBox)().First(Function(o) o.Visible).Text = cLy
                                      z_Ctrl(Of Button)(oSear, "butConfirm").PerformClick()
                                  End Sub)
        z_Ctrl(Of Button)(oForm, "butSourFilt").PerformClick()
        Return oForm
    End Function

    <Fact>
    Public Sub NewPaper_TwoPickedQuestionsMakePaperAnswerAndUsageRecords()
        Dim aResult() As Object = F.Ui(
            Function()
                ' Three questions: two single-choice questions worth 3 and 4 points and one
                ' true/false question worth 2.
                Dim aRqsj() As String = z_AddQuestions({"单选题", "题甲 一加一等于几", 3}, {"判断题", "题乙 地球是圆的", 2}, {"单选题", "题丙 二加二等于几", 4})
                Dim oForm As forWordTest = z_OpenAndSearch()
                Dim oGrid1 As DataGridView = z_Ctrl(Of DataGridView)(oForm, "CjGridView1")
                ' Expected to be 3, since the search keeps only questions whose source is cLy.
                Dim nFound As Integer = oGrid1.Rows.Count
                '选中 题甲、题乙，移入‘数据输出栏’
                oGrid1.ClearSelection()
                For Each oRow As DataGridViewRow In oGrid1.Rows
                    ' Selects 题甲 and 题乙 and leaves 题丙 out of the paper.
                    If CStr(oRow.Cells("WJ1_C01").Value) <> "题丙 二加二等于几" Then oRow.Selected = True
                Next
                z_Ctrl(Of Button)(oForm, "butOutSel").PerformClick()
                '输出目标：试题库／试题，第三单元；试卷和答案卷
                Dim oTab As TabControl = z_Ctrl(Of TabControl)(oForm, "CjTabCtrl1")
                oTab.SelectedIndex = 1
                Dim oFlCombo As cjXxkFlCombo = z_Ctrl(Of cjXxkFlCombo)(oForm, "CjXxk_FlCombo1")
                ' Picks the category entry that z_Combo2Text builds from the unit name and code
                ' "03"; the paper's wjfl is later asserted to be "03".
                oFlCombo.CjComboBox2.SelectedIndex = oFlCombo.CjComboBox2.Items.IndexOf(oFlCombo.z_Combo2Text("第三单元", "03"))
                z_Ctrl(Of cjCombTex_zf)(oForm, "WJ1_C01").CjTextBox1.Text = cBt
                Dim lisMess As New List(Of String)
                Dim oTimer As Timer = z_OnMessages(lisMess, DialogResult.Yes)
                z_Ctrl(Of Button)(oForm, "butNewSave").PerformClick()
                ' The whole save, including its message boxes, runs inside PerformClick, so the
                ' message timer can be disposed right afterwards.
                oTimer.Dispose()
                Dim lClosed As Boolean = oForm.IsDisposed OrElse Not oForm.Visible
                '目标中的试卷记录及其两个文件的文字；各题的使用记录
                Dim oWj8RowV As DataRowView = F.Wj8RowV(1)
                Dim oPaper As DataTable = claDatumBusi.GetXxkTable("wj1_002", oWj8RowV, "Select * From wj1_002 Where WJ1_C01='" & cBt & "'")
                Dim lisText As New List(Of String)
                ' Attachments of table 002 live in a folder under the information base path, with
                ' one subfolder per record named by its rqsj.
                Dim cFjPath As String = modBmc_Xmml.BmcToLjwjPath(oWj8RowV("xxklj").ToString.Trim, "002")
                For Each cName As String In modEvrerelFunc.FilenamesToNameArr(oPaper.Rows(0)("filenames"))
                    Using oRtb As New RichTextBox
                        oRtb.LoadFile(Path.Combine(cFjPath, oPaper.Rows(0)("rqsj").ToString.Trim, cName), RichTextBoxStreamType.RichText)
                        lisText.Add(cName & "|" & oRtb.Text)
                    End Using
                Next
                ' Usage rows of the test's questions, ordered by WJ1_I01, which the assertion
                ' expects to be the question's number in the paper: 1 and 2.
                Dim oUsed As DataTable = claDatumBusi.GetXxkTable("wj1_997", oWj8RowV, "Select rqsj_p, WJ1_C01, WJ1_I01 From wj1_997 Where rqsj_p IN ('" & String.Join("','", aRqsj) & "') Order By WJ1_I01")
                Dim aUsed() As String = oUsed.Rows.Cast(Of DataRow).Select(Function(o) o("rqsj_p").ToString.Trim & "|" & o("WJ1_C01").ToString.Trim & "|" & o("WJ1_I01").ToString).ToArray
                '使用次数（WJ1_I98）：用过的两题各加 1
                Dim nUsedCount As Object = claDatumBusi.GetXmTbScalar(oWj8RowV, "Select Sum(WJ1_I98) From wj1_002 Where WJ1_C02='" & cLy & "'")
                Return New Object() {nFound, String.Join(";", lisMess), lClosed, oPaper.Rows(0)("wjfl").ToString.Trim, lisText.ToArray, aUsed, aRqsj, nUsedCount}
            End Function)
        Assert.Equal(3, aResult(0))
        Assert.Contains("已经完成‘新建’操作", CStr(aResult(1)))
        Assert.True(CBool(aResult(2)))
        Assert.Equal("03", aResult(3))
        Dim aText() As String = CType(aResult(4), String())
        Assert.Equal(2, aText.Length)
        ' Line breaks are removed so that .* can span paragraphs; numbering runs on across
        ' sections, with 1 under 一、单选题 and 2 under 二、判断题, each followed by its score.
        Assert.Matches("^" & cBt & "\.doc\|" & cBt & ".*一、单选题.*1．（3 分） 题甲 一加一等于几.*二、判断题.*2．（2 分） 题乙 地球是圆的", aText(0).Replace(vbCr, "").Replace(vbLf, ""))
        Assert.Matches("答案\.doc\|.*答：题甲.*答：题乙", aText(1).Replace(vbCr, "").Replace(vbLf, ""))
        Dim aTi() As String = CType(aResult(6), String())
        ' aTi(0) and aTi(1) are the keys of 题甲 and 题乙, numbered 1 and 2 in the paper.
        Assert.Equal({aTi(0) & "|" & cBt & "|1", aTi(1) & "|" & cBt & "|2"}, aResult(5))
        Assert.Equal("2", aResult(7).ToString)
    End Sub
    '试卷及答案卷中，一大题的各题各占一段（插入的题文件连同其结束段落标记）
    <Fact>
    Public Sub NewPaper_EachQuestionOnItsOwnLine()
        Dim aText() As String = F.Ui(
            Function()
                z_AddQuestions({"单选题", "题甲", 3}, {"单选题", "题丙", 4})
                Dim oForm As forWordTest = z_OpenAndSearch()
                ' butOutAll moves every found question into the output list without any selection.
                z_Ctrl(Of Button)(oForm, "butOutAll").PerformClick()
                z_Ctrl(Of TabControl)(oForm, "CjTabCtrl1").SelectedIndex = 1
                z_Ctrl(Of cjCombTex_zf)(oForm, "WJ1_C01").CjTextBox1.Text = cBt
                Dim oTimer As Timer = z_OnMessages(New List(Of String), DialogResult.Yes)
                z_Ctrl(Of Button)(oForm, "butNewSave").PerformClick()
                oTimer.Dispose()
                Dim oPaper As DataTable = claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(1), "Select * From wj1_002 Where WJ1_C01='" & cBt & "'")
                Dim cDir As String = Path.Combine(modBmc_Xmml.BmcToLjwjPath(F.Wj8RowV(1)("xxklj").ToString.Trim, "002"), oPaper.Rows(0)("rqsj").ToString.Trim)
                Dim cDa As String = Path.Combine(cDir, cBt & "_答案.doc")
                ' The raw RTF of the answer file is returned as well, so its formatting can be
                ' checked.
                Return {New claExtractTex().ExtractTex(Path.Combine(cDir, cBt & ".doc")), New claExtractTex().ExtractTex(cDa), File.ReadAllText(cDa)}
            End Function)
        ' Blank entries are dropped, so the Contains checks below match only when each question
        ' ends up on a line of its own.
        Dim aPaper() As String = aText(0).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("1．（3 分） 题甲", aPaper)
        Assert.Contains("2．（4 分） 题丙", aPaper)
        Dim aAnswer() As String = aText(1).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("1．（3 分） 答：题甲", aAnswer)
        Assert.Contains("2．（4 分） 答：题丙", aAnswer)
        ' Bold numbering and titles must not carry the red colour of the inserted answer text.
        Assert.DoesNotContain("\b\cf", aText(2))       '题号、标题（加粗）不是答案的红色
    End Sub
    '题型中有单引号的试题也生成试卷
    <Fact>
    Public Sub NewPaper_QuoteInQuestionType()
        Dim lisMess As New List(Of String)
        Dim nCount As Integer = F.Ui(
            Function()
                ' A question type with a single quote, which ends up inside generated SQL text.
                z_AddQuestions({"Tom's 单选题", "题甲", 3})
                Dim oForm As forWordTest = z_OpenAndSearch()
                z_Ctrl(Of Button)(oForm, "butOutAll").PerformClick()
                z_Ctrl(Of TabControl)(oForm, "CjTabCtrl1").SelectedIndex = 1
                z_Ctrl(Of cjCombTex_zf)(oForm, "WJ1_C01").CjTextBox1.Text = cBt
                Dim oTimer As Timer = z_OnMessages(lisMess, DialogResult.Yes)
                z_Ctrl(Of Button)(oForm, "butNewSave").PerformClick()
                oTimer.Dispose()
                Return claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(1), "Select * From wj1_002 Where WJ1_C01='" & cBt & "'").Rows.Count
            End Function)
        Assert.Contains("已经完成‘新建’操作", String.Join(";", lisMess))
        Assert.Equal(1, nCount)
    End Sub
    '‘输出统计’：输出栏中试题的数量、分数合计（forOutTj 的说明放在 texOutTj 中）
    <Fact>
    Public Sub OutTj_CountsAndSumsScoresOfOutputList()
        Dim cNote As String = F.Ui(
            Function()
                z_AddQuestions({"单选题", "题甲", 3}, {"判断题", "题乙", 2}, {"单选题", "题丙", 4})
                Dim oForm As forWordTest = z_OpenAndSearch()
                z_Ctrl(Of Button)(oForm, "butOutAll").PerformClick()
                ' The statistics dialog is closed at once; the result is read from texOutTj on the
                ' main form.
                z_OnForm("forOutTj", Sub(oTj) oTj.Close())
                z_Ctrl(Of Button)(oForm, "butOutTj").PerformClick()
                Return z_Ctrl(Of TextBox)(oForm, "texOutTj").Text
            End Function)
        ' Three questions worth 3 + 2 + 4 = 9 points.
        Assert.StartsWith("试题数量: 3； 合计分数: 9；", cNote)
    End Sub

    '‘机选文件’：按各题型的数量从类别中抽题，不取本人用过的题（试题使用记录）；抽不够时给出代码自己的提示
    <Fact>
    Public Sub OutSele_PicksCountPerTypeSkipsUsedAndReportsShortfall()
        Dim aResult() As Object = F.Ui(
            Function()
                Dim aRqsj() As String = z_AddQuestions({"单选题", "题甲", 3}, {"判断题", "题乙", 2}, {"单选题", "题丙", 4}, {"单选题", "题丁", 1})
                Dim oUsed As DataTable = claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(1), "Select * From wj1_002 Where rqsj='" & aRqsj(3) & "'")
                ' Records 题丁 as used in an earlier paper "旧卷"; the return value 1 is the number of
                ' rows written.
                Assert.Equal(1, modChiXmOper2.z_AddWj1Row_sj(F.Wj8RowV(1), oUsed.Rows(0), "旧卷", Now, 1, 1))
                claPriPara.z_Put_WordTest({"-1", "", "", "--NO", "", "1", "", ""})
                Dim oForm As New forWordTest
                oForm.Show()
                Dim lisMess As New List(Of String)
                ' Started before butOutSele so that the shortfall message is answered and its text
                ' recorded.
                Dim oTimer As Timer = z_OnMessages(lisMess, DialogResult.Yes)
                '第三单元中：单选题 3 道、判断题 1 道；数据范围为‘排除本人用过的文件’
                Dim aPick() As Object = {"单选题", 3, "判断题", 1}
                z_OnForm("forOutSele", Sub(oSele)
                                           ' Index 0 of comSjfw is the range that excludes files
                                           ' the user has already used, per the header comment.
                                           z_Ctrl(Of ComboBox)(oSele, "comSjfw").SelectedIndex = 0
                                           For i As Integer = 0 To aPick.Length - 1 Step 2
                                               ' Pairs 0 and 2 go to rows CjSxNumFilt1 and
                                               ' CjSxNumFilt2.
                                               Dim oRow As Control = z_Ctrl(Of Control)(oSele, "CjSxNumFilt" & (i \ 2 + 1).ToString)
                                               Dim oFl As ComboBox = z_Ctrl(Of ComboBox)(oRow, "CjComboBox_fl")
                                               oFl.SelectedIndex = oFl.Items.IndexOf("第三单元")
                                               Dim oTx As ComboBox = z_Ctrl(Of ComboBox)(oRow, "CjComboBox_tx")
                                               oTx.SelectedIndex = oTx.Items.IndexOf(aPick(i))
                                               CType(oRow.Controls("CjNumeric1"), NumericUpDown).Value = CInt(aPick(i + 1))
                                           Next
                                           z_Ctrl(Of Button)(oSele, "butConfirm").PerformClick()
                                       End Sub)
                z_Ctrl(Of Button)(oForm, "butOutSele").PerformClick()
                oTimer.Dispose()
                ' The picked questions are held in the private view zo_Wj1View2.
                Dim oView As DataView = CType(z_Field(oForm, "zo_Wj1View2"), DataView)
                ' Sorted with an ordinal comparer so that the random pick order does not affect
                ' the comparison.
                Return New Object() {oView.Cast(Of DataRowView).Select(Function(o) o("WJ1_Ctx").ToString.Trim & "|" & o("WJ1_C01").ToString.Trim).OrderBy(Function(c) c, StringComparer.Ordinal).ToArray,
                                     String.Join(";", lisMess)}
            End Function)
        ' Three single-choice questions were asked for, but 题丁 is excluded as used, so only 题甲 and
        ' 题丙 remain; the one true/false question is 题乙.
        Assert.Equal({"判断题|题乙", "单选题|题丙", "单选题|题甲"}, aResult(0))
        ' Requested 3 + 1 = 4 questions, but only 3 were found.
        Assert.Matches("机选文件的总数是 4 ，\s*实际查询得到的记录数是 3 ！", CStr(aResult(1)))
    End Sub
End Class
