<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSearchFile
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
        Me.CjXxk_FlCombo1 = New SchoolAll.cjXxkFlCombo
        Me.labJsfw = New dllEvrerel_cj.cjLabel
        Me.tabTj = New System.Windows.Forms.TabControl
        Me.tabMain = New System.Windows.Forms.TabPage
        Me.panTj = New System.Windows.Forms.Panel
        Me.tabChild = New System.Windows.Forms.TabPage
        Me.panTj_c = New System.Windows.Forms.Panel
        Me.labJstj = New dllEvrerel_cj.cjLabel
        Me.texJstj = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.tabTj.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabChild.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        Me.SpliForm.Panel1.Controls.Add(Me.labJsfw)
        Me.SpliForm.Panel1.Controls.Add(Me.tabTj)
        Me.SpliForm.Panel1.Controls.Add(Me.labJstj)
        Me.SpliForm.Panel1.Controls.Add(Me.texJstj)
        Me.SpliForm.Size = New System.Drawing.Size(640, 430)
        Me.SpliForm.SplitterDistance = 380
        Me.SpliBottom.Size = New System.Drawing.Size(640, 46)
        Me.SpliBottom.SplitterDistance = 490
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(12, 12)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(616, 24)
        Me.CjXxk_FlCombo1.TabIndex = 0
        '
        'labJsfw
        '
        Me.labJsfw.Location = New System.Drawing.Point(12, 44)
        Me.labJsfw.Name = "labJsfw"
        Me.labJsfw.Size = New System.Drawing.Size(616, 14)
        Me.labJsfw.TabIndex = 1
        Me.labJsfw.Text = "检索范围："
        Me.labJsfw.AutoSize = True
        '
        'tabTj
        '
        Me.tabTj.Controls.Add(Me.tabMain)
        Me.tabTj.Controls.Add(Me.tabChild)
        Me.tabTj.Location = New System.Drawing.Point(12, 66)
        Me.tabTj.Name = "tabTj"
        Me.tabTj.SelectedIndex = 0
        Me.tabTj.Size = New System.Drawing.Size(616, 220)
        Me.tabTj.TabIndex = 2
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.panTj)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Text = "检索条件"
        '
        'panTj
        '
        Me.panTj.AutoScroll = True
        Me.panTj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTj.Name = "panTj"
        '
        'tabChild
        '
        Me.tabChild.Controls.Add(Me.panTj_c)
        Me.tabChild.Name = "tabChild"
        Me.tabChild.Text = "子项目条件"
        '
        'panTj_c
        '
        Me.panTj_c.AutoScroll = True
        Me.panTj_c.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTj_c.Name = "panTj_c"
        '
        'labJstj
        '
        Me.labJstj.Location = New System.Drawing.Point(12, 294)
        Me.labJstj.Name = "labJstj"
        Me.labJstj.Size = New System.Drawing.Size(616, 14)
        Me.labJstj.TabIndex = 3
        Me.labJstj.Text = "检索条件："
        Me.labJstj.AutoSize = True
        '
        'texJstj
        '
        Me.texJstj.Location = New System.Drawing.Point(12, 312)
        Me.texJstj.Name = "texJstj"
        Me.texJstj.Size = New System.Drawing.Size(616, 56)
        Me.texJstj.TabIndex = 4
        Me.texJstj.Multiline = True
        Me.texJstj.ReadOnly = True
        '
        'forSearchFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(640, 430)
        Me.Name = "forSearchFile"
        Me.Text = "数据检索"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.tabTj.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabChild.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo
    Friend WithEvents labJsfw As dllEvrerel_cj.cjLabel
    Friend WithEvents tabTj As System.Windows.Forms.TabControl
    Friend WithEvents tabMain As System.Windows.Forms.TabPage
    Friend WithEvents panTj As System.Windows.Forms.Panel
    Friend WithEvents tabChild As System.Windows.Forms.TabPage
    Friend WithEvents panTj_c As System.Windows.Forms.Panel
    Friend WithEvents labJstj As dllEvrerel_cj.cjLabel
    Friend WithEvents texJstj As dllEvrerel_cj.cjTextBox

End Class
