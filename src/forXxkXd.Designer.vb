<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkXd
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
        Me.lisXxk = New System.Windows.Forms.ListBox
        Me.butNewXxk = New dllEvrerel_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.lisXxk)
        Me.SpliForm.Panel1.Controls.Add(Me.butNewXxk)
        Me.SpliForm.Size = New System.Drawing.Size(420, 300)
        Me.SpliForm.SplitterDistance = 250
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 10)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(380, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.Text = "选择信息库，打开数据管理器；或新建信息库。"
        Me.labNote.AutoSize = True
        '
        'lisXxk
        '
        Me.lisXxk.Location = New System.Drawing.Point(12, 32)
        Me.lisXxk.Name = "lisXxk"
        Me.lisXxk.Size = New System.Drawing.Size(280, 200)
        Me.lisXxk.TabIndex = 1
        '
        'butNewXxk
        '
        Me.butNewXxk.Location = New System.Drawing.Point(300, 32)
        Me.butNewXxk.Name = "butNewXxk"
        Me.butNewXxk.Size = New System.Drawing.Size(108, 25)
        Me.butNewXxk.TabIndex = 2
        Me.butNewXxk.Text = "新建信息库…"
        '
        'forXxkXd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Name = "forXxkXd"
        Me.Text = "信息库向导"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents lisXxk As System.Windows.Forms.ListBox
    Friend WithEvents butNewXxk As dllEvrerel_cj.cjButton

End Class
