'通用对话框: 提示信息 (forCommMess, forCommMess2), 单选 (forCommRadio), 输入一行文字 (forCommText), 密码 (forPassWord)

'forPassWord 的选项
Public Enum FunOption
    ''' <summary>
    ''' Only niNoListBar makes forPassWord's user-name box read-only.
    ''' </summary>
    niNoListBar = 0             '不能修改用户名
    niOnlyDropMenu_User = 1     '可修改用户名
End Enum

Friend Module modCommForm
    '按客户区大小 nWidth×nHeight 排列 for_Mod1 的上下两部分 (下部按钮栏高 40)
    Friend Sub z_Layout(ByVal oForm As for_Mod1, ByVal nWidth As Integer, ByVal nHeight As Integer)
        ' The client size is set first, so both splitter distances are measured against the new
        ' size. For 460×300, SpliForm splits at 260 and SpliBottom at 320, leaving a 140-wide
        ' button area at the right.
        oForm.ClientSize = New Size(nWidth, nHeight)
        oForm.SpliForm.SplitterDistance = nHeight - 40
        oForm.SpliBottom.SplitterDistance = nWidth - 140
    End Sub
End Module

'提示信息: nFlag=1 只有“确定”按钮; cHelp 显示在信息下方
Public Class forCommMess
    Inherits for_Mod1

    ''' <summary>
    ''' Public so callers can read or change the controls after construction.
    ''' </summary>
    Public texMess As TextBox
    Public labHelp As Label

    Public Sub New(ByVal cTitle As String, ByVal cMess As String, ByVal nFlag As Integer, Optional ByVal cHelp As String = "")
        texMess = New TextBox
        labHelp = New Label
        Me.Text = cTitle
        Me.FormBorderStyle = FormBorderStyle.Sizable
        z_Layout(Me, 460, 300)
        texMess.Multiline = True
        texMess.ReadOnly = True
        texMess.ScrollBars = ScrollBars.Vertical
        texMess.Dock = DockStyle.Fill
        texMess.Text = cMess
        labHelp.Dock = DockStyle.Bottom
        labHelp.AutoSize = False
        labHelp.Height = 48
        labHelp.Text = cHelp
        ' Hidden when cHelp is Nothing or empty, so the message box fills the whole upper panel.
        labHelp.Visible = (cHelp IsNot Nothing AndAlso cHelp <> "")
        SpliForm.Panel1.Controls.Add(texMess)
        ' Added after the Fill text box, so it is docked first (reverse z-order) and the text box
        ' takes the remaining space.
        SpliForm.Panel1.Controls.Add(labHelp)
        ' With nFlag = 1 Cancel is hidden and Confirm moves into its place; any other value keeps
        ' both buttons.
        If nFlag = 1 Then
            butCancel.Visible = False
            butConfirm.Left = butCancel.Left
        End If
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' Confirm always closes with OK.
        z_close(1)
    End Sub
End Class

'提示信息, 自定义按钮: zn_ButClickNum 为按下的按钮序号 (从 1 起, 关闭窗口为 0)
Public Class forCommMess2
    Inherits Form

    Public SplitContainer2 As SplitContainer
    ''' <summary>
    ''' Stays 0 when the window is closed without pressing one of the buttons.
    ''' </summary>
    Public zn_ButClickNum As Integer = 0

    Public Sub New(ByVal cTitle As String, ByVal cMess1 As String, ByVal cMess2 As String, ByVal cHelp As String, ByVal aButName() As String)
        SplitContainer2 = New SplitContainer
        Dim labMess1 As New Label, texMess2 As New TextBox, labHelp As New Label, panButt As New FlowLayoutPanel
        Me.Text = cTitle
        Me.ClientSize = New Size(500, 380)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        SplitContainer2.Dock = DockStyle.Fill
        SplitContainer2.Orientation = Orientation.Horizontal
        SplitContainer2.FixedPanel = FixedPanel.Panel2
        labMess1.Dock = DockStyle.Top
        labMess1.Height = 24
        labMess1.Text = cMess1
        texMess2.Multiline = True
        texMess2.ReadOnly = True
        texMess2.ScrollBars = ScrollBars.Vertical
        texMess2.Dock = DockStyle.Fill
        texMess2.Text = cMess2
        labHelp.Dock = DockStyle.Fill
        labHelp.Text = cHelp
        panButt.Dock = DockStyle.Bottom
        panButt.Height = 36
        panButt.FlowDirection = FlowDirection.RightToLeft
        ' The loop runs backwards into a right-to-left flow, so on screen the buttons read left to
        ' right in aButName order; Tag holds the 1-based position, e.g. the second name gets 2.
        For n As Integer = aButName.Length - 1 To 0 Step -1
            Dim oButt As New Button
            oButt.Text = aButName(n)
            oButt.Tag = n + 1
            oButt.AutoSize = True
            AddHandler oButt.Click, AddressOf z_ButClick
            panButt.Controls.Add(oButt)
        Next
        ' The Fill text box is added before the Top label so the label is docked first and the
        ' text box fills the rest.
        SplitContainer2.Panel1.Controls.Add(texMess2)
        SplitContainer2.Panel1.Controls.Add(labMess1)
        SplitContainer2.Panel2.Controls.Add(labHelp)
        ' The Bottom button bar is added last so it is docked first and the split container fills
        ' what is left above it.
        Me.Controls.Add(SplitContainer2)
        Me.Controls.Add(panButt)
        ' Set after the controls are docked, so Height is the container's final height; about the
        ' bottom 104 pixels go to the help label, and FixedPanel keeps that height when the form
        ' is resized.
        SplitContainer2.SplitterDistance = SplitContainer2.Height - 104
    End Sub

    Private Sub z_ButClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Every button gives DialogResult OK, so callers must read zn_ButClickNum to know which
        ' one was pressed.
        zn_ButClickNum = CInt(CType(sender, Button).Tag)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class

'单选: zn_Index 为选中项的序号, 取消时为 -1
Public Class forCommRadio
    Inherits for_Mod1

    ''' <summary>
    ''' Stays -1 unless Confirm is pressed.
    ''' </summary>
    Public zn_Index As Integer = -1
    Private za_Radio() As RadioButton

    Public Sub New(ByVal aItems() As String, ByVal cTitle As String, ByVal cPrompt As String, ByVal nDefault As Integer)
        Dim labPrompt As New Label, nTop As Integer = 10
        Me.Text = cTitle
        ' Height is 60 plus 28 per item, plus 28 for a prompt: 3 items with a prompt give 172, of
        ' which z_Layout keeps 40 for the buttons.
        z_Layout(Me, 360, 60 + 28 * aItems.Length + If(cPrompt = "", 0, 28))
        If cPrompt <> "" Then
            labPrompt.Text = cPrompt
            labPrompt.AutoSize = True
            labPrompt.Location = New Point(12, nTop)
            SpliForm.Panel1.Controls.Add(labPrompt)
            nTop += 28
        End If
        ' An empty aItems gives an empty array, and the dialog then has no choices.
        ReDim za_Radio(aItems.Length - 1)
        For n As Integer = 0 To aItems.Length - 1
            za_Radio(n) = New RadioButton
            za_Radio(n).Text = aItems(n)
            za_Radio(n).AutoSize = True
            za_Radio(n).Location = New Point(24, nTop)
            ' An nDefault outside 0..Length-1 leaves every button unchecked.
            za_Radio(n).Checked = (n = nDefault)
            SpliForm.Panel1.Controls.Add(za_Radio(n))
            nTop += 28
        Next
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' FindIndex gives -1 when no button is checked, so even OK can return -1.
        zn_Index = Array.FindIndex(za_Radio, Function(o) o.Checked)
        z_close(1)
    End Sub
End Class

'输入一行文字: CjTextBox1 为输入的内容
Public Class forCommText
    Inherits for_Mod1

    ''' <summary>
    ''' Callers read CjTextBox1.Text after the dialog closes with OK.
    ''' </summary>
    Public CjTextBox1 As dllEvrerel_cj.cjTextBox

    Public Sub New(ByVal cTitle As String, ByVal cCaption As String, ByVal cInit As String)
        Dim labCaption As New Label
        CjTextBox1 = New dllEvrerel_cj.cjTextBox
        Me.Text = cTitle
        z_Layout(Me, 360, 100)
        labCaption.Text = cCaption
        labCaption.AutoSize = True
        labCaption.Location = New Point(12, 18)
        CjTextBox1.Location = New Point(100, 15)
        CjTextBox1.Width = 240
        CjTextBox1.Text = cInit
        SpliForm.Panel1.Controls.Add(labCaption)
        SpliForm.Panel1.Controls.Add(CjTextBox1)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class

'修改信息库的用户名和密码: texUserName, texPassWord
Public Class forPassWord
    Inherits for_Mod1

    Public texUserName As dllEvrerel_cj.cjTextBox
    Public texPassWord As dllEvrerel_cj.cjTextBox

    Public Sub New(ByVal cPassWord As String, ByVal cUserName As String, ByVal nFlag As FunOption)
        Dim labUser As New Label, labPass As New Label
        texUserName = New dllEvrerel_cj.cjTextBox
        texPassWord = New dllEvrerel_cj.cjTextBox
        Me.Text = "用户名及密码"
        z_Layout(Me, 320, 120)
        labUser.Text = "用户名" : labUser.AutoSize = True : labUser.Location = New Point(12, 18)
        labPass.Text = "密码" : labPass.AutoSize = True : labPass.Location = New Point(12, 50)
        texUserName.Location = New Point(80, 15) : texUserName.Width = 220 : texUserName.Text = cUserName
        texPassWord.Location = New Point(80, 47) : texPassWord.Width = 220 : texPassWord.Text = cPassWord
        texPassWord.PasswordChar = "*"c
        ' The password box is always editable; only the user-name box depends on nFlag.
        texUserName.ReadOnly = (nFlag = FunOption.niNoListBar)
        SpliForm.Panel1.Controls.AddRange(New Control() {labUser, texUserName, labPass, texPassWord})
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
