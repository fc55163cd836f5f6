<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaRemind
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
        Me.CjGridView1 = New dllEvrerel_cj.cjGridView
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CjGridView1
        '
        Me.CjGridView1.AllowUserToAddRows = False
        Me.CjGridView1.ReadOnly = True
        Me.CjGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjGridView1.Location = New System.Drawing.Point(0, 0)
        Me.CjGridView1.Name = "CjGridView1"
        Me.CjGridView1.TabIndex = 0
        '
        'forFileManaRemind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.Add(Me.CjGridView1)
        Me.Name = "forFileManaRemind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "近期信息窗"
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjGridView1 As dllEvrerel_cj.cjGridView

End Class
