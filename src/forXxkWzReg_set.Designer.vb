<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkWzReg_set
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
        Me.comXxkWz = New dllEvrerel_cj.cjComboBox
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.butDelete = New dllEvrerel_cj.cjButton
        Me.butCreate = New dllEvrerel_cj.cjButton
        Me.butEdit = New dllEvrerel_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.comXxkWz)
        Me.SpliForm.Panel1.Controls.Add(Me.CjLabel1)
        Me.SpliForm.Panel1.Controls.Add(Me.butDelete)
        Me.SpliForm.Panel1.Controls.Add(Me.butCreate)
        Me.SpliForm.Panel1.Controls.Add(Me.butEdit)
        '
        'SpliForm
        '
        Me.SpliForm.Size = New System.Drawing.Size(397, 185)
        Me.SpliForm.SplitterDistance = 135
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(397, 46)
        Me.SpliBottom.SplitterDistance = 215
        '
        'comXxkWz
        '
        Me.comXxkWz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXxkWz.FormattingEnabled = True
        Me.comXxkWz.Location = New System.Drawing.Point(85, 22)
        Me.comXxkWz.MaxDropDownItems = 12
        Me.comXxkWz.Name = "comXxkWz"
        Me.comXxkWz.Size = New System.Drawing.Size(258, 20)
        Me.comXxkWz.TabIndex = 20
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(14, 26)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 19
        Me.CjLabel1.Text = "信息库网站"
        '
        'butDelete
        '
        Me.butDelete.Location = New System.Drawing.Point(234, 85)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(60, 23)
        Me.butDelete.TabIndex = 18
        Me.butDelete.Text = "删除"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'butCreate
        '
        Me.butCreate.Location = New System.Drawing.Point(168, 85)
        Me.butCreate.Name = "butCreate"
        Me.butCreate.Size = New System.Drawing.Size(60, 23)
        Me.butCreate.TabIndex = 17
        Me.butCreate.Text = "添加"
        Me.butCreate.UseVisualStyleBackColor = True
        '
        'butEdit
        '
        Me.butEdit.Location = New System.Drawing.Point(102, 85)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(60, 23)
        Me.butEdit.TabIndex = 16
        Me.butEdit.Text = "编辑"
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'forXxkWzReg_set
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(397, 185)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXxkWzReg_set"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "信息库网站设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents comXxkWz As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents butDelete As dllEvrerel_cj.cjButton
    Friend WithEvents butCreate As dllEvrerel_cj.cjButton
    Friend WithEvents butEdit As dllEvrerel_cj.cjButton
End Class
