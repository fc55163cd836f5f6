<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forCheckUpdate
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
        Me.labVersion = New dllEvrerel_cj.cjLabel
        Me.texNote = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labVersion)
        Me.SpliForm.Panel1.Controls.Add(Me.texNote)
        Me.SpliForm.Size = New System.Drawing.Size(420, 200)
        Me.SpliForm.SplitterDistance = 150
        '
        'labVersion
        '
        Me.labVersion.Location = New System.Drawing.Point(12, 16)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(380, 14)
        Me.labVersion.TabIndex = 0
        Me.labVersion.AutoSize = True
        '
        'texNote
        '
        Me.texNote.Location = New System.Drawing.Point(12, 40)
        Me.texNote.Name = "texNote"
        Me.texNote.Size = New System.Drawing.Size(396, 100)
        Me.texNote.TabIndex = 1
        Me.texNote.Multiline = True
        Me.texNote.ReadOnly = True
        '
        'forCheckUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(420, 200)
        Me.Name = "forCheckUpdate"
        Me.Text = "检查更新"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labVersion As dllEvrerel_cj.cjLabel
    Friend WithEvents texNote As dllEvrerel_cj.cjTextBox

End Class
