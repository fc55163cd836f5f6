<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSystemSe_b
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
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.cheStudScore = New dllEvrerel_cj.cjCheckBox
        Me.cheTiku = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(316, 254)
        Me.SpliForm.SplitterDistance = 204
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
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cheStudScore)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cheTiku)
        Me.SplitContainer1.Size = New System.Drawing.Size(316, 204)
        Me.SplitContainer1.SplitterDistance = 37
        Me.SplitContainer1.TabIndex = 0
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(12, 12)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(168, 14)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "┏ 是否包含以下功能菜单"
        '
        'cheStudScore
        '
        Me.cheStudScore.AutoSize = True
        Me.cheStudScore.Checked = True
        Me.cheStudScore.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheStudScore.Location = New System.Drawing.Point(15, 36)
        Me.cheStudScore.Name = "cheStudScore"
        Me.cheStudScore.Size = New System.Drawing.Size(120, 16)
        Me.cheStudScore.TabIndex = 1
        Me.cheStudScore.Text = "学生成绩管理功能"
        Me.cheStudScore.UseVisualStyleBackColor = True
        '
        'cheTiku
        '
        Me.cheTiku.AutoSize = True
        Me.cheTiku.Checked = True
        Me.cheTiku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheTiku.Location = New System.Drawing.Point(15, 14)
        Me.cheTiku.Name = "cheTiku"
        Me.cheTiku.Size = New System.Drawing.Size(96, 16)
        Me.cheTiku.TabIndex = 0
        Me.cheTiku.Text = "题库管理功能"
        Me.cheTiku.UseVisualStyleBackColor = True
        '
        'forSystemSe_b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(316, 254)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forSystemSe_b"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "菜单设置"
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
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents cheStudScore As dllEvrerel_cj.cjCheckBox
    Friend WithEvents cheTiku As dllEvrerel_cj.cjCheckBox

End Class
