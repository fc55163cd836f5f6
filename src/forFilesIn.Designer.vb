<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFilesIn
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
        Me.CjXxk_FlCombo1 = New SchoolAll.cjXxkFlCombo
        Me.labFolder = New dllEvrerel_cj.cjLabel
        Me.CjFolderBrowser1 = New dllEvrerel_cj2.cjFolderBrowser
        Me.cheSubFolder = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        Me.SpliForm.Panel1.Controls.Add(Me.labFolder)
        Me.SpliForm.Panel1.Controls.Add(Me.CjFolderBrowser1)
        Me.SpliForm.Panel1.Controls.Add(Me.cheSubFolder)
        Me.SpliForm.Size = New System.Drawing.Size(480, 220)
        Me.SpliForm.SplitterDistance = 170
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(12, 12)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(456, 24)
        Me.CjXxk_FlCombo1.TabIndex = 0
        '
        'labFolder
        '
        Me.labFolder.Location = New System.Drawing.Point(12, 48)
        Me.labFolder.Name = "labFolder"
        Me.labFolder.Size = New System.Drawing.Size(200, 14)
        Me.labFolder.TabIndex = 1
        Me.labFolder.Text = "文件所在的文件夹："
        Me.labFolder.AutoSize = True
        '
        'CjFolderBrowser1
        '
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(12, 66)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(456, 26)
        Me.CjFolderBrowser1.TabIndex = 2
        '
        'cheSubFolder
        '
        Me.cheSubFolder.Location = New System.Drawing.Point(12, 104)
        Me.cheSubFolder.Name = "cheSubFolder"
        Me.cheSubFolder.Size = New System.Drawing.Size(200, 16)
        Me.cheSubFolder.TabIndex = 3
        Me.cheSubFolder.Text = "包含子文件夹中的文件"
        Me.cheSubFolder.AutoSize = True
        '
        'forFilesIn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(480, 220)
        Me.Name = "forFilesIn"
        Me.Text = "输入文件"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo
    Friend WithEvents labFolder As dllEvrerel_cj.cjLabel
    Friend WithEvents CjFolderBrowser1 As dllEvrerel_cj2.cjFolderBrowser
    Friend WithEvents cheSubFolder As dllEvrerel_cj.cjCheckBox

End Class
