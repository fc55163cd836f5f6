<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forDeleteFile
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
        Me.radiRecycle = New dllEvrerel_cj.cjRadioButton
        Me.radiDelete = New dllEvrerel_cj.cjRadioButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.radiRecycle)
        Me.SpliForm.Panel1.Controls.Add(Me.radiDelete)
        Me.SpliForm.Size = New System.Drawing.Size(360, 180)
        Me.SpliForm.SplitterDistance = 130
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 10)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(300, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.Text = "删除数据管理器中选中的记录："
        Me.labNote.AutoSize = True
        '
        'radiRecycle
        '
        Me.radiRecycle.Location = New System.Drawing.Point(24, 40)
        Me.radiRecycle.Name = "radiRecycle"
        Me.radiRecycle.Size = New System.Drawing.Size(200, 16)
        Me.radiRecycle.TabIndex = 1
        Me.radiRecycle.Text = "移到‘废纸篓’"
        Me.radiRecycle.AutoSize = True
        Me.radiRecycle.Checked = True
        '
        'radiDelete
        '
        Me.radiDelete.Location = New System.Drawing.Point(24, 66)
        Me.radiDelete.Name = "radiDelete"
        Me.radiDelete.Size = New System.Drawing.Size(200, 16)
        Me.radiDelete.TabIndex = 2
        Me.radiDelete.Text = "彻底删除（包括附件）"
        Me.radiDelete.AutoSize = True
        '
        'forDeleteFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(360, 180)
        Me.Name = "forDeleteFile"
        Me.Text = "删除数据"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents radiRecycle As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiDelete As dllEvrerel_cj.cjRadioButton

End Class
