<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFilesOut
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
        Me.labFolder = New dllEvrerel_cj.cjLabel
        Me.CjFolderBrowser1 = New dllEvrerel_cj2.cjFolderBrowser
        Me.radiSele = New dllEvrerel_cj.cjRadioButton
        Me.radiAll = New dllEvrerel_cj.cjRadioButton
        Me.cheFj = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labFolder)
        Me.SpliForm.Panel1.Controls.Add(Me.CjFolderBrowser1)
        Me.SpliForm.Panel1.Controls.Add(Me.radiSele)
        Me.SpliForm.Panel1.Controls.Add(Me.radiAll)
        Me.SpliForm.Panel1.Controls.Add(Me.cheFj)
        Me.SpliForm.Size = New System.Drawing.Size(480, 220)
        Me.SpliForm.SplitterDistance = 170
        '
        'labFolder
        '
        Me.labFolder.Location = New System.Drawing.Point(12, 12)
        Me.labFolder.Name = "labFolder"
        Me.labFolder.Size = New System.Drawing.Size(200, 14)
        Me.labFolder.TabIndex = 0
        Me.labFolder.Text = "输出到文件夹："
        Me.labFolder.AutoSize = True
        '
        'CjFolderBrowser1
        '
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(12, 30)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(456, 26)
        Me.CjFolderBrowser1.TabIndex = 1
        '
        'radiSele
        '
        Me.radiSele.Location = New System.Drawing.Point(24, 70)
        Me.radiSele.Name = "radiSele"
        Me.radiSele.Size = New System.Drawing.Size(120, 16)
        Me.radiSele.TabIndex = 2
        Me.radiSele.Text = "选中的记录"
        Me.radiSele.AutoSize = True
        Me.radiSele.Checked = True
        '
        'radiAll
        '
        Me.radiAll.Location = New System.Drawing.Point(180, 70)
        Me.radiAll.Name = "radiAll"
        Me.radiAll.Size = New System.Drawing.Size(120, 16)
        Me.radiAll.TabIndex = 3
        Me.radiAll.Text = "全部记录"
        Me.radiAll.AutoSize = True
        '
        'cheFj
        '
        Me.cheFj.Location = New System.Drawing.Point(24, 100)
        Me.cheFj.Name = "cheFj"
        Me.cheFj.Size = New System.Drawing.Size(120, 16)
        Me.cheFj.TabIndex = 4
        Me.cheFj.Text = "包含附件"
        Me.cheFj.AutoSize = True
        Me.cheFj.Checked = True
        '
        'forFilesOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(480, 220)
        Me.Name = "forFilesOut"
        Me.Text = "输出文件"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labFolder As dllEvrerel_cj.cjLabel
    Friend WithEvents CjFolderBrowser1 As dllEvrerel_cj2.cjFolderBrowser
    Friend WithEvents radiSele As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiAll As dllEvrerel_cj.cjRadioButton
    Friend WithEvents cheFj As dllEvrerel_cj.cjCheckBox

End Class
