<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWjnr_bs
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
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.texRqsj_old = New dllEvrerel_cj.cjTextBox
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.texRqsj_new = New dllEvrerel_cj.cjTextBox
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.ediNote = New dllEvrerel_cj.cjEditBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.ediNote)
        Me.SpliForm.Panel1.Controls.Add(Me.texRqsj_new)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Panel1.Controls.Add(Me.texRqsj_old)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel2)
        Me.SpliForm.Size = New System.Drawing.Size(392, 260)
        Me.SpliForm.SplitterDistance = 210
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(392, 46)
        Me.SpliBottom.SplitterDistance = 210
        '
        'texRqsj_old
        '
        Me.texRqsj_old.Location = New System.Drawing.Point(90, 22)
        Me.texRqsj_old.Name = "texRqsj_old"
        Me.texRqsj_old.ReadOnly = True
        Me.texRqsj_old.Size = New System.Drawing.Size(240, 21)
        Me.texRqsj_old.TabIndex = 8
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(22, 26)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel2.TabIndex = 7
        Me.CjLabel2.Text = "原文件标识"
        '
        'texRqsj_new
        '
        Me.texRqsj_new.Location = New System.Drawing.Point(90, 49)
        Me.texRqsj_new.Name = "texRqsj_new"
        Me.texRqsj_new.Size = New System.Drawing.Size(240, 21)
        Me.texRqsj_new.TabIndex = 10
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.Location = New System.Drawing.Point(22, 53)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 9
        Me.CjLabel1.Text = "新文件标识"
        '
        'ediNote
        '
        Me.ediNote.DetectUrls = False
        Me.ediNote.Location = New System.Drawing.Point(22, 95)
        Me.ediNote.Name = "ediNote"
        Me.ediNote.ReadOnly = True
        Me.ediNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.ediNote.ShowSelectionMargin = True
        Me.ediNote.Size = New System.Drawing.Size(349, 97)
        Me.ediNote.TabIndex = 11
        Me.ediNote.Text = "注：" & Global.Microsoft.VisualBasic.ChrW(10) & "   ‘文件标识’是随机生成的唯一字符串，用于标识该行记录（或文档）。" & Global.Microsoft.VisualBasic.ChrW(10) & "    以前若提供过‘文件标识’共享时，若要取消该共享，变更新文件标识即可。"
        '
        'forWjnr_bs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(392, 260)
        Me.HelpButton = False
        Me.Name = "forWjnr_bs"
        Me.Text = "文件标识－变更"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents texRqsj_new As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents texRqsj_old As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents ediNote As dllEvrerel_cj.cjEditBox
End Class
