<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forRegister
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
        Me.labSbm = New dllEvrerel_cj.cjLabel
        Me.texSbm = New dllEvrerel_cj.cjTextBox
        Me.labRjmm = New dllEvrerel_cj.cjLabel
        Me.texRjmm = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labSbm)
        Me.SpliForm.Panel1.Controls.Add(Me.texSbm)
        Me.SpliForm.Panel1.Controls.Add(Me.labRjmm)
        Me.SpliForm.Panel1.Controls.Add(Me.texRjmm)
        Me.SpliForm.Size = New System.Drawing.Size(440, 220)
        Me.SpliForm.SplitterDistance = 170
        '
        'labSbm
        '
        Me.labSbm.Location = New System.Drawing.Point(12, 16)
        Me.labSbm.Name = "labSbm"
        Me.labSbm.Size = New System.Drawing.Size(80, 14)
        Me.labSbm.TabIndex = 0
        Me.labSbm.Text = "识别码："
        Me.labSbm.AutoSize = True
        '
        'texSbm
        '
        Me.texSbm.Location = New System.Drawing.Point(100, 12)
        Me.texSbm.Name = "texSbm"
        Me.texSbm.Size = New System.Drawing.Size(320, 21)
        Me.texSbm.TabIndex = 1
        Me.texSbm.ReadOnly = True
        '
        'labRjmm
        '
        Me.labRjmm.Location = New System.Drawing.Point(12, 52)
        Me.labRjmm.Name = "labRjmm"
        Me.labRjmm.Size = New System.Drawing.Size(80, 14)
        Me.labRjmm.TabIndex = 2
        Me.labRjmm.Text = "注册码："
        Me.labRjmm.AutoSize = True
        '
        'texRjmm
        '
        Me.texRjmm.Location = New System.Drawing.Point(100, 48)
        Me.texRjmm.Name = "texRjmm"
        Me.texRjmm.Size = New System.Drawing.Size(320, 21)
        Me.texRjmm.TabIndex = 3
        '
        'forRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(440, 220)
        Me.Name = "forRegister"
        Me.Text = "软件注册"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labSbm As dllEvrerel_cj.cjLabel
    Friend WithEvents texSbm As dllEvrerel_cj.cjTextBox
    Friend WithEvents labRjmm As dllEvrerel_cj.cjLabel
    Friend WithEvents texRjmm As dllEvrerel_cj.cjTextBox

End Class
