<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forOutSele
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.CjPanel2 = New dllEvrerel_cj.cjPanel
        Me.CjLabel5 = New dllEvrerel_cj.cjLabel
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel
        Me.labLine1 = New dllEvrerel_cj.cjLabel
        Me.comSjfw = New dllEvrerel_cj.cjComboBox
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.cheAutoOpen = New dllEvrerel_cj.cjCheckBox
        Me.panSxNum = New dllEvrerel_cj.cjPanel
        Me.CjXxkXmCombo1 = New SchoolAll.cjXxkXmCombo
        Me.CjSxNumFilt10 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt9 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt8 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt7 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt6 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt5 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt4 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt3 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt2 = New SchoolAll.cjSxNumFilt
        Me.CjSxNumFilt1 = New SchoolAll.cjSxNumFilt
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.CjPanel2.SuspendLayout()
        Me.panSxNum.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(532, 516)
        Me.SpliForm.SplitterDistance = 466
        '
        'butExit
        '
        '
        'butConfirm
        '
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(532, 46)
        Me.SpliBottom.SplitterDistance = 350
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjXxkXmCombo1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjPanel2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.labLine1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.comSjfw)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cheAutoOpen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.panSxNum)
        Me.SplitContainer1.Size = New System.Drawing.Size(532, 466)
        Me.SplitContainer1.SplitterDistance = 130
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'CjPanel2
        '
        Me.CjPanel2.BackColor = System.Drawing.Color.LightGray
        Me.CjPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel2.Controls.Add(Me.CjLabel5)
        Me.CjPanel2.Controls.Add(Me.CjLabel3)
        Me.CjPanel2.Controls.Add(Me.CjLabel2)
        Me.CjPanel2.Controls.Add(Me.CjLabel4)
        Me.CjPanel2.Location = New System.Drawing.Point(12, 102)
        Me.CjPanel2.Name = "CjPanel2"
        Me.CjPanel2.Size = New System.Drawing.Size(506, 24)
        Me.CjPanel2.TabIndex = 4
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(6, 4)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel5.TabIndex = 3
        Me.CjLabel5.Text = "分类"
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(432, 5)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel3.TabIndex = 2
        Me.CjLabel3.Text = "数量"
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(241, 5)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 1
        Me.CjLabel2.Text = "难度等级"
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(125, 5)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel4.TabIndex = 0
        Me.CjLabel4.Text = "题型"
        '
        'labLine1
        '
        Me.labLine1.BackColor = System.Drawing.Color.Transparent
        Me.labLine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine1.ForeColor = System.Drawing.Color.DarkGreen
        Me.labLine1.Location = New System.Drawing.Point(9, 88)
        Me.labLine1.Name = "labLine1"
        Me.labLine1.Size = New System.Drawing.Size(516, 2)
        Me.labLine1.TabIndex = 3
        '
        'comSjfw
        '
        Me.comSjfw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comSjfw.FormattingEnabled = True
        Me.comSjfw.Location = New System.Drawing.Point(99, 62)
        Me.comSjfw.MaxDropDownItems = 12
        Me.comSjfw.Name = "comSjfw"
        Me.comSjfw.Size = New System.Drawing.Size(176, 20)
        Me.comSjfw.TabIndex = 2
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(40, 66)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 1
        Me.CjLabel1.Text = "数据范围"
        '
        'cheAutoOpen
        '
        Me.cheAutoOpen.AutoSize = True
        Me.cheAutoOpen.Location = New System.Drawing.Point(12, 299)
        Me.cheAutoOpen.Name = "cheAutoOpen"
        Me.cheAutoOpen.Size = New System.Drawing.Size(276, 16)
        Me.cheAutoOpen.TabIndex = 4
        Me.cheAutoOpen.Text = "启动‘试卷生成器’时，是否自动打开本窗口。"
        Me.cheAutoOpen.UseVisualStyleBackColor = True
        '
        'panSxNum
        '
        Me.panSxNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt10)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt9)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt8)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt7)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt6)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt5)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt4)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt3)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt2)
        Me.panSxNum.Controls.Add(Me.CjSxNumFilt1)
        Me.panSxNum.Location = New System.Drawing.Point(12, 0)
        Me.panSxNum.Name = "panSxNum"
        Me.panSxNum.Size = New System.Drawing.Size(506, 280)
        Me.panSxNum.TabIndex = 3
        '
        'CjXxkXmCombo1
        '
        Me.CjXxkXmCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkXmCombo1.Location = New System.Drawing.Point(3, 9)
        Me.CjXxkXmCombo1.Name = "CjXxkXmCombo1"
        Me.CjXxkXmCombo1.Size = New System.Drawing.Size(303, 50)
        Me.CjXxkXmCombo1.TabIndex = 5
        Me.CjXxkXmCombo1.XmFl_CMStrip = Nothing
        '
        'CjSxNumFilt10
        '
        Me.CjSxNumFilt10.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt10.Location = New System.Drawing.Point(3, 247)
        Me.CjSxNumFilt10.Name = "CjSxNumFilt10"
        Me.CjSxNumFilt10.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt10.TabIndex = 10
        '
        'CjSxNumFilt9
        '
        Me.CjSxNumFilt9.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt9.Location = New System.Drawing.Point(3, 220)
        Me.CjSxNumFilt9.Name = "CjSxNumFilt9"
        Me.CjSxNumFilt9.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt9.TabIndex = 9
        '
        'CjSxNumFilt8
        '
        Me.CjSxNumFilt8.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt8.Location = New System.Drawing.Point(3, 193)
        Me.CjSxNumFilt8.Name = "CjSxNumFilt8"
        Me.CjSxNumFilt8.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt8.TabIndex = 8
        '
        'CjSxNumFilt7
        '
        Me.CjSxNumFilt7.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt7.Location = New System.Drawing.Point(3, 166)
        Me.CjSxNumFilt7.Name = "CjSxNumFilt7"
        Me.CjSxNumFilt7.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt7.TabIndex = 7
        '
        'CjSxNumFilt6
        '
        Me.CjSxNumFilt6.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt6.Location = New System.Drawing.Point(3, 139)
        Me.CjSxNumFilt6.Name = "CjSxNumFilt6"
        Me.CjSxNumFilt6.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt6.TabIndex = 6
        '
        'CjSxNumFilt5
        '
        Me.CjSxNumFilt5.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt5.Location = New System.Drawing.Point(3, 112)
        Me.CjSxNumFilt5.Name = "CjSxNumFilt5"
        Me.CjSxNumFilt5.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt5.TabIndex = 5
        '
        'CjSxNumFilt4
        '
        Me.CjSxNumFilt4.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt4.Location = New System.Drawing.Point(3, 85)
        Me.CjSxNumFilt4.Name = "CjSxNumFilt4"
        Me.CjSxNumFilt4.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt4.TabIndex = 4
        '
        'CjSxNumFilt3
        '
        Me.CjSxNumFilt3.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt3.Location = New System.Drawing.Point(3, 58)
        Me.CjSxNumFilt3.Name = "CjSxNumFilt3"
        Me.CjSxNumFilt3.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt3.TabIndex = 3
        '
        'CjSxNumFilt2
        '
        Me.CjSxNumFilt2.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt2.Location = New System.Drawing.Point(3, 31)
        Me.CjSxNumFilt2.Name = "CjSxNumFilt2"
        Me.CjSxNumFilt2.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt2.TabIndex = 2
        '
        'CjSxNumFilt1
        '
        Me.CjSxNumFilt1.BackColor = System.Drawing.Color.DarkGray
        Me.CjSxNumFilt1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSxNumFilt1.Location = New System.Drawing.Point(3, 4)
        Me.CjSxNumFilt1.Name = "CjSxNumFilt1"
        Me.CjSxNumFilt1.Size = New System.Drawing.Size(498, 25)
        Me.CjSxNumFilt1.TabIndex = 1
        '
        'forOutSele
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(532, 516)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forOutSele"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "机选条件设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.CjPanel2.ResumeLayout(False)
        Me.CjPanel2.PerformLayout()
        Me.panSxNum.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents comSjfw As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents labLine1 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPanel2 As dllEvrerel_cj.cjPanel
    Friend WithEvents CjLabel3 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents panSxNum As dllEvrerel_cj.cjPanel
    Friend WithEvents CjSxNumFilt8 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt7 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt6 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt5 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt4 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt3 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt2 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt1 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt10 As SchoolAll.cjSxNumFilt
    Friend WithEvents CjSxNumFilt9 As SchoolAll.cjSxNumFilt
    Friend WithEvents cheAutoOpen As dllEvrerel_cj.cjCheckBox
    Friend WithEvents CjLabel5 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjXxkXmCombo1 As SchoolAll.cjXxkXmCombo
End Class
