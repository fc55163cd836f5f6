' Runs a dialog that either creates a new information library record or edits an existing one's
' name, project name and file category, and lets the user change the access user name and password
' through a separate password dialog. The constructor stores the mode flag and the row, Shown
' fills the fields from that row and uses its permission columns to allow editing, lock the name
' fields or refuse the dialog. On confirm the form builds a comma-separated SQL assignment list in
' zc_Wj6Change, which the caller can read after the form closes.
Imports dllEvrerel_cj2.claPubuni2


Imports dllEvrerel_cj
Imports dllEvrerel_cj.ModEvrerel
Imports dllEvrerel_cj.modSql
Imports dllCommon_cj

Public Class forWj6Edit

    ''' <summary>
    ''' 调出相关窗口
    ''' </summary>
    ''' <param name="oWj6RowV"></param>
    ''' <param name="nFlag">1 新建信息库；其他 编辑信息库属性</param>
    ''' <param name="cXxklj"></param>
    ''' <param name="cYhName"></param>
    ''' <param name="cXxkMm"></param>
    ''' <remarks></remarks>
    Sub New(ByVal oWj6RowV As DataRowView, ByVal nFlag As Integer, ByVal cXxklj As String, ByVal cYhName As String, ByVal cXxkMm As String)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If nFlag = Enums.FunNewOrEdit.niNew_Xxk Then
            ' In new mode the user name panel is hidden.
            Me.panYhName.Visible = False
        End If

        zn_Flag = nFlag

        zo_Wj6RowV = oWj6RowV

        Me.texXxklj.Text = cXxklj
        Me.texYhName.Text = cYhName
        Me.texXxkMm.Text = cXxkMm
        ' GetName returns Nothing when the stored purpose value is not a defined XxkPurpose
        ' member, so the purpose box then keeps its designer text.
        Dim cPurpose As String = System.Enum.GetName(GetType(Enums.XxkPurpose), oWj6RowV("purpose"))
        If cPurpose IsNot Nothing Then
            Me.texXxkPurpose.Text = cPurpose
        End If

    End Sub

    ''' <summary>
    ''' Mode chosen by the caller; compared against niNew_Xxk in Shown and in the confirm handler.
    ''' </summary>
    Private zn_Flag As Integer
    Private zo_Wj6RowV As DataRowView


    Private Sub forWj6Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.HelpProvider1.SetHelpKeyword(Me, "12")

        Call z_XxkFl_mc()

    End Sub

    Private Sub forWj6Edit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.texXmmc.Text = Me.zo_Wj6RowV("xmmc").ToString.Trim
        Me.texWjfl.Text = Me.zo_Wj6RowV("wjfl").ToString.Trim

        ' A Tmp_nYhcan value of zero or less disables the password button, and the permission
        ' check below relies on that disabled state.
        If Me.zo_Wj6RowV("Tmp_nYhcan") <= 0 Then
            Me.butXxkMmSet.Enabled = False
        End If

        If Me.zn_Flag = Enums.FunNewOrEdit.niNew_Xxk Then  '新建信息库

            Me.Text = "新建" & cMc_Xxk
        Else  '对已有的信息库信息

            Me.labXxklj.Visible = False
            Me.texXxklj.Visible = False
            Me.texXxkmc.Text = Me.zo_Wj6RowV("zm").ToString.Trim
            ' With edit permission every field stays enabled; without it, a disabled password
            ' button means nothing can be changed, so the dialog closes, otherwise only the
            ' password button remains usable.
            If Me.zo_Wj6RowV("Tmp_nXxkQx") = Enums.XxkAccessQx.niEdit Then  '有修改权限

            ElseIf Me.butXxkMmSet.Enabled = False Then

                MessageBox.Show("用户对当前信息库没有修改权限，不能编辑本对话框！" & vbCrLf & vbCrLf &
                                "注：对信息库的操作权限是由""访问密码""确定的。", "提示")
                Me.Close()
                ' Return stops the rest of Shown from running after Close.
                Return
            Else
                Me.texXxkmc.Enabled = False
                Me.texXmmc.Enabled = False
                Me.texWjfl.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Holds the assignment text produced by the confirm handler, such as " zm='A', wjfl='B'"; it
    ''' stays empty when an edit changes none of the three fields.
    ''' </summary>
    Public zc_Wj6Change As String = ""

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        Me.Close()
    End Sub

    Private Sub forWj6Edit_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "ZalvofenHelp.chm", HelpNavigator.TopicId, "12")
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click

        If Me.texXxkmc.Text.Trim.Length = 0 Then
            Call MessageBox.Show("没有输入""" & cMc_Xxk & "名称""！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim cWjfl As String, cXmmc As String, cZm As String
        Dim cXxklj As String, nPurpose As Integer

        If Me.zn_Flag = Enums.FunNewOrEdit.niNew_Xxk Then  '新建信息库

            cXxklj = Me.texXxklj.Text.Trim
            If cXxklj.Length = 0 Then
                Call MessageBox.Show("没有输入‘信息库路径’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' A False result ends confirmation here without any message from this method.
            If Not namFiles.FNameOk(cXxklj, 1, True) Then
                Exit Sub
            End If

            ' A new library must be on a local path that does not already contain a SQL CE
            ' library.
            If dllEvrerel_cj.modEvrerelJudge.IsWebPath(cXxklj) Then
                Call MessageBox.Show("新建信息库时，‘信息库路径’必须是本的路径！。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf dllEvrerel_cj.modEvrerelJudge.IsLocalXxk(cXxklj, Enums.SjkTYpe.niSQLCE) Then
                Call MessageBox.Show("当前‘信息库路径’中发现已有信息库了，需重新输入新的信息库路径！。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        cZm = Me.texXxkmc.Text.Trim
        cXmmc = Me.texXmmc.Text.Trim
        cWjfl = Me.texWjfl.Text.Trim

        ' The purpose is taken from the row unchanged and is only written out in new mode.
        nPurpose = Me.zo_Wj6RowV("purpose")

        Me.zc_Wj6Change = ""

        If Me.zn_Flag = Enums.FunNewOrEdit.niNew_Xxk Then  '新建信息库

            ' Single quotes are doubled so that a name keeps its apostrophe inside the SQL
            ' literal, for example O'Neil becomes 'O''Neil'.
            Me.zc_Wj6Change += " zm='" & cZm.Replace("'", "''") & "',"
            Me.zc_Wj6Change += " xmmc='" & cXmmc.Replace("'", "''") & "',"
            Me.zc_Wj6Change += " wjfl='" & cWjfl.Replace("'", "''") & "',"
            Me.zc_Wj6Change += " purpose=" & nPurpose.ToString & ","
        Else

            ' In edit mode a column is added only when its trimmed text differs from the row's
            ' trimmed value.
            If Me.zo_Wj6RowV("zm").ToString.Trim <> cZm Then
                Me.zc_Wj6Change += " zm='" & cZm.Replace("'", "''") & "',"
            End If

            If Me.zo_Wj6RowV("xmmc").ToString.Trim <> cXmmc Then
                Me.zc_Wj6Change += " xmmc='" & cXmmc.Replace("'", "''") & "',"
            End If

            If Me.zo_Wj6RowV("wjfl").ToString.Trim <> cWjfl Then
                Me.zc_Wj6Change += " wjfl='" & cWjfl.Replace("'", "''") & "',"
            End If
        End If

        If Me.zc_Wj6Change.Length > 0 Then
            ' Drops the trailing comma, for example " zm='A', purpose=2," becomes " zm='A',
            ' purpose=2".
            Me.zc_Wj6Change = Me.zc_Wj6Change.Substring(0, Me.zc_Wj6Change.Length - 1)
        End If

        Call z_close(1)
    End Sub

    Private Sub butXxkMmSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXxkMmSet.Click

        Dim oResult As System.Windows.Forms.DialogResult, cPassWord As String, cUserName As String, nFlag As Integer

        ' The option flag passed to the password dialog depends on whether the row grants edit
        ' permission.
        If Me.zo_Wj6RowV("Tmp_nXxkQx") = Enums.XxkAccessQx.niEdit Then  '有修改权限
            nFlag = FunOption.niOnlyDropMenu_User
        Else
            nFlag = FunOption.niNoListBar
        End If
        Dim o1 = New dllEvrerel_cj2.forPassWord(Me.texXxkMm.Text.Trim(),
                                             Me.texYhName.Text.Trim(), nFlag)
        oResult = o1.ShowDialog()

        ' Values are copied back only when the user confirms with OK; the dialog is disposed only
        ' after its text boxes have been read.
        If oResult = Windows.Forms.DialogResult.OK Then
            cPassWord = o1.texPassWord.Text.Trim
            If cPassWord <> Me.texXxkMm.Text.Trim Then
                Me.texXxkMm.Text = cPassWord
            End If
            cUserName = o1.texUserName.Text.Trim
            If cUserName <> Me.texYhName.Text.Trim Then
                Me.texYhName.Text = cUserName
            End If
        End If
        o1.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the path and name labels from the shared library caption cMc_Xxk.
    ''' </summary>
    Private Sub z_XxkFl_mc()

        Me.labXxklj.Text = cMc_Xxk & "路径"
        Me.labXxkmc.Text = cMc_Xxk & "名称"

    End Sub
End Class
