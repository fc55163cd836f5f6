<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj6Edit
    Inherits dllEvrerel_cj2.for_Model1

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
        Me.texXxkmc = New dllEvrerel_cj.cjTextBox
        Me.labXxkmc = New dllEvrerel_cj.cjLabel
        Me.texXmmc = New dllEvrerel_cj.cjTextBox
        Me.labXmmc = New dllEvrerel_cj.cjLabel
        Me.texWjfl = New dllEvrerel_cj.cjTextBox
        Me.labWjfl = New dllEvrerel_cj.cjLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.labXxklj = New dllEvrerel_cj.cjLabel
        Me.texXxklj = New dllEvrerel_cj.cjTextBox
        Me.butXxkMmSet = New dllEvrerel_cj.cjButton
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel
        Me.texXxkMm = New dllEvrerel_cj.cjTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.texXxkPurpose = New dllEvrerel_cj.cjTextBox
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.texYhName = New dllEvrerel_cj.cjTextBox
        Me.panYhName = New dllEvrerel_cj.cjPanel
        Me.panYhName.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(202, 323)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(7, 308)
        Me.cjLine1.Size = New System.Drawing.Size(387, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(121, 323)
        '
        'texXxkmc
        '
        Me.texXxkmc.Location = New System.Drawing.Point(90, 88)
        Me.texXxkmc.Name = "texXxkmc"
        Me.texXxkmc.Size = New System.Drawing.Size(160, 21)
        Me.texXxkmc.TabIndex = 24
        '
        'labXxkmc
        '
        Me.labXxkmc.BackColor = System.Drawing.Color.Transparent
        Me.labXxkmc.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXxkmc.Location = New System.Drawing.Point(6, 92)
        Me.labXxkmc.Name = "labXxkmc"
        Me.labXxkmc.Size = New System.Drawing.Size(78, 12)
        Me.labXxkmc.TabIndex = 23
        Me.labXxkmc.Text = "信息库名称"
        Me.labXxkmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'texXmmc
        '
        Me.texXmmc.Location = New System.Drawing.Point(90, 115)
        Me.texXmmc.Name = "texXmmc"
        Me.texXmmc.Size = New System.Drawing.Size(132, 21)
        Me.texXmmc.TabIndex = 26
        '
        'labXmmc
        '
        Me.labXmmc.BackColor = System.Drawing.Color.Transparent
        Me.labXmmc.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXmmc.Location = New System.Drawing.Point(6, 119)
        Me.labXmmc.Name = "labXmmc"
        Me.labXmmc.Size = New System.Drawing.Size(78, 12)
        Me.labXmmc.TabIndex = 25
        Me.labXmmc.Text = "数据表"
        Me.labXmmc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'texWjfl
        '
        Me.texWjfl.Location = New System.Drawing.Point(90, 142)
        Me.texWjfl.Name = "texWjfl"
        Me.texWjfl.Size = New System.Drawing.Size(132, 21)
        Me.texWjfl.TabIndex = 28
        '
        'labWjfl
        '
        Me.labWjfl.BackColor = System.Drawing.Color.Transparent
        Me.labWjfl.ForeColor = System.Drawing.Color.DarkGreen
        Me.labWjfl.Location = New System.Drawing.Point(6, 146)
        Me.labWjfl.Name = "labWjfl"
        Me.labWjfl.Size = New System.Drawing.Size(78, 12)
        Me.labWjfl.TabIndex = 27
        Me.labWjfl.Text = "分类"
        Me.labWjfl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 177)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(387, 1)
        Me.Label1.TabIndex = 31
        '
        'labXxklj
        '
        Me.labXxklj.BackColor = System.Drawing.Color.Transparent
        Me.labXxklj.ForeColor = System.Drawing.Color.DarkGreen
        Me.labXxklj.Location = New System.Drawing.Point(6, 65)
        Me.labXxklj.Name = "labXxklj"
        Me.labXxklj.Size = New System.Drawing.Size(78, 12)
        Me.labXxklj.TabIndex = 40
        Me.labXxklj.Text = "信息库路径"
        Me.labXxklj.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'texXxklj
        '
        Me.texXxklj.Location = New System.Drawing.Point(90, 61)
        Me.texXxklj.Name = "texXxklj"
        Me.texXxklj.Size = New System.Drawing.Size(298, 21)
        Me.texXxklj.TabIndex = 41
        '
        'butXxkMmSet
        '
        Me.butXxkMmSet.Location = New System.Drawing.Point(118, 74)
        Me.butXxkMmSet.Name = "butXxkMmSet"
        Me.butXxkMmSet.Size = New System.Drawing.Size(60, 23)
        Me.butXxkMmSet.TabIndex = 46
        Me.butXxkMmSet.Text = "变更"
        Me.butXxkMmSet.UseVisualStyleBackColor = True
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(11, 41)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 47
        Me.CjLabel4.Text = "访问密码"
        '
        'texXxkMm
        '
        Me.texXxkMm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texXxkMm.Location = New System.Drawing.Point(70, 37)
        Me.texXxkMm.Name = "texXxkMm"
        Me.texXxkMm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texXxkMm.ReadOnly = True
        Me.texXxkMm.Size = New System.Drawing.Size(155, 21)
        Me.texXxkMm.TabIndex = 48
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(6, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(387, 1)
        Me.Label3.TabIndex = 50
        '
        'texXxkPurpose
        '
        Me.texXxkPurpose.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texXxkPurpose.Location = New System.Drawing.Point(90, 14)
        Me.texXxkPurpose.Name = "texXxkPurpose"
        Me.texXxkPurpose.ReadOnly = True
        Me.texXxkPurpose.Size = New System.Drawing.Size(160, 21)
        Me.texXxkPurpose.TabIndex = 52
        '
        'CjLabel1
        '
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(6, 18)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(78, 12)
        Me.CjLabel1.TabIndex = 51
        Me.CjLabel1.Text = "信息库用途"
        Me.CjLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(11, 14)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 53
        Me.CjLabel2.Text = "用户名称"
        '
        'texYhName
        '
        Me.texYhName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texYhName.Location = New System.Drawing.Point(70, 10)
        Me.texYhName.Name = "texYhName"
        Me.texYhName.ReadOnly = True
        Me.texYhName.Size = New System.Drawing.Size(155, 21)
        Me.texYhName.TabIndex = 54
        '
        'panYhName
        '
        Me.panYhName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panYhName.Controls.Add(Me.butXxkMmSet)
        Me.panYhName.Controls.Add(Me.CjLabel2)
        Me.panYhName.Controls.Add(Me.texXxkMm)
        Me.panYhName.Controls.Add(Me.texYhName)
        Me.panYhName.Controls.Add(Me.CjLabel4)
        Me.panYhName.Location = New System.Drawing.Point(50, 189)
        Me.panYhName.Name = "panYhName"
        Me.panYhName.Size = New System.Drawing.Size(300, 110)
        Me.panYhName.TabIndex = 55
        '
        'forWj6Edit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(400, 359)
        Me.Controls.Add(Me.panYhName)
        Me.Controls.Add(Me.texXxkPurpose)
        Me.Controls.Add(Me.CjLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.texXxklj)
        Me.Controls.Add(Me.labXxklj)
        Me.Controls.Add(Me.texWjfl)
        Me.Controls.Add(Me.labWjfl)
        Me.Controls.Add(Me.texXmmc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.labXmmc)
        Me.Controls.Add(Me.texXxkmc)
        Me.Controls.Add(Me.labXxkmc)
        Me.HelpButton = True
        HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forWj6Edit"
        HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "信息库高级设置"
        Me.Controls.SetChildIndex(Me.labXxkmc, 0)
        Me.Controls.SetChildIndex(Me.texXxkmc, 0)
        Me.Controls.SetChildIndex(Me.labXmmc, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.texXmmc, 0)
        Me.Controls.SetChildIndex(Me.labWjfl, 0)
        Me.Controls.SetChildIndex(Me.texWjfl, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.labXxklj, 0)
        Me.Controls.SetChildIndex(Me.texXxklj, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.CjLabel1, 0)
        Me.Controls.SetChildIndex(Me.texXxkPurpose, 0)
        Me.Controls.SetChildIndex(Me.panYhName, 0)
        Me.panYhName.ResumeLayout(False)
        Me.panYhName.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents texXxkmc As dllEvrerel_cj.cjTextBox
    Friend WithEvents labXxkmc As dllEvrerel_cj.cjLabel
    Friend WithEvents labXmmc As dllEvrerel_cj.cjLabel
    Friend WithEvents texWjfl As dllEvrerel_cj.cjTextBox
    Friend WithEvents labWjfl As dllEvrerel_cj.cjLabel
    Friend WithEvents texXmmc As dllEvrerel_cj.cjTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents labXxklj As dllEvrerel_cj.cjLabel
    Friend WithEvents texXxklj As dllEvrerel_cj.cjTextBox
    Friend WithEvents butXxkMmSet As dllEvrerel_cj.cjButton
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents texXxkMm As dllEvrerel_cj.cjTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents texXxkPurpose As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents texYhName As dllEvrerel_cj.cjTextBox
    Friend WithEvents panYhName As dllEvrerel_cj.cjPanel
End Class
