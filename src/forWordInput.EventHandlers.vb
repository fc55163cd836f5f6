' Handles the events of a form that imports files from a chosen folder into the library and table
' picked in CjXxkFlCombo1, and manages its separator, answer-panel, colour and help controls. Load
' sets the starting control values and layout. Shown then fills the combo and reads the advanced
' settings, which butSuperSet_Click reads again after its dialog returns OK. butConfirm_Click runs
' z_GeneCheck, then checks the library's data row, and only then calls z_InputFiles. The help
' window reference zo_forWordInpu_xd is shared by butHelp_Click, which creates it, and
' FormClosing, which closes it.
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.Enums

Partial Public Class forWordInput
    Inherits dllEvrerel_cj2.for_Mod1

    ''窗口关闭，同时关闭‘帮助’窗口。《学校教务2010》2014-3-12
    Private Sub forWordInput_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The help window is closed only when it exists and reports itself shown; one the user
        ' already closed is left alone.
        If zo_forWordInpu_xd IsNot Nothing _
                AndAlso zo_forWordInpu_xd.zl_IsShow Then
            zo_forWordInpu_xd.Close()
        End If
    End Sub
    ''' <summary>
    ''' 窗口载入初始化
    ''' </summary>
    Private Sub forWordInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, "77") '显示帮助内容

        zo_WaitMess = ShowMess("", Me) '显示提示字符串

        zl_WordOk = True  '使Word服务提供者程序不再执行任何项目Add事件程序代码
        ' Values the combo delivers through its delegate arrive at Xxk_FlComboValue.
        CjXxkFlCombo1.DelegDeliver = New cjXmFlCombo_Deleg(AddressOf Xxk_FlComboValue)

        z_ComboxLoad()
        radType_Test.Checked = True

        ' Each separator text box takes the spot of its note label, because the
        ' SelectedIndexChanged handlers show only one of the pair at a time.
        texTxFgf.Left = labTxNote.Left
        texTiFgf.Left = labTiNote.Left

        ' The answer panels are stacked on panDaKeys' position so that they occupy the same spot
        ' on the form.
        panDaLast.Left = panDaKeys.Left
        panDaLast.Top = panDaKeys.Top

        panDaColor.Left = panDaKeys.Left
        panDaColor.Top = panDaKeys.Top
        ' If radDaColor was unchecked, checking it raises CheckedChanged, which runs z_DaPanSet
        ' and z_DaWzVisiSet.
        radDaColor.Checked = True
        comNoDa.SelectedIndex = 0
        comDaPosition.Visible = True
        comDaPosition.SelectedIndex = 1

        ' The layout routine runs after every position above has been set.
        z_CtrlsBuju_bc()

        ' When z_GetIntPara returns False, the help window opens automatically on load. It opens
        ' once the dialog runs: Mono disables every window already open when ShowDialog starts.
        If forWordInpu_xd.z_GetIntPara = False Then
            ' BeginInvoke queues butHelp_Click on the message loop, so it runs after Load returns
            ' rather than inside it.
            BeginInvoke(New EventHandler(AddressOf butHelp_Click), New Object, New System.EventArgs())
        End If
    End Sub
    Private Sub forWordInput_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim nXxkbh2 As Integer = -1, cBmc2 As String = "", cWjfl2 As String = ""
        Dim nColsIdx() As Integer
        CjXxkFlCombo1.z_Load2(nXxkbh2, cBmc2, cWjfl2, 2)
        ' A one-element index array holding XxkPurpose.GdkSx is passed to z_DisEnableSet.
        nColsIdx = New Integer() {XxkPurpose.GdkSx}
        CjXxkFlCombo1.z_DisEnableSet(nColsIdx)

        z_GetSuperPara() '初始化高级设置赋值
    End Sub
    ''' <summary>
    ''' 应该不起作用（感叹号那个按钮在窗口上不见了）
    ''' </summary>
    Private Sub forWordInput_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "75") '显示帮助内容
    End Sub
    Private Sub butHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butHelp.Click
        ' A new help window is made only when none exists or the last one reports it is not shown;
        ' otherwise the click does nothing.
        If zo_forWordInpu_xd Is Nothing _
                OrElse zo_forWordInpu_xd.zl_IsShow = False Then
            zo_forWordInpu_xd = New forWordInpu_xd
            zo_forWordInpu_xd.Owner = MainMdiForm
            zo_forWordInpu_xd.Show()
            ' This form is placed against the help window's right edge; for example, help Left 0
            ' and Width 300 gives this form Left 300.
            Me.Left = zo_forWordInpu_xd.Left + zo_forWordInpu_xd.Width
        End If
    End Sub

    ''' <summary>试题输入样本文件夹目录操作</summary>
    Private Sub butExamFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExamFiles.Click
        ' The working folder sits under shaDataConllPath and the template folder under
        ' shaDefaultPath.
        Dim cExamPath As String = shaDataConllPath & "\考试卷文件", cModelPath As String = shaDefaultPath & "\考试卷文件"
        Dim cResult As String
        If IO.Directory.Exists(cExamPath) = False Then
            ' If both folders are missing, the method exits without any message.
            If IO.Directory.Exists(cModelPath) = False Then
                Exit Sub
            End If
            cResult = FileSysOperation(cModelPath, cExamPath, DatumOperDetail.复制文件夹, True)
            ' A non-empty result is shown as the reason the copy failed, and the folder is then
            ' not opened.
            If cResult <> "" Then
                MessageBox.Show("不能复制文件夹：" & vbCrLf & cModelPath & vbCrLf & cResult, "提示", MessageBoxButtons.OK)
                Exit Sub
            End If
        End If
        OpenFileID(cExamPath, ProcessWindowStyle.Normal)
    End Sub

    ''' <summary>确认导入</summary>
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim nXxkbh As Integer = CjXxkFlCombo1.Xxkbh, cBmc As String = CjXxkFlCombo1.Bmc, cWjfl As String = CjXxkFlCombo1.Wjfl
        Dim cPath As String = CjFolderBrowser1.texDirectory.Text.Trim
        Dim cRet As String
        ' z_GeneCheck shows its own message before returning False.
        If z_GeneCheck(nXxkbh, cBmc, cPath) = False Then Exit Sub '输入条件不满足则退出

        '获取本工作簿对应本试题工作簿的数据行
        Dim aWj8Rowv As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        ' The DBNull test comes first so that the comparison never meets a null; any level at or
        ' above 本年度已满 counts as full and is passed to RegiNote.
        If aWj8Rowv("Tmp_nXxkFull") IsNot DBNull.Value _
                AndAlso aWj8Rowv("Tmp_nXxkFull") >= XxkIsFull.本年度已满 Then '信息库已满
            claDatumBusi.RegiNote(aWj8Rowv, aWj8Rowv("Tmp_nXxkFull"))
            Exit Sub
        End If
        ' Libraries whose xxklj path is a web path are refused; only a local library can receive
        ' the import.
        If IsWebPath(aWj8Rowv("xxklj").ToString.Trim) Then
            MessageBox.Show("当前选中的目标题库是‘网络信息库’，须重新选择本地题库。" & vbCrLf & _
                            "注：可以将试题文件导入到本地题库后，再选择‘输出文件’，上传到‘网络信息库’中。", _
                             "提示", MessageBoxButtons.OK)
            Exit Sub
        End If

        ' The button is disabled during the import so a second click cannot start another, and it
        ' is re-enabled after any message.
        butConfirm.Enabled = False
        cRet = z_InputFiles(aWj8Rowv, cBmc, cWjfl, cPath) '导入
        If cRet <> "" Then
            MessageBox.Show(cRet, "错误提示")
        End If
        butConfirm.Enabled = True
    End Sub

    ''' <summary>考试题类型选择</summary>
    Private Sub radType_ti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radType_ti.CheckedChanged
        z_TiTypeSet()
        If radType_ti.Checked Then
            comDaPosition.Visible = False
            labDaPosition.Visible = False
            ' In the ti type the position combo and its label are hidden and panDaId moves into
            ' the label's place. Otherwise it sits 6 pixels right of the combo: combo Left 100 and
            ' Width 80 gives 186.
            panDaId.Left = labDaPosition.Left
        Else
            panDaId.Left = comDaPosition.Left + comDaPosition.Width + 6
            comDaPosition.Visible = True
            labDaPosition.Visible = True
        End If
        z_DaWzVisiSet()
    End Sub
    Private Sub comTxId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comTxId.SelectedIndexChanged
        Dim nIdx As Integer
        nIdx = comTxId.SelectedIndex
        ' Only indexes 0 and 1 change the note text; any other index keeps the previous text.
        Select Case nIdx
            Case 0
                labTxNote.Text = "忽略"
            Case 1
                labTxNote.Text = "例如：""一．…"" 或 ""一、…"""
        End Select
        ' Only the last item shows the custom separator box. With 3 items, index 2 shows texTxFgf;
        ' indexes 0, 1 and -1 show the note.
        If nIdx < comTxId.Items.Count - 1 Then
            texTxFgf.Visible = False
            labTxNote.Visible = True
        Else
            texTxFgf.Visible = True
            labTxNote.Visible = False
        End If
    End Sub
    Private Sub comTiId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comTiId.SelectedIndexChanged
        Select Case comTiId.SelectedIndex
            Case 0
                labTiNote.Text = "例如：""1．…"" 或 ""1、…"""
        End Select
        ' As for comTxId, the last item switches from the note to the custom separator box.
        If (comTiId.SelectedIndex < comTiId.Items.Count - 1) Then
            texTiFgf.Visible = False
            labTiNote.Visible = True
        Else
            texTiFgf.Visible = True
            labTiNote.Visible = False
        End If
    End Sub
    ''' <summary>复制软回车符</summary>
    Private Sub butTiFgfCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTiFgfCopy.Click
        My.Computer.Clipboard.SetText(texTiFgf.Text.Trim) '有效
    End Sub
    Private Sub comDaTiId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comDaTiId.SelectedIndexChanged
        Select Case comDaTiId.SelectedIndex
            Case 0
                labDaNote.Text = "例如：""1．…"" 或 ""1、…"""
        End Select
    End Sub
    ''' <summary>新添加颜色</summary>
    Private Sub butColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butColor1.Click, butColor2.Click _
            , butColor3.Click, butColor4.Click
        Dim pic1 As Button, xd1 As forWordColor, nLeft1 As Integer, nTop1 As Integer

        ' One handler serves all four colour buttons, so the clicked button comes from sender.
        pic1 = sender
        xd1 = New forWordColor(pic1.BackColor, ToolTip1.GetToolTip(pic1))
        xd1.StartPosition = FormStartPosition.Manual
        nLeft1 = pic1.PointToScreen(New System.Drawing.Point(0, 0)).X
        ' The dialog is anchored just below the button's bottom-left corner in screen coordinates,
        ' and z_GetFormLocation receives the dialog size together with these coordinates.
        nTop1 = pic1.PointToScreen(New System.Drawing.Point(0, 0)).Y + pic1.Height
        claPriPara.z_GetFormLocation(xd1.Width, xd1.Height, nLeft1, nTop1)
        xd1.Location = New Point(nLeft1, nTop1)
        xd1.ShowDialog()
        ' On OK the chosen colour and its tooltip text are copied back; any other result leaves
        ' the button unchanged.
        If xd1.DialogResult = Windows.Forms.DialogResult.OK Then
            pic1.BackColor = xd1.picCurColor.BackColor
            ToolTip1.SetToolTip(pic1, xd1.ToolTip1.GetToolTip(xd1.picCurColor))
        End If
        ' Dispose comes after the dialog's controls have been read above.
        xd1.Dispose()

        panDaColor.Focus()
    End Sub
    Private Sub radDaColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDaColor.CheckedChanged
        z_DaPanSet()
        z_DaWzVisiSet()
    End Sub
    Private Sub comDaPosition_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comDaPosition.SelectedIndexChanged
        z_DaWzVisiSet()
    End Sub
    Private Sub comNoDa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comNoDa.SelectedIndexChanged

    End Sub
    Private Sub cheRepeat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cheRepeat.CheckedChanged

    End Sub
    Private Sub texTx_TiFgf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texTxFgf.TextChanged, texTiFgf.TextChanged
        Dim nZifu As Integer, cText1 As Char, pic1 As TextBox

        pic1 = sender
        ' Returning on empty text keeps the Substring call below from taking a negative length.
        If pic1.Text = "" Then Exit Sub
        ' Only the last character is tested. Codes 48 to 57 are the ASCII digits 0 to 9, so "ab5"
        ' becomes "ab", and the text change raises this handler again for the new last character.
        cText1 = pic1.Text.Substring(pic1.Text.Length - 1)
        nZifu = AscW(cText1)
        Select Case nZifu
            Case 48 To 57
                MessageBox.Show(pic1.Text & vbCrLf & vbCrLf & "本输入栏不支持数字字符，故该字符被删除！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                pic1.Text = pic1.Text.Substring(0, pic1.Text.Length - 1)
        End Select
    End Sub

    Private Sub butSuperSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSuperSet.Click
        Dim xd1 As forWordInpu_1, hx1 As DialogResult

        xd1 = New forWordInpu_1
        ' The result is kept before Dispose, and the advanced settings are read again only on OK.
        hx1 = xd1.ShowDialog()
        xd1.Dispose()
        If hx1 = Windows.Forms.DialogResult.OK Then
            z_GetSuperPara()
        End If
    End Sub

    Private Sub Xxk_FlComboValue(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)

    End Sub
    ''' <summary>执行添加前的条件验证</summary>
    Private Function z_GeneCheck(ByVal nXxkbh1 As Integer, ByVal cBmc1 As String, ByVal cPath1 As String) As Boolean

        ' A library number below 0, such as the -1 used before anything is chosen, or an empty
        ' table name, fails the check.
        If nXxkbh1 < 0 OrElse cBmc1 = "" Then
            MessageBox.Show("没有选择‘信息库’或‘数据表’！", "提示")
            Return False
        End If
        ' The path must be non-empty and must name an existing directory.
        If cPath1 = "" OrElse IO.Directory.Exists(cPath1) = False Then
            MessageBox.Show("没有选择‘导入文件路径’！", "提示")
            Return False
        End If

        Return True
    End Function
End Class
