' Shows step-by-step instruction pages for importing Word question files, loading the RTF file
' named after the selected comML entry into ediNote. The Previous and Next buttons only move the
' selection, so comML_SelectedIndexChanged sets the button states and loads each page. Choosing
' the last entry first opens a type dialog and replaces that entry with the chosen sub-page. The
' no-auto-open setting is read on load and saved on close.
Imports dllEvrerel_cj.modGlobal
Imports dllEvrerel_cj2.claPriPara

Public Class forWordInpu_xd

    Private cInpuStepPath As String = shaDefaultPath & "\InpuStepDoc" '导入说明文件的目录
    ''' <summary>
    ''' The flag is set just before an item is replaced, so the one event that follows is skipped
    ''' instead of reopening the type dialog.
    ''' </summary>
    Dim zl_Ignore As Boolean = False '是否忽略下一个"comML_SelectedIndexChanged"事件
    Public zl_IsShow As Boolean = False '是否已显示
    Dim zl_NoAutoOpen As Boolean = False '不再自动打开本窗口

    Private Sub forWordInpu_xd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        zl_IsShow = True '调用本窗口时的时候，设置为True
        Me.HelpProvider1.SetHelpKeyword(Me, "77") '设置帮助主题的ID（单个）
        ediNote.BackColor = Color.Ivory
        zl_NoAutoOpen = z_GetIntPara()
        cheNoAuto.Checked = zl_NoAutoOpen
        z_comMLInt()
    End Sub

    Private Sub forWordInpu_xd_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        zl_IsShow = False
        z_SaveIntPara() '保存设置内容
    End Sub

    Private Sub comML_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comML.SelectedIndexChanged
        ' An index of -1 means nothing is selected, so there is no page to load.
        If comML.SelectedIndex < 0 Then
            Exit Sub
        End If

        If zl_Ignore = True Then
            zl_Ignore = False
            Exit Sub
        End If
        If comML.SelectedIndex = 0 Then
            butPre.Enabled = False
            butNext.Enabled = True
        ElseIf comML.SelectedIndex = comML.Items.Count - 1 Then
            butPre.Enabled = True
            butNext.Enabled = False
            ' If an entry was chosen here, comML.Text below already holds the sub-page name, so
            ' that page's RTF loads.
            z_SeleFile(comML.SelectedIndex)
        Else
            butPre.Enabled = True
            butNext.Enabled = True
        End If
        ' For example, "0_前言" maps to InpuStepDoc\0_前言.rtf; if the file is missing, the previous
        ' page stays shown.
        Dim myStr As String = cInpuStepPath & "\" & comML.Text & ".rtf"
        If IO.File.Exists(myStr) Then
            ediNote.LoadFile(myStr)
        End If

    End Sub

    Private Sub butPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPre.Click
        ' The handler disables Previous at index 0 and Next at the last index, which keeps this
        ' step in range.
        comML.SelectedIndex -= 1
    End Sub

    Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
        comML.SelectedIndex += 1
    End Sub

    Private Sub z_comMLInt()
        comML.Items.Add("0_前言")
        comML.Items.Add("1_确定存放目标和导入路径")
        comML.Items.Add("2_支持导入的Word试题文件的类型")
        comML.Items.Add("3_当前Word试题文件的类型")
        comML.SelectedIndex = 0
    End Sub

    Private Sub z_SeleFile(ByVal nIndex As Integer)
        Dim myRadio() As String = {"3_1_单一题文件", _
                                   "3_2_答案在每题内的考试卷文件", _
                                   "3_3_答案在全部考试题之后的考试卷文件"}
        Dim myFo As New dllEvrerel_cj2.forCommRadio(myRadio, "提示", "选择‘当前Word试题文件的类型’", 0)
        Dim myRe As System.Windows.Forms.DialogResult = myFo.ShowDialog
        If myRe = Windows.Forms.DialogResult.OK Then
            zl_Ignore = True '下次的"comML_SelectedIndexChanged"事件将被忽略
            comML.Items(nIndex) = myRadio(myFo.zn_Index) '替换comML中的此项
        Else
            ' Cancelling steps back from index 3 to 2, whose handler re-enables both buttons and
            ' loads that page.
            comML.SelectedIndex = nIndex - 1 '返回上一项
        End If
    End Sub

    Function z_GetIntPara() As Boolean
        ' Only a first stored value of exactly "True" gives True; Nothing or an empty array gives
        ' False.
        z_GetIntPara = False
        Dim va() As String = Nothing
        va = z_Get_WordInpu_xd()
        If va Is Nothing Then
            Exit Function
        ElseIf va.Length < 1 Then
            Exit Function
        ElseIf va(0) = "True" Then
            z_GetIntPara = True
        End If
    End Function

    Private Sub z_SaveIntPara()
        ' The setting is written only when the checkbox differs from the value read at load.
        If zl_NoAutoOpen = cheNoAuto.Checked Then
            Exit Sub
        End If
        Dim va(0) As String
        va(0) = cheNoAuto.Checked.ToString
        z_Put_WordInpu_xd(va)
    End Sub

    Private Sub forWordInpu_xd_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", System.Windows.Forms.HelpNavigator.TopicId, "75")
    End Sub



End Class
