<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forPackTable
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
        Me.labNote = New dllEvrerel_cj.cjLabel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Size = New System.Drawing.Size(360, 160)
        Me.SpliForm.SplitterDistance = 110
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 16)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(320, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.Text = "清理（压缩）当前信息库的数据库文件。"
        Me.labNote.AutoSize = True
        '
        'forPackTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(360, 160)
        Me.Name = "forPackTable"
        Me.Text = "清理信息库"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel

End Class
