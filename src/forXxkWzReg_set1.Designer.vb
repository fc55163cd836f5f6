<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkWzReg_set1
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
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.CjTextBox1 = New dllEvrerel_cj.cjTextBox
        Me.CjTextBox2 = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Panel1.Controls.Add(Me.CjTextBox1)
        '
        'SpliForm
        '
        Me.SpliForm.Size = New System.Drawing.Size(462, 257)
        Me.SpliForm.SplitterDistance = 207
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(462, 46)
        Me.SpliBottom.SplitterDistance = 280
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(23, 52)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 25
        Me.CjLabel2.Text = "网站路径"
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(23, 25)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 24
        Me.CjLabel1.Text = "网站名称"
        '
        'CjTextBox1
        '
        Me.CjTextBox1.Location = New System.Drawing.Point(82, 21)
        Me.CjTextBox1.Name = "CjTextBox1"
        Me.CjTextBox1.Size = New System.Drawing.Size(240, 21)
        Me.CjTextBox1.TabIndex = 23
        '
        'CjTextBox2
        '
        Me.CjTextBox2.Location = New System.Drawing.Point(82, 48)
        Me.CjTextBox2.Name = "CjTextBox2"
        Me.CjTextBox2.Size = New System.Drawing.Size(361, 21)
        Me.CjTextBox2.TabIndex = 26
        '
        'forXxkWzReg_set1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(462, 257)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXxkWzReg_set1"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "编辑 or 新建"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjTextBox2 As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjTextBox1 As dllEvrerel_cj.cjTextBox
End Class
