<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSystemSet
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labMcXxk = New dllEvrerel_cj.cjLabel
        Me.texMcXxk = New dllEvrerel_cj.cjTextBox
        Me.labPic = New dllEvrerel_cj.cjLabel
        Me.CjFileBrowser1 = New dllEvrerel_cj2.cjFileBrowser
        Me.butMenuSet = New dllEvrerel_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labMcXxk)
        Me.SpliForm.Panel1.Controls.Add(Me.texMcXxk)
        Me.SpliForm.Panel1.Controls.Add(Me.labPic)
        Me.SpliForm.Panel1.Controls.Add(Me.CjFileBrowser1)
        Me.SpliForm.Panel1.Controls.Add(Me.butMenuSet)
        Me.SpliForm.Size = New System.Drawing.Size(460, 240)
        Me.SpliForm.SplitterDistance = 190
        '
        'labMcXxk
        '
        Me.labMcXxk.Location = New System.Drawing.Point(12, 16)
        Me.labMcXxk.Name = "labMcXxk"
        Me.labMcXxk.Size = New System.Drawing.Size(120, 14)
        Me.labMcXxk.TabIndex = 0
        Me.labMcXxk.Text = "‘信息库’的称呼："
        Me.labMcXxk.AutoSize = True
        '
        'texMcXxk
        '
        Me.texMcXxk.Location = New System.Drawing.Point(140, 12)
        Me.texMcXxk.Name = "texMcXxk"
        Me.texMcXxk.Size = New System.Drawing.Size(160, 21)
        Me.texMcXxk.TabIndex = 1
        '
        'labPic
        '
        Me.labPic.Location = New System.Drawing.Point(12, 50)
        Me.labPic.Name = "labPic"
        Me.labPic.Size = New System.Drawing.Size(120, 14)
        Me.labPic.TabIndex = 2
        Me.labPic.Text = "主界面背景图片："
        Me.labPic.AutoSize = True
        '
        'CjFileBrowser1
        '
        Me.CjFileBrowser1.Location = New System.Drawing.Point(12, 68)
        Me.CjFileBrowser1.Name = "CjFileBrowser1"
        Me.CjFileBrowser1.Size = New System.Drawing.Size(436, 26)
        Me.CjFileBrowser1.TabIndex = 3
        '
        'butMenuSet
        '
        Me.butMenuSet.Location = New System.Drawing.Point(12, 110)
        Me.butMenuSet.Name = "butMenuSet"
        Me.butMenuSet.Size = New System.Drawing.Size(140, 25)
        Me.butMenuSet.TabIndex = 4
        Me.butMenuSet.Text = "功能菜单设置…"
        '
        'forSystemSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(460, 240)
        Me.Name = "forSystemSet"
        Me.Text = "系统设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labMcXxk As dllEvrerel_cj.cjLabel
    Friend WithEvents texMcXxk As dllEvrerel_cj.cjTextBox
    Friend WithEvents labPic As dllEvrerel_cj.cjLabel
    Friend WithEvents CjFileBrowser1 As dllEvrerel_cj2.cjFileBrowser
    Friend WithEvents butMenuSet As dllEvrerel_cj.cjButton

End Class
