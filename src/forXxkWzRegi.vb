Imports dllCommon_cj.namArrays
Imports dllEvrerel_cj.modGlobal
Imports dllEvrerel_cj.claPubunit
Imports dllEvrerel_cj2.claPriPara
Imports dllEvrerel_cj.Enums
Imports SchoolAll.modXxkWzRegi
Imports dllEvrerel_cj.modNoWaitMess

''' <summary>
''' Lets the user pick an online question bank, enter a login name and password, and then either log
''' in to or register with that bank's web server. The bank list is a two-column table of names and
''' URLs, read from a text file and loaded into the combo box by z_comXxkWzInt. The checkbox, the
''' login name and the bank index are restored on Load and saved on FormClosed. Both buttons run
''' z_CondiCheck and then z_RegiCheck to learn whether the name already exists. An existing name
''' goes through z_Login, a new name goes to the insert path, and either success hands over to
''' forXxkWzReg_a and closes this form.
''' </summary>
Public Class forXxkWzRegi


    Private zo_WaitMess As Label
    ''' <summary>
    ''' Rows of this file are read and written with "~,~" as the field delimiter; column 0 holds the
    ''' bank name and column 1 its URL.
    ''' </summary>
    Private zc_XxkWzFile As String = shaDataConllPath & "\XxkWz.txt"
    ''' <summary>
    ''' Row index matches the combo box item index; the whole table is replaced each time
    ''' z_comXxkWzInt runs.
    ''' </summary>
    Private za_XxkWz(,) As String = Nothing


    ''' <summary>
    ''' Sentinel returned by z_RegiCheck and matched by value in Select Case, so it must differ from
    ''' every error text that function can return.
    ''' </summary>
    Private Const conMcExist As String = "登录名称存在"

    Private za_LogNames() As String = Nothing   '登录名称的数组

    Private Sub forXxkWzRegi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HelpProvider1.SetHelpKeyword(Me, "00")
        ' The wait label is created once with empty text and reused by the later ShowMess and
        ' NoShow calls.
        zo_WaitMess = ShowMess("", Me)

        ' Saved layout is: 0 = checkbox flag "1"/"0", 1 = login name, 2 = bank index; the length
        ' checks let shorter saved arrays still load.
        Dim tResStr() As String = CType(z_GetArr("Para_XxkWzRegi"), String())
        Dim tComIndex As Integer = 0    '题库下拉框项目索引
        If Not tResStr Is Nothing Then
            If tResStr(0) = "1" Then Me.cheStart.Checked = True

            If tResStr.Length >= 2 Then Me.texRegiMc.Text = tResStr(1)
            ' Val yields 0 for non-numeric text, so the first bank is chosen; an out-of-range
            ' index is corrected in z_comXxkWzInt.
            If tResStr.Length >= 3 Then tComIndex = CInt(Val(tResStr(2)))
        End If


        Me.comXxkWz.Font = New Font(cjFontType, cjFontSize)

        ' Runs after the restore so the saved index is applied; setting SelectedIndex raises
        ' SelectedIndexChanged, which enables both buttons.
        z_comXxkWzInt(tComIndex)
    End Sub

    Private Sub forXxkWzRegi_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Three elements (0..2) matching the layout read in Load; the password is not saved.
        Dim tResStr(2) As String
        If Me.cheStart.Checked = True Then tResStr(0) = "1" Else tResStr(0) = "0"
        tResStr(1) = Me.texRegiMc.Text.Trim
        ' An empty selection is saved as "-1", which z_comXxkWzInt later maps back to item 0.
        tResStr(2) = Me.comXxkWz.SelectedIndex.ToString

        z_PutArr("Para_XxkWzRegi", tResStr)
    End Sub

    Private Sub forXxkWzRegi_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "00")
    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        Dim tResult As DialogResult
        Dim tForm As New forXxkWzReg_set(za_XxkWz, Me.comXxkWz.SelectedIndex)
        tResult = tForm.ShowDialog()
        If tResult = DialogResult.OK Then
            ' Only a reported change rewrites the file and rebuilds the combo from it; otherwise
            ' just the dialog's selection is copied back.
            If tForm.zl_Change = True Then
                z_SaveArray(tForm.za_XxkWz, zc_XxkWzFile, "~,~")
                z_comXxkWzInt(tForm.comXxkWz.SelectedIndex)
            Else
                Me.comXxkWz.SelectedIndex = tForm.comXxkWz.SelectedIndex
            End If
        End If
    End Sub


    Private Sub comXxkWz_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comXxkWz.SelectedIndexChanged
        If Me.comXxkWz.SelectedIndex >= 0 Then
            Me.butLogin.Enabled = True
            Me.butRegi.Enabled = True
        End If
    End Sub

    '登录
    Private Sub butLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLogin.Click
        If Me.z_CondiCheck() = False Then Exit Sub

        Me.butLogin.Enabled = False

        ShowMess("正在连接网站，请等待 …… ", zo_WaitMess)

        Dim tXxkWzUrl, tRegiMc1, tMima1 As String
        ' Column 1 of the selected row is the bank URL.
        tXxkWzUrl = za_XxkWz(Me.comXxkWz.SelectedIndex, 1)
        tRegiMc1 = Me.texRegiMc.Text.Trim
        tMima1 = Me.texMima.Text.Trim
        ' Three outcomes: conMcExist (name registered), "" (new name), or an error text to
        ' display.
        Dim tRegiRes As String = Me.z_RegiCheck(tXxkWzUrl, tRegiMc1)
        Select Case tRegiRes
            Case conMcExist
                '登录名存在，可以登录
                Dim tRegiInfo() As String = Nothing
                ' tRegiInfo is filled ByRef only when z_Login returns "".
                Dim tLoginRes As String = Me.z_Login(tXxkWzUrl, tRegiMc1, tMima1, tRegiInfo)
                Select Case tLoginRes
                    Case ""
                        Dim tTkName As String = za_XxkWz(Me.comXxkWz.SelectedIndex, 0)

                        Dim tForm As New forXxkWzReg_a(ServerPara.cUpdate, tTkName, tXxkWzUrl, tRegiInfo)

                        tForm.ShowDialog()

                        ' The form closes whatever the follow-up dialog returns; Exit Sub skips
                        ' the wait-label and button reset at the end.
                        Me.Close()
                        Exit Sub
                    Case Else
                        '用户名或密码不对
                        Dim tResult As Windows.Forms.DialogResult = MessageBox.Show(tLoginRes, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            ' An empty result means the name is not registered yet, so the user is offered the
            ' registration path.
            Case ""
                '第一次登陆
                Dim tResult As Windows.Forms.DialogResult = MessageBox.Show("当前‘用户名’是第一次登陆本网站，须填写一些基本信息后完成登陆。" & vbCrLf & vbCrLf & "若要继续完成登陆，按【是】键；" & vbCrLf & "若要更换用户名或取消登陆，按【否】键。" & vbCrLf, "提示", MessageBoxButtons.YesNo)
                If tResult <> DialogResult.Yes Then
                    NoShow(zo_WaitMess)
                    Me.butLogin.Enabled = True
                    Exit Sub
                End If
                ' Insert mode receives just the name and password as a two-element array.
                Dim tValueArr(1) As String
                    tValueArr(0) = tRegiMc1    '使用用户名
                    tValueArr(1) = tMima1
                Dim tXxkWzName As String = za_XxkWz(Me.comXxkWz.SelectedIndex, 0)  '题库名称
                Dim tForm As New forXxkWzReg_a(ServerPara.cInsert, tXxkWzName, tXxkWzUrl, tValueArr)
                tForm.ShowDialog()
                Me.Close()
                Exit Sub
            Case Else
                Dim tResult As Windows.Forms.DialogResult = MessageBox.Show(tRegiRes, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' Failure paths fall through to here, hiding the wait message and re-enabling Login so the
        ' user can retry.
        NoShow(zo_WaitMess)
        Me.butLogin.Enabled = True
    End Sub

    ''' <summary>
    ''' Proceeds only when the name is new; if it already exists, the conMcExist text itself is
    ''' shown as the message.
    ''' </summary>
    Private Sub butRegi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRegi.Click
        If Me.z_CondiCheck() = False Then Exit Sub
        Me.butRegi.Enabled = False
        Dim tXxkWzUrl, tRegiMc1, tMima1 As String
        tRegiMc1 = Me.texRegiMc.Text.Trim
        tMima1 = Me.texMima.Text.Trim
        tXxkWzUrl = za_XxkWz(Me.comXxkWz.SelectedIndex, 1)

        Dim tRegiRes As String = Me.z_RegiCheck(tXxkWzUrl, tRegiMc1)
        Select Case tRegiRes
            Case ""
                Dim tValueArr(1) As String
                    tValueArr(0) = tRegiMc1    '使用用户名
                    tValueArr(1) = tMima1
                Dim tXxkWzName As String = za_XxkWz(Me.comXxkWz.SelectedIndex, 0)  '题库名称
                Dim tForm As New forXxkWzReg_a(ServerPara.cInsert, tXxkWzName, tXxkWzUrl, tValueArr)
                tForm.ShowDialog()
                Me.Close()
            Case Else
                Dim tResult As Windows.Forms.DialogResult = MessageBox.Show(tRegiRes, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.butRegi.Enabled = True
        End Select
    End Sub

    Private Sub cheStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cheStart.Click
        If Me.cheStart.Checked = True Then
            ' Shows the notice only when the box becomes checked; unchecking shows nothing.
            Dim tResult As Windows.Forms.DialogResult = MessageBox.Show("下次启动软件时将不再自动弹出‘在线题库登录及管理’窗口。" & vbCrLf & "以后手动打开本窗口的方法是：在‘帮助’下拉菜单中，选择‘在线题库登录及管理’。", "提示", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub z_comXxkWzInt(ByVal nIndex As Integer)
        '初始化（刷新）组合框
        Me.za_XxkWz = z_GetArray_2(zc_XxkWzFile, "~,~", False)
        ' If the file yields nothing, a one-row, two-column default table is used, so the combo
        ' box is never empty.
        If Me.za_XxkWz Is Nothing OrElse Me.za_XxkWz.Length <= 0 Then
            Me.za_XxkWz = New String(0, 1) {}
            za_XxkWz(0, 0) = "云梯在线中学题库"
            za_XxkWz(0, 1) = "http://yunti.example/GaoZhong"
        End If

        Me.comXxkWz.Items.Clear()
        For tI As Integer = 0 To za_XxkWz.GetLength(0) - 1
            Me.comXxkWz.Items.Add(za_XxkWz(tI, 0))
        Next

        ' Example: nIndex 5 with 3 items, or nIndex -1, both select item 0.
        If nIndex >= 0 AndAlso nIndex <= Me.comXxkWz.Items.Count - 1 Then
            Me.comXxkWz.SelectedIndex = nIndex
        Else
            Me.comXxkWz.SelectedIndex = 0
        End If
    End Sub

    Private Function z_CondiCheck() As Boolean

        If Me.comXxkWz.SelectedIndex < 0 Then
            MessageBox.Show("没有选择题库。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Dim tRegiMc1, tMima1 As String
        tRegiMc1 = Me.texRegiMc.Text.Trim
        tMima1 = Me.texMima.Text.Trim
        ' Values are trimmed first, so whitespace-only input also counts as empty.
        If tRegiMc1 = String.Empty OrElse tMima1 = String.Empty Then
            MessageBox.Show("用户名称或密码不能为空值。" & vbCrLf & vbCrLf & "注：首次登陆时，可自行设置用户名称和密码。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 返回值：有效值为 ”“
    ''' </summary>
    ''' <param name="cXxkWzUrl">题库网址</param>
    ''' <param name="cRegiMc1">用户名/登录名称</param>
    ''' <param name="cMima1">密码</param>
    ''' <param name="aTkRegiInfo">输出：题库注册用户信息</param>
    Private Function z_Login(ByVal cXxkWzUrl As String, ByVal cRegiMc1 As String, ByVal cMima1 As String, ByRef aTkRegiInfo() As String) As String
        ' Name and password are sent together as one CRLF-joined value.
        Dim tValue As String = cRegiMc1 & vbCrLf & cMima1
        '    返回值: 成功，以 ~ 分隔不同的注册用户信息 ; 用户密码不对 ，则 空串 。
        Dim tResStr As String = z_ServPara(cXxkWzUrl, ServerPara.cLogin, tValue)
        ' Nothing means there was no server reply; an empty reply means the credentials were
        ' rejected.
        If tResStr Is Nothing Then Return ("网络不通，或云梯Web服务器暂停，请以后再试。")
        If tResStr = "" Then Return "用户名或密码有误。" & vbCrLf & vbCrLf & "注：如果是首次登陆，说明用户名重复了，请更换用户名。"

        ' On success, the reply string is split into the user info array by StrToArr.
        aTkRegiInfo = CType(StrToArr(tResStr, True), String())
        Return ""
    End Function

    ''' <summary>
    ''' 题库用户注册信息检查（检查是否第一次登陆指定的题库）
    ''' </summary>
    ''' <param name="cXxkWzUrl">题库网址</param>
    ''' <param name="cRegiMc1">用户名/登录名称</param>
    ''' <returns>
    ''' 有效值为 ”” 和 conMcExist
    ''' </returns>
    Private Function z_RegiCheck(ByVal cXxkWzUrl As String, ByVal cRegiMc1 As String) As String
        Dim tResStr As String = z_ServPara(cXxkWzUrl, ServerPara.cRegiCheck, cRegiMc1)
        If tResStr Is Nothing Then Return ("网络不通，或云梯Web服务器暂停，请以后再试。")
        ' Val reads the reply as a number: "3" gives 3, so the name exists; "0" or non-numeric
        ' text gives 0, so the name is new; "-1" gives the unexpected-error text.
        If Val(tResStr) > 0 Then
            Return conMcExist
        ElseIf Val(tResStr) = 0 Then
            Return ""
        Else
            Return "意外错误，请以后再试。"
        End If
    End Function

    Private Sub texMima_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles texMima.GotFocus
    End Sub

    Private Sub texMima_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles texMima.LostFocus
    End Sub


End Class
