<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWj1bEdit_a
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ediNote = New dllEvrerel_cj.cjEditBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel
        Me.panRadi1 = New dllEvrerel_cj.cjPanel
        Me.radiTree = New dllEvrerel_cj.cjRadioButton
        Me.radiDrop = New dllEvrerel_cj.cjRadioButton
        Me.combSxmc = New dllEvrerel_cj.cjComboBox
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.panRadi1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(362, 416)
        Me.SpliForm.SplitterDistance = 366
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(362, 46)
        Me.SpliBottom.SplitterDistance = 180
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SplitContainer1.Panel1.Controls.Add(Me.ediNote)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(362, 366)
        Me.SplitContainer1.SplitterDistance = 30
        Me.SplitContainer1.TabIndex = 0
        '
        'ediNote
        '
        Me.ediNote.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ediNote.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ediNote.DetectUrls = False
        Me.ediNote.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ediNote.ForeColor = System.Drawing.Color.Maroon
        Me.ediNote.Location = New System.Drawing.Point(0, 8)
        Me.ediNote.Name = "ediNote"
        Me.ediNote.ReadOnly = True
        Me.ediNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.ediNote.ShowSelectionMargin = True
        Me.ediNote.Size = New System.Drawing.Size(362, 22)
        Me.ediNote.TabIndex = 0
        Me.ediNote.Text = "提示：针对每个字段，可以设定一个初始值，或赋值选择表。"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CjLabel4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.panRadi1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.combSxmc)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CjLabel2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Size = New System.Drawing.Size(362, 332)
        Me.SplitContainer2.SplitterDistance = 62
        Me.SplitContainer2.TabIndex = 0
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(12, 38)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel4.TabIndex = 16
        Me.CjLabel4.Text = "选择框样式"
        '
        'panRadi1
        '
        Me.panRadi1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panRadi1.Controls.Add(Me.radiTree)
        Me.panRadi1.Controls.Add(Me.radiDrop)
        Me.panRadi1.Location = New System.Drawing.Point(83, 33)
        Me.panRadi1.Name = "panRadi1"
        Me.panRadi1.Size = New System.Drawing.Size(195, 25)
        Me.panRadi1.TabIndex = 15
        '
        'radiTree
        '
        Me.radiTree.AutoSize = True
        Me.radiTree.Location = New System.Drawing.Point(94, 3)
        Me.radiTree.Name = "radiTree"
        Me.radiTree.Size = New System.Drawing.Size(95, 16)
        Me.radiTree.TabIndex = 1
        Me.radiTree.TabStop = True
        Me.radiTree.Text = "树目录复选框"
        Me.radiTree.UseVisualStyleBackColor = True
        '
        'radiDrop
        '
        Me.radiDrop.AutoSize = True
        Me.radiDrop.Location = New System.Drawing.Point(5, 3)
        Me.radiDrop.Name = "radiDrop"
        Me.radiDrop.Size = New System.Drawing.Size(83, 16)
        Me.radiDrop.TabIndex = 0
        Me.radiDrop.TabStop = True
        Me.radiDrop.Text = "下拉单选框"
        Me.radiDrop.UseVisualStyleBackColor = True
        '
        'combSxmc
        '
        Me.combSxmc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combSxmc.FormattingEnabled = True
        Me.combSxmc.Location = New System.Drawing.Point(83, 6)
        Me.combSxmc.MaxDropDownItems = 12
        Me.combSxmc.Name = "combSxmc"
        Me.combSxmc.Size = New System.Drawing.Size(195, 20)
        Me.combSxmc.TabIndex = 14
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(24, 9)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 13
        Me.CjLabel2.Text = "字段名称"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(362, 266)
        Me.Panel1.TabIndex = 10
        '
        'forWj1bEdit_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(362, 416)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forWj1bEdit_c"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "字段字典"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.panRadi1.ResumeLayout(False)
        Me.panRadi1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ediNote As dllEvrerel_cj.cjEditBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents panRadi1 As dllEvrerel_cj.cjPanel
    Friend WithEvents radiTree As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiDrop As dllEvrerel_cj.cjRadioButton
    Friend WithEvents combSxmc As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
