<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWjnrQx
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.texTitle = New dllEvrerel_cj.cjTextBox
        Me.CjPanel1 = New dllEvrerel_cj.cjPanel
        Me.butModiBs = New dllEvrerel_cj.cjButton
        Me.ediNote = New dllEvrerel_cj.cjEditBox
        Me.texWjId = New dllEvrerel_cj.cjTextBox
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjPanel1)
        Me.SpliForm.Panel1.Controls.Add(Me.GroupBox1)
        Me.SpliForm.Size = New System.Drawing.Size(392, 272)
        Me.SpliForm.SplitterDistance = 222
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(392, 46)
        Me.SpliBottom.SplitterDistance = 210
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.texTitle)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(365, 42)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文件描述"
        '
        'texTitle
        '
        Me.texTitle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texTitle.Location = New System.Drawing.Point(6, 15)
        Me.texTitle.Name = "texTitle"
        Me.texTitle.ReadOnly = True
        Me.texTitle.Size = New System.Drawing.Size(353, 21)
        Me.texTitle.TabIndex = 5
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.butModiBs)
        Me.CjPanel1.Controls.Add(Me.ediNote)
        Me.CjPanel1.Controls.Add(Me.texWjId)
        Me.CjPanel1.Controls.Add(Me.CjLabel2)
        Me.CjPanel1.Location = New System.Drawing.Point(15, 68)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(365, 139)
        Me.CjPanel1.TabIndex = 6
        '
        'butModiBs
        '
        Me.butModiBs.Location = New System.Drawing.Point(305, 6)
        Me.butModiBs.Name = "butModiBs"
        Me.butModiBs.Size = New System.Drawing.Size(51, 23)
        Me.butModiBs.TabIndex = 8
        Me.butModiBs.Text = "变更"
        Me.butModiBs.UseVisualStyleBackColor = True
        '
        'ediNote
        '
        Me.ediNote.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ediNote.DetectUrls = False
        Me.ediNote.Location = New System.Drawing.Point(7, 44)
        Me.ediNote.Name = "ediNote"
        Me.ediNote.ReadOnly = True
        Me.ediNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.ediNote.ShowSelectionMargin = True
        Me.ediNote.Size = New System.Drawing.Size(349, 88)
        Me.ediNote.TabIndex = 7
        Me.ediNote.Text = ""
        '
        'texWjId
        '
        Me.texWjId.Location = New System.Drawing.Point(62, 6)
        Me.texWjId.Name = "texWjId"
        Me.texWjId.Size = New System.Drawing.Size(240, 21)
        Me.texWjId.TabIndex = 6
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.Location = New System.Drawing.Point(5, 10)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 5
        Me.CjLabel2.Text = "文件标识"
        '
        'forWjnrQx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(392, 272)
        Me.HelpButton = False
        Me.Name = "forWjnrQx"
        Me.Text = "文件标识"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents texTitle As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjPanel1 As dllEvrerel_cj.cjPanel
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents texWjId As dllEvrerel_cj.cjTextBox
    Friend WithEvents ediNote As dllEvrerel_cj.cjEditBox
    Friend WithEvents butModiBs As dllEvrerel_cj.cjButton
End Class
