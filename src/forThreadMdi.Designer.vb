<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forThreadMdi
    Inherits System.Windows.Forms.Form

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
        Me.texNote = New System.Windows.Forms.TextBox
        Me.butClose = New dllEvrerel_cj.cjButton
        Me.SuspendLayout()
        '
        'texNote
        '
        Me.texNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.texNote.Multiline = True
        Me.texNote.ReadOnly = True
        Me.texNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.texNote.Location = New System.Drawing.Point(0, 0)
        Me.texNote.Name = "texNote"
        Me.texNote.TabIndex = 0
        '
        'butClose
        '
        Me.butClose.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(520, 26)
        Me.butClose.TabIndex = 1
        Me.butClose.Text = "关闭"
        '
        'forThreadMdi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(520, 360)
        Me.Controls.Add(Me.texNote)
        Me.Controls.Add(Me.butClose)
        Me.Name = "forThreadMdi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "操作记录"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents texNote As System.Windows.Forms.TextBox
    Friend WithEvents butClose As dllEvrerel_cj.cjButton

End Class
