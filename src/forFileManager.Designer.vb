<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManager
    Inherits forFileMana_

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjXxk_FlCombo1 = New SchoolAll.cjXxkFlCombo
        Me.SuspendLayout()
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(784, 24)
        Me.CjXxk_FlCombo1.TabIndex = 2
        '
        'forFileManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(784, 586)
        Me.Controls.Add(Me.CjXxk_FlCombo1)
        Me.Name = "forFileManager"
        Me.Text = "数据管理器"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo

End Class
