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
        Me.texJstj = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        Me.SpliForm.Panel1.Controls.Add(Me.labJsfw)
        Me.SpliForm.Panel1.Controls.Add(Me.texJstj)
        Me.SpliForm.Size = New System.Drawing.Size(560, 400)
        Me.SpliForm.SplitterDistance = 350
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(12, 12)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(536, 24)
        Me.CjXxk_FlCombo1.TabIndex = 0
        '
        'labJsfw
        '
        Me.labJsfw.Location = New System.Drawing.Point(12, 48)
        Me.labJsfw.Name = "labJsfw"
        Me.labJsfw.Size = New System.Drawing.Size(536, 14)
        Me.labJsfw.TabIndex = 1
        Me.labJsfw.Text = "检索范围："
        Me.labJsfw.AutoSize = True
        '
        'texJstj
        '
        Me.texJstj.Location = New System.Drawing.Point(12, 70)
        Me.texJstj.Name = "texJstj"
        Me.texJstj.Size = New System.Drawing.Size(536, 260)
        Me.texJstj.TabIndex = 2
        Me.texJstj.Multiline = True
        Me.texJstj.ReadOnly = True
        '
        'forSearchFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(560, 400)
        Me.Name = "forSearchFile"
        Me.Text = "数据检索"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo
    Friend WithEvents labJsfw As dllEvrerel_cj.cjLabel
    Friend WithEvents texJstj As dllEvrerel_cj.cjTextBox

End Class
