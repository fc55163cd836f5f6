<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkTools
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
        Me.lisXxk = New System.Windows.Forms.ListBox
        Me.butRepair = New dllEvrerel_cj.cjButton
        Me.butProperty = New dllEvrerel_cj.cjButton
        Me.butFields = New dllEvrerel_cj.cjButton
        Me.butDelete = New dllEvrerel_cj.cjButton
        Me.butTemplate = New dllEvrerel_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.lisXxk)
        Me.SpliForm.Panel1.Controls.Add(Me.butRepair)
        Me.SpliForm.Panel1.Controls.Add(Me.butProperty)
        Me.SpliForm.Panel1.Controls.Add(Me.butFields)
        Me.SpliForm.Panel1.Controls.Add(Me.butDelete)
        Me.SpliForm.Panel1.Controls.Add(Me.butTemplate)
        Me.SpliForm.Size = New System.Drawing.Size(420, 280)
        Me.SpliForm.SplitterDistance = 230
        '
        'lisXxk
        '
        Me.lisXxk.Location = New System.Drawing.Point(12, 12)
        Me.lisXxk.Name = "lisXxk"
        Me.lisXxk.Size = New System.Drawing.Size(260, 210)
        Me.lisXxk.TabIndex = 0
        '
        'butRepair
        '
        Me.butRepair.Location = New System.Drawing.Point(282, 12)
        Me.butRepair.Name = "butRepair"
        Me.butRepair.Size = New System.Drawing.Size(126, 25)
        Me.butRepair.TabIndex = 1
        Me.butRepair.Text = "修复数据库"
        '
        'butProperty
        '
        Me.butProperty.Location = New System.Drawing.Point(282, 44)
        Me.butProperty.Name = "butProperty"
        Me.butProperty.Size = New System.Drawing.Size(126, 25)
        Me.butProperty.TabIndex = 2
        Me.butProperty.Text = "信息库属性…"
        '
        'butFields
        '
        Me.butFields.Location = New System.Drawing.Point(282, 76)
        Me.butFields.Name = "butFields"
        Me.butFields.Size = New System.Drawing.Size(126, 25)
        Me.butFields.TabIndex = 3
        Me.butFields.Text = "字段设置…"
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(282, 108)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(126, 25)
        Me.butDelete.TabIndex = 4
        Me.butDelete.Text = "删除信息库"
        '
        'butTemplate
        '
        Me.butTemplate.Location = New System.Drawing.Point(282, 140)
        Me.butTemplate.Name = "butTemplate"
        Me.butTemplate.Size = New System.Drawing.Size(126, 25)
        Me.butTemplate.TabIndex = 5
        Me.butTemplate.Text = "以样板建项目…"
        '
        'forXxkTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(420, 280)
        Me.Name = "forXxkTools"
        Me.Text = "信息库工具"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lisXxk As System.Windows.Forms.ListBox
    Friend WithEvents butRepair As dllEvrerel_cj.cjButton
    Friend WithEvents butProperty As dllEvrerel_cj.cjButton
    Friend WithEvents butFields As dllEvrerel_cj.cjButton
    Friend WithEvents butDelete As dllEvrerel_cj.cjButton
    Friend WithEvents butTemplate As dllEvrerel_cj.cjButton

End Class
