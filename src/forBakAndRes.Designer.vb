<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forBakAndRes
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
        Me.radiBackAll = New dllEvrerel_cj.cjRadioButton
        Me.radiBackFj = New dllEvrerel_cj.cjRadioButton
        Me.radiBackDiff = New dllEvrerel_cj.cjRadioButton
        Me.radiRestore = New dllEvrerel_cj.cjRadioButton
        Me.labFolder = New dllEvrerel_cj.cjLabel
        Me.CjFolderBrowser1 = New dllEvrerel_cj2.cjFolderBrowser
        Me.lisXxk = New System.Windows.Forms.ListBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.radiBackAll)
        Me.SpliForm.Panel1.Controls.Add(Me.radiBackFj)
        Me.SpliForm.Panel1.Controls.Add(Me.radiBackDiff)
        Me.SpliForm.Panel1.Controls.Add(Me.radiRestore)
        Me.SpliForm.Panel1.Controls.Add(Me.labFolder)
        Me.SpliForm.Panel1.Controls.Add(Me.CjFolderBrowser1)
        Me.SpliForm.Panel1.Controls.Add(Me.lisXxk)
        Me.SpliForm.Size = New System.Drawing.Size(480, 260)
        Me.SpliForm.SplitterDistance = 210
        '
        'radiBackAll
        '
        Me.radiBackAll.Location = New System.Drawing.Point(24, 16)
        Me.radiBackAll.Name = "radiBackAll"
        Me.radiBackAll.Size = New System.Drawing.Size(200, 16)
        Me.radiBackAll.TabIndex = 0
        Me.radiBackAll.Text = "完全备份"
        Me.radiBackAll.AutoSize = True
        Me.radiBackAll.Checked = True
        '
        'radiBackFj
        '
        Me.radiBackFj.Location = New System.Drawing.Point(24, 40)
        Me.radiBackFj.Name = "radiBackFj"
        Me.radiBackFj.Size = New System.Drawing.Size(200, 16)
        Me.radiBackFj.TabIndex = 1
        Me.radiBackFj.Text = "只备份附件"
        Me.radiBackFj.AutoSize = True
        '
        'radiBackDiff
        '
        Me.radiBackDiff.Location = New System.Drawing.Point(24, 64)
        Me.radiBackDiff.Name = "radiBackDiff"
        Me.radiBackDiff.Size = New System.Drawing.Size(200, 16)
        Me.radiBackDiff.TabIndex = 2
        Me.radiBackDiff.Text = "差异备份"
        Me.radiBackDiff.AutoSize = True
        '
        'radiRestore
        '
        Me.radiRestore.Location = New System.Drawing.Point(24, 88)
        Me.radiRestore.Name = "radiRestore"
        Me.radiRestore.Size = New System.Drawing.Size(200, 16)
        Me.radiRestore.TabIndex = 3
        Me.radiRestore.Text = "从备份恢复"
        Me.radiRestore.AutoSize = True
        '
        'labFolder
        '
        Me.labFolder.Location = New System.Drawing.Point(12, 120)
        Me.labFolder.Name = "labFolder"
        Me.labFolder.Size = New System.Drawing.Size(200, 14)
        Me.labFolder.TabIndex = 4
        Me.labFolder.Text = "备份文件夹："
        Me.labFolder.AutoSize = True
        '
        'CjFolderBrowser1
        '
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(12, 138)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(456, 26)
        Me.CjFolderBrowser1.TabIndex = 5
        '
        'lisXxk
        '
        Me.lisXxk.Location = New System.Drawing.Point(240, 16)
        Me.lisXxk.Name = "lisXxk"
        Me.lisXxk.Size = New System.Drawing.Size(228, 100)
        Me.lisXxk.TabIndex = 6
        '
        'forBakAndRes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(480, 260)
        Me.Name = "forBakAndRes"
        Me.Text = "备份与恢复"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents radiBackAll As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiBackFj As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiBackDiff As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiRestore As dllEvrerel_cj.cjRadioButton
    Friend WithEvents labFolder As dllEvrerel_cj.cjLabel
    Friend WithEvents CjFolderBrowser1 As dllEvrerel_cj2.cjFolderBrowser
    Friend WithEvents lisXxk As System.Windows.Forms.ListBox

End Class
