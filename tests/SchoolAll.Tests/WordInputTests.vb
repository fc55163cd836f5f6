Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'导入 Word 试题（forWordInput）：考试卷文件中的试题及答案成为试题库／试题（002）中类别 0398 的记录
<Collection("App")>
Public Class WordInputTests
    Implements IDisposable
    ''' <summary>
    ''' Imports exam papers from a temporary folder through the Word import dialog into library 1,
    ''' table 002, category 0398, then reads the resulting records back. Each test writes one or
    ''' more RTF papers with z_Paper, where bracketed text is red, runs z_Import with the
    ''' answer-splitting settings it needs, and checks the recorded messages and the records
    ''' returned by z_Records. Dispose removes every record of category 0398 together with its
    ''' attachment rows, disposes leftover import forms and deletes the folder.
    ''' </summary>
    Private ReadOnly F As AppFixture
    Private Const cFl As String = "0398"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, and Dispose
    ''' runs after each one.
    ''' </summary>
    Private ReadOnly zc_Dir As String = Path.Combine(Path.GetTempPath(), "SchoolAllWi_" & Path.GetRandomFileName())

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
        Directory.CreateDirectory(zc_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Ui(Sub()
                 ' Attachment rows are deleted first because they are found through the category
                 ' 0398 records, which the second statement removes.
                 claDatumBusi.ChangeTable(F.Wj8RowV(1), {"Delete From wj1_002c Where rqsj_1c IN (Select rqsj From wj1_002 Where wjfl='" & cFl & "')",
                                                         "Delete From wj1_002 Where wjfl='" & cFl & "'"}, Enums.DatumOperDetail.Update)
                 For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                     If TypeOf oForm Is forWordInput OrElse TypeOf oForm Is forWordInpu_xd Then oForm.Dispose()
                 Next
             End Sub)
        Directory.Delete(zc_Dir, True)
    End Sub

    '考试卷文件（RTF，以 .doc 为名）：各行为一段，[ ] 中的文字为红色
    Private Sub z_Paper(ByVal cName As String, ByVal ParamArray aLines() As String)
        Dim cBody As String = String.Join("\par ", aLines.Select(
            Function(cLine) String.Concat(cLine.Select(Function(c) If(c = "["c, "\cf1 ", If(c = "]"c, "\cf0 ", If(AscW(c) < &H80, c.ToString, "\u" & AscW(c).ToString & "?")))))))
        File.WriteAllText(Path.Combine(zc_Dir, cName), "{\rtf1\ansi\deff0{\fonttbl{\f0 SimSun;}}{\colortbl ;\red255\green0\blue0;}\f0 " & cBody & "\par}")
    End Sub

    Private Function z_Ctrl(Of T As Control)(ByVal oForm As Control, ByVal cName As String) As T
        Return CType(oForm.Controls.Find(cName, True)(0), T)
    End Function

    '打开导入对话框，目标为 试题库／试题 的类别 0398，文件夹 zc_Dir；aSet 设置分离答案的方式后按‘确定’。
    '消息框及问题文件对话框（按‘跳过’）的文字记在返回的清单中
    Private Function z_Import(ByVal aSet As Action(Of forWordInput)) As List(Of String)
        Dim lisMess As New List(Of String)
        ' The form is created and shown in one UI call and driven in a second one.
        Dim oForm As forWordInput = F.Ui(Function()
                                             Dim o As New forWordInput
                                             o.Show()
                                             Return o
                                         End Function)
        F.Ui(Sub()
                 Dim oCombo As cjXxkFlCombo = z_Ctrl(Of cjXxkFlCombo)(oForm, "CjXxkFlCombo1")
                 ' The dialog must default to library 1 and table 002, so only the category and
                 ' the folder are set.
                 Assert.Equal(1, oCombo.Xxkbh)
                 Assert.Equal("002", oCombo.Bmc)
                 oCombo.Wjfl = cFl
                 z_Ctrl(Of cjFolderBrowser)(oForm, "CjFolderBrowser1").texDirectory.Text = zc_Dir
                 aSet(oForm)
                 ' The timer starts before Confirm so its ticks handle the modal boxes raised
                 ' during the import; forms that are hidden or already hold a DialogResult are
                 ' skipped, so a closing box is not recorded twice.
                 Dim oTimer As New Timer With {.Interval = 100}
                 AddHandler oTimer.Tick,
                     Sub()
                         For Each oMess As Form In Application.OpenForms.Cast(Of Form).ToArray
                             If Not oMess.Visible OrElse oMess.DialogResult <> DialogResult.None Then Continue For
                             If oMess.GetType.Name = "MessageBoxForm" Then
                                 lisMess.Add(CStr(oMess.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oMess)))
                                 ' Setting DialogResult closes the modal message box with the
                                 ' answer No.
                                 oMess.DialogResult = DialogResult.No
                             ElseIf TypeOf oMess Is forCommMess2 Then
                                 ' In the problem-file dialog the explanation is the first TextBox
                                 ' of the upper panel, and 跳过 skips the file.
                                 lisMess.Add(DirectCast(oMess, forCommMess2).SplitContainer2.Panel1.Controls.OfType(Of TextBox).First.Text)
                                 Dim oSkip As Button = oMess.Controls.OfType(Of FlowLayoutPanel).First.Controls.OfType(Of Button).First(Function(o) o.Text = "跳过")
                                 oSkip.PerformClick()
                             End If
                         Next
                     End Sub
                 oTimer.Start()
                 z_Ctrl(Of Button)(oForm, "butConfirm").PerformClick()
                 oTimer.Dispose()
                 oForm.Dispose()
             End Sub)
        Return lisMess
    End Function

    '导入的记录（按题号顺序）：{题的文字, 答案的文字, 标题, 分值, 题型}
    Private Function z_Records() As List(Of String())
        Return F.Ui(Function()
                        Dim oWj8RowV As DataRowView = F.Wj8RowV(1)
                        Dim cLj As String = modBmc_Xmml.BmcToLjwjPath(oWj8RowV("xxklj").ToString.Trim, "002")
                        ' Category 0398 records are sorted by WJ1_I99, the question number order;
                        ' each record's files are in the table 002 attachment path plus its rqsj.
                        Dim oView As DataView = claDatumBusi.GetWj1View(oWj8RowV, "wj1_002", "rqsj, WJ1_C01, WJ1_I03, WJ1_Ctx", "wjfl='" & cFl & "'", "WJ1_I99", 1, 0)
                        Dim oExtract As New claExtractTex, lisRec As New List(Of String())
                        For Each oRowV As DataRowView In oView
                            Dim cDir As String = cLj & "\" & oRowV("rqsj").ToString.Trim & "\"
                            ' The text of 题.doc and 答案.doc is extracted per record; ReleaseApp is
                            ' called once, after all files are read.
                            lisRec.Add({oExtract.ExtractTex(cDir & "题.doc").Trim, oExtract.ExtractTex(cDir & "答案.doc").Trim,
                                        oRowV("WJ1_C01").ToString, oRowV("WJ1_I03").ToString, oRowV("WJ1_Ctx").ToString})
                        Next
                        claExtractTex.ReleaseApp()
                        Return lisRec
                    End Function)
    End Function

    <Fact>
    Public Sub Import_PaperWithRedAnswers_GivesOneRecordPerQuestion()
        ' Question 2's answer stands in its own red paragraph; the other answers are red at the
        ' end of the question line.
        z_Paper("卷一.doc", "一、计算题（每小题2分）", "1．一加一等于几？[答案：2]", "2．二加三等于几？", "[答案：5]", "3．三乘三等于几？[答案：9]")
        Dim lisMess As List(Of String) = z_Import(Sub(oForm)
                                                      z_Ctrl(Of ComboBox)(oForm, "comDaPosition").SelectedIndex = 0
                                                      z_Ctrl(Of RadioButton)(oForm, "radDaColor").Checked = True
                                                      z_Ctrl(Of Button)(oForm, "butColor1").BackColor = Color.Red
                                                  End Sub)
        Assert.Contains("导入试题数量 3", lisMess(0))
        Dim lisRec As List(Of String()) = z_Records()
        Assert.Equal(3, lisRec.Count)
        ' Question and answer lose their numbers, the title repeats the question, the score 2
        ' comes from the heading, and the type is the heading without its 一、 numbering.
        Assert.Equal({"一加一等于几？", "答案：2", "一加一等于几？", "2", "计算题（每小题2分）"}, lisRec(0))
        Assert.Equal({"二加三等于几？", "答案：5"}, lisRec(1).Take(2))
        Assert.Equal({"三乘三等于几？", "答案：9"}, lisRec(2).Take(2))
    End Sub
    '题文件末尾有空段落（题后空行、下一大题的标题前）：删除末尾空段落（z_DeleEmptyPara_End）要能删去段落标记，导入才能结束
    <Fact>
    Public Sub Import_QuestionsEndingInEmptyParagraphs_Completes()
        ' Empty paragraphs follow each question, and the import must still finish with 2
        ' questions; only butColor1 is set here.
        z_Paper("卷五.doc", "一、选择题（每小题3分）", "1．What is 1+1?  A. 1  B. 2 [B]", "", "", "二、填空题（每小题5分）", "2．A week has ______ days. [7]", "", "")
        Dim lisMess As List(Of String) = z_Import(Sub(oForm)
                                                      z_Ctrl(Of ComboBox)(oForm, "comDaPosition").SelectedIndex = 0
                                                      z_Ctrl(Of Button)(oForm, "butColor1").BackColor = Color.Red
                                                  End Sub)
        Assert.Contains("导入试题数量 2", lisMess(0))
        ' The score 3 comes from the heading above question 1.
        Assert.Equal({"What is 1+1?  A. 1  B. 2", "B", "What is 1+1?  A. 1  B. 2", "3"}, z_Records()(0).Take(4))
    End Sub
    '答案以标识字符‘【答案】’开始，至本题末尾；组合题（2-3）各小题的答案前加 [n]，分值为各小题分值之和
    <Fact>
    Public Sub Import_AnswersByKeyCharacters_GroupScoreFromHeading()
        ' 2-3 introduces a group, so three numbered questions give two records.
        z_Paper("卷二.doc", "一、填空题（每小题3分）", "1．太阳从哪边升起？【答案】东边", "2-3．填空。", "2．一年有几个月？【答案】十二", "3．一周有几天？【答案】七")
        z_Import(Sub(oForm)
                     z_Ctrl(Of ComboBox)(oForm, "comDaPosition").SelectedIndex = 0
                     z_Ctrl(Of RadioButton)(oForm, "radDaKeys").Checked = True
                     z_Ctrl(Of TextBox)(oForm, "texDaStart1").Text = "【答案】"
                 End Sub)
        Dim lisRec As List(Of String()) = z_Records()
        Assert.Equal(2, lisRec.Count)
        Assert.Equal({"太阳从哪边升起？", "【答案】东边", "太阳从哪边升起？", "3"}, lisRec(0).Take(4))
        ' The group's question joins the intro and its sub-questions with CR, each marked [1] and
        ' [2]; its answers are marked the same way, and its score is 3+3=6.
        Assert.Equal({"填空。" & vbCr & "[1] 一年有几个月？" & vbCr & "[2] 一周有几天？", "[1] 【答案】十二" & vbCr & "[2] 【答案】七", "填空。", "6"}, lisRec(1).Take(4))
    End Sub

    '答案在‘参考答案’之后，按题号对应
    <Fact>
    Public Sub Import_AnswersAfterAllQuestions_MatchedByNumber()
        z_Paper("卷三.doc", "一、简答题（每小题5分）", "1．水的化学式是什么？（4分）", "2．一天有几小时？", "参考答案", "1．H2O", "2．24")
        ' Index 1 of comDaPosition places the answers after all questions.
        z_Import(Sub(oForm) z_Ctrl(Of ComboBox)(oForm, "comDaPosition").SelectedIndex = 1)
        Dim lisRec As List(Of String()) = z_Records()
        Assert.Equal(2, lisRec.Count)
        ' The inline （4分） gives question 1 a score of 4 instead of the heading's 5, while question
        ' 2 takes the heading's 5.
        Assert.Equal({"水的化学式是什么？", "H2O", "水的化学式是什么？", "4"}, lisRec(0).Take(4))
        Assert.Equal({"一天有几小时？", "24", "一天有几小时？", "5"}, lisRec(1).Take(4))
    End Sub

    '题号不连续：问题文件对话框说明原因（按‘跳过’），不导入，文件留在原处
    <Fact>
    Public Sub Import_BrokenNumbering_ReportsAndSkipsPaper()
        z_Paper("卷四.doc", "一、计算题（每小题2分）", "1．一加一等于几？[2]", "3．三加三等于几？[6]")
        Dim lisMess As List(Of String) = z_Import(Sub(oForm)
                                                      z_Ctrl(Of ComboBox)(oForm, "comDaPosition").SelectedIndex = 0
                                                      z_Ctrl(Of Button)(oForm, "butColor1").BackColor = Color.Red
                                                  End Sub)
        ' 1 followed by 3 breaks the numbering, and the dialog text names both numbers.
        Assert.Contains("题序号不连续（前一题序号是 1，当前题序号是 3）", lisMess(0))
        Assert.Empty(z_Records())
        ' A skipped paper stays in the folder.
        Assert.True(File.Exists(Path.Combine(zc_Dir, "卷四.doc")))
    End Sub
    '单一题文件：每个文件为一题；没有答案的文件不导入（计为无答案）
    <Fact>
    Public Sub Import_SingleQuestionFiles_SkipsFileWithoutAnswer()
        ' Each file is one question; 题乙 has no red text, so it has no answer.
        z_Paper("题甲.doc", "1．月亮绕什么转？", "[答案：地球]")
        z_Paper("题乙.doc", "2．没有答案的题？")
        Dim lisMess As List(Of String) = z_Import(Sub(oForm)
                                                      ' radType_ti selects one question per file.
                                                      z_Ctrl(Of RadioButton)(oForm, "radType_ti").Checked = True
                                                      z_Ctrl(Of Button)(oForm, "butColor1").BackColor = Color.Red
                                                  End Sub)
        ' The file without an answer is only counted, leaving one record.
        Assert.Contains("无答案试题数量 1", lisMess(0))
        Dim lisRec As List(Of String()) = z_Records()
        Assert.Equal(1, lisRec.Count)
        Assert.Equal({"月亮绕什么转？", "答案：地球"}, lisRec(0).Take(2))
    End Sub
End Class
