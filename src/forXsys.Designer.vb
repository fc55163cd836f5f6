<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXsys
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
        Me.lisZd = New System.Windows.Forms.CheckedListBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.lisZd)
        Me.SpliForm.Size = New System.Drawing.Size(360, 380)
        Me.SpliForm.SplitterDistance = 330
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 10)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(300, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.Text = "选择在数据管理器中显示的字段："
        Me.labNote.AutoSize = True
        '
        'lisZd
        '
        Me.lisZd.Location = New System.Drawing.Point(12, 30)
        Me.lisZd.Name = "lisZd"
        Me.lisZd.Size = New System.Drawing.Size(336, 290)
        Me.lisZd.TabIndex = 1
        Me.lisZd.CheckOnClick = True
        '
        'forXsys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(360, 380)
        Me.Name = "forXsys"
        Me.Text = "数据管理器布局"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents lisZd As System.Windows.Forms.CheckedListBox

End Class
