<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkWzRegi
    Inherits dllEvrerel_cj2.for_Mod1

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.texMima = New dllEvrerel_cj.cjTextBox
        Me.CjLabel10 = New dllEvrerel_cj.cjLabel
        Me.texRegiMc = New dllEvrerel_cj.cjTextBox
        Me.CjLabel9 = New dllEvrerel_cj.cjLabel
        Me.butLogin = New dllEvrerel_cj.cjButton
        Me.butRegi = New dllEvrerel_cj.cjButton
        Me.cheStart = New dllEvrerel_cj.cjCheckBox
        Me.comXxkWz = New dllEvrerel_cj.cjComboBox
        Me.cjLabel8 = New dllEvrerel_cj.cjLabel
        Me.butEdit = New dllEvrerel_cj.cjButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.Label2)
        Me.SpliForm.Panel1.Controls.Add(Me.Label1)
        Me.SpliForm.Panel1.Controls.Add(Me.butEdit)
        Me.SpliForm.Panel1.Controls.Add(Me.comXxkWz)
        Me.SpliForm.Panel1.Controls.Add(Me.cjLabel8)
        Me.SpliForm.Panel1.Controls.Add(Me.butRegi)
        Me.SpliForm.Panel1.Controls.Add(Me.butLogin)
        Me.SpliForm.Panel1.Controls.Add(Me.texMima)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel10)
        Me.SpliForm.Panel1.Controls.Add(Me.texRegiMc)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel9)
        Me.SpliForm.Size = New System.Drawing.Size(424, 268)
        Me.SpliForm.SplitterDistance = 218
        '
        'SpliBottom
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.cheStart)
        Me.SpliBottom.Size = New System.Drawing.Size(424, 46)
        Me.SpliBottom.SplitterDistance = 242
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-26, 11)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'texMima
        '
        Me.texMima.Location = New System.Drawing.Point(88, 93)
        Me.texMima.Name = "texMima"
        Me.texMima.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texMima.Size = New System.Drawing.Size(150, 21)
        Me.texMima.TabIndex = 27
        '
        'CjLabel10
        '
        Me.CjLabel10.AutoSize = True
        Me.CjLabel10.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel10.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel10.Location = New System.Drawing.Point(53, 96)
        Me.CjLabel10.Name = "CjLabel10"
        Me.CjLabel10.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel10.TabIndex = 26
        Me.CjLabel10.Text = "密码"
        '
        'texRegiMc
        '
        Me.texRegiMc.Location = New System.Drawing.Point(88, 66)
        Me.texRegiMc.Name = "texRegiMc"
        Me.texRegiMc.Size = New System.Drawing.Size(150, 21)
        Me.texRegiMc.TabIndex = 25
        '
        'CjLabel9
        '
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel9.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel9.Location = New System.Drawing.Point(29, 69)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel9.TabIndex = 24
        Me.CjLabel9.Text = "用户名称"
        '
        'butLogin
        '
        Me.butLogin.Enabled = False
        Me.butLogin.Location = New System.Drawing.Point(175, 137)
        Me.butLogin.Name = "butLogin"
        Me.butLogin.Size = New System.Drawing.Size(75, 23)
        Me.butLogin.TabIndex = 28
        Me.butLogin.Text = "登录"
        Me.butLogin.UseVisualStyleBackColor = True
        '
        'butRegi
        '
        Me.butRegi.Enabled = False
        Me.butRegi.Location = New System.Drawing.Point(363, 137)
        Me.butRegi.Name = "butRegi"
        Me.butRegi.Size = New System.Drawing.Size(75, 23)
        Me.butRegi.TabIndex = 29
        Me.butRegi.Text = "注册"
        Me.butRegi.UseVisualStyleBackColor = True
        Me.butRegi.Visible = False
        '
        'cheStart
        '
        Me.cheStart.AutoSize = True
        Me.cheStart.Location = New System.Drawing.Point(10, 15)
        Me.cheStart.Name = "cheStart"
        Me.cheStart.Size = New System.Drawing.Size(204, 16)
        Me.cheStart.TabIndex = 1
        Me.cheStart.Text = "下次启动软件时不再弹出本对话框"
        Me.cheStart.UseVisualStyleBackColor = True
        '
        'comXxkWz
        '
        Me.comXxkWz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXxkWz.FormattingEnabled = True
        Me.comXxkWz.Location = New System.Drawing.Point(88, 33)
        Me.comXxkWz.MaxDropDownItems = 18
        Me.comXxkWz.Name = "comXxkWz"
        Me.comXxkWz.Size = New System.Drawing.Size(236, 20)
        Me.comXxkWz.TabIndex = 31
        '
        'cjLabel8
        '
        Me.cjLabel8.AutoSize = True
        Me.cjLabel8.BackColor = System.Drawing.Color.Transparent
        Me.cjLabel8.ForeColor = System.Drawing.Color.DarkGreen
        Me.cjLabel8.Location = New System.Drawing.Point(17, 36)
        Me.cjLabel8.Name = "cjLabel8"
        Me.cjLabel8.Size = New System.Drawing.Size(65, 12)
        Me.cjLabel8.TabIndex = 30
        Me.cjLabel8.Text = "信息库网站"
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(330, 32)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(58, 23)
        Me.butEdit.TabIndex = 32
        Me.butEdit.Text = "设置"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(17, 187)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(365, 12)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "注：用户登录后，可以添加各学科在线题库，供查询、组卷等使用。"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(8, 213)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(408, 2)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Label2"
        '
        'forXxkWzRegi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(424, 268)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXxkWzRegi"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "在线信息库登录及管理"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel1.PerformLayout()
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butRegi As dllEvrerel_cj.cjButton
    Friend WithEvents butLogin As dllEvrerel_cj.cjButton
    Friend WithEvents texMima As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel10 As dllEvrerel_cj.cjLabel
    Friend WithEvents texRegiMc As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel9 As dllEvrerel_cj.cjLabel
    Friend WithEvents cheStart As dllEvrerel_cj.cjCheckBox
    Friend WithEvents butEdit As dllEvrerel_cj.cjButton
    Friend WithEvents comXxkWz As dllEvrerel_cj.cjComboBox
    Friend WithEvents cjLabel8 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
