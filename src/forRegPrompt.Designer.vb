<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forRegPrompt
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
        Me.texNote = New dllEvrerel_cj.cjTextBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.texNote)
        Me.SpliForm.Size = New System.Drawing.Size(420, 240)
        Me.SpliForm.SplitterDistance = 190
        '
        'texNote
        '
        Me.texNote.Location = New System.Drawing.Point(12, 12)
        Me.texNote.Name = "texNote"
        Me.texNote.Size = New System.Drawing.Size(396, 170)
        Me.texNote.TabIndex = 0
        Me.texNote.Multiline = True
        Me.texNote.ReadOnly = True
        '
        'forRegPrompt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(420, 240)
        Me.Name = "forRegPrompt"
        Me.Text = "注册提示"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents texNote As dllEvrerel_cj.cjTextBox

End Class
