<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forUploadWin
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SpliForm.Size = New System.Drawing.Size(400, 140)
        Me.SpliForm.SplitterDistance = 90
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 16)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(370, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.AutoSize = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 44)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(376, 20)
        Me.ProgressBar1.TabIndex = 1
        '
        'forUploadWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(400, 140)
        Me.Name = "forUploadWin"
        Me.Text = "上传"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

End Class
