<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileMana_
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.CjWj1Grid1 = New dllEvrerel_cj.cjGridView
        Me.zo_FjTextView = New dllEvrerel_cj2.cjFjTextView
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjWj1Grid1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.zo_FjTextView)
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 562)
        Me.SplitContainer1.SplitterDistance = 380
        Me.SplitContainer1.TabIndex = 0
        '
        'CjWj1Grid1
        '
        Me.CjWj1Grid1.AllowUserToAddRows = False
        Me.CjWj1Grid1.AllowUserToDeleteRows = False
        Me.CjWj1Grid1.ReadOnly = True
        Me.CjWj1Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjWj1Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjWj1Grid1.Location = New System.Drawing.Point(0, 0)
        Me.CjWj1Grid1.Name = "CjWj1Grid1"
        Me.CjWj1Grid1.TabIndex = 0
        '
        'zo_FjTextView
        '
        Me.zo_FjTextView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.zo_FjTextView.Location = New System.Drawing.Point(0, 0)
        Me.zo_FjTextView.Name = "zo_FjTextView"
        Me.zo_FjTextView.TabIndex = 1
        '
        'forFileMana_
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "forFileMana_"
        Me.Text = "数据管理器"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.CjWj1Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents CjWj1Grid1 As dllEvrerel_cj.cjGridView
    Public WithEvents zo_FjTextView As dllEvrerel_cj2.cjFjTextView

End Class
