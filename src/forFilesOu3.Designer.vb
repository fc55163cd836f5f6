<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFilesOu3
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
        Me.radiSkip = New dllEvrerel_cj.cjRadioButton
        Me.radiCover = New dllEvrerel_cj.cjRadioButton
        Me.radiRename = New dllEvrerel_cj.cjRadioButton
        Me.radiStop = New dllEvrerel_cj.cjRadioButton
        Me.CjCheckBox1 = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.radiSkip)
        Me.SpliForm.Panel1.Controls.Add(Me.radiCover)
        Me.SpliForm.Panel1.Controls.Add(Me.radiRename)
        Me.SpliForm.Panel1.Controls.Add(Me.radiStop)
        Me.SpliForm.Panel1.Controls.Add(Me.CjCheckBox1)
        Me.SpliForm.Size = New System.Drawing.Size(380, 230)
        Me.SpliForm.SplitterDistance = 180
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 10)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(350, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.AutoSize = True
        '
        'radiSkip
        '
        Me.radiSkip.Location = New System.Drawing.Point(24, 36)
        Me.radiSkip.Name = "radiSkip"
        Me.radiSkip.Size = New System.Drawing.Size(200, 16)
        Me.radiSkip.TabIndex = 1
        Me.radiSkip.Text = "跳过"
        Me.radiSkip.AutoSize = True
        Me.radiSkip.Checked = True
        '
        'radiCover
        '
        Me.radiCover.Location = New System.Drawing.Point(24, 60)
        Me.radiCover.Name = "radiCover"
        Me.radiCover.Size = New System.Drawing.Size(200, 16)
        Me.radiCover.TabIndex = 2
        Me.radiCover.Text = "覆盖"
        Me.radiCover.AutoSize = True
        '
        'radiRename
        '
        Me.radiRename.Location = New System.Drawing.Point(24, 84)
        Me.radiRename.Name = "radiRename"
        Me.radiRename.Size = New System.Drawing.Size(200, 16)
        Me.radiRename.TabIndex = 3
        Me.radiRename.Text = "改名后添加"
        Me.radiRename.AutoSize = True
        '
        'radiStop
        '
        Me.radiStop.Location = New System.Drawing.Point(24, 108)
        Me.radiStop.Name = "radiStop"
        Me.radiStop.Size = New System.Drawing.Size(200, 16)
        Me.radiStop.TabIndex = 4
        Me.radiStop.Text = "停止"
        Me.radiStop.AutoSize = True
        '
        'CjCheckBox1
        '
        Me.CjCheckBox1.Location = New System.Drawing.Point(24, 144)
        Me.CjCheckBox1.Name = "CjCheckBox1"
        Me.CjCheckBox1.Size = New System.Drawing.Size(200, 16)
        Me.CjCheckBox1.TabIndex = 5
        Me.CjCheckBox1.Text = "以后都这样处理"
        Me.CjCheckBox1.AutoSize = True
        '
        'forFilesOu3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(380, 230)
        Me.Name = "forFilesOu3"
        Me.Text = "记录已存在"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents radiSkip As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiCover As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiRename As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiStop As dllEvrerel_cj.cjRadioButton
    Friend WithEvents CjCheckBox1 As dllEvrerel_cj.cjCheckBox

End Class
