<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWordInpu_xd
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.comML = New dllEvrerel_cj.cjComboBox()
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ediNote = New dllEvrerel_cj.cjEditBox()
        Me.butNext = New dllEvrerel_cj.cjButton()
        Me.butPre = New dllEvrerel_cj.cjButton()
        Me.cheNoAuto = New dllEvrerel_cj.cjCheckBox()
        Me.SpliForm.Panel1.SuspendLayout
        Me.SpliForm.Panel2.SuspendLayout
        Me.SpliForm.SuspendLayout
        Me.SpliBottom.Panel1.SuspendLayout
        Me.SpliBottom.Panel2.SuspendLayout
        Me.SpliBottom.SuspendLayout
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        Me.SplitContainer2.Panel1.SuspendLayout
        Me.SplitContainer2.Panel2.SuspendLayout
        Me.SplitContainer2.SuspendLayout
        Me.SuspendLayout
        '
        'SpliForm
        '
        me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(444, 486)
        Me.SpliForm.SplitterDistance = 436
        '
        'SpliBottom
        '
        me.SpliBottom.Panel1.Controls.Add(Me.cheNoAuto)
        Me.SpliBottom.Size = New System.Drawing.Size(444, 46)
        Me.SpliBottom.SplitterDistance = 262
        '
        'butConfirm
        '
        me.butConfirm.Location = New System.Drawing.Point(-20, 11)
        Me.butConfirm.Visible = false
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = true
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.comML)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(444, 436)
        Me.SplitContainer1.SplitterDistance = 44
        Me.SplitContainer1.TabIndex = 0
        '
        'comML
        '
        Me.comML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comML.Font = New System.Drawing.Font("宋体", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.comML.FormattingEnabled = true
        Me.comML.Location = New System.Drawing.Point(75, 14)
        Me.comML.MaxDropDownItems = 18
        Me.comML.Name = "comML"
        Me.comML.Size = New System.Drawing.Size(311, 20)
        Me.comML.TabIndex = 1
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = true
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(16, 18)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "分步详解"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.IsSplitterFixed = true
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ediNote)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.butNext)
        Me.SplitContainer2.Panel2.Controls.Add(Me.butPre)
        Me.SplitContainer2.Size = New System.Drawing.Size(444, 388)
        Me.SplitContainer2.SplitterDistance = 350
        Me.SplitContainer2.TabIndex = 0
        '
        'ediNote
        '
        Me.ediNote.BackColor = System.Drawing.Color.Ivory
        Me.ediNote.DetectUrls = false
        Me.ediNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ediNote.Location = New System.Drawing.Point(0, 0)
        Me.ediNote.Name = "ediNote"
        Me.ediNote.ReadOnly = true
        Me.ediNote.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.ediNote.ShowSelectionMargin = true
        Me.ediNote.Size = New System.Drawing.Size(444, 350)
        Me.ediNote.TabIndex = 1
        Me.ediNote.Text = ""
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(93, 6)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(75, 23)
        Me.butNext.TabIndex = 3
        Me.butNext.Text = "下一步"
        Me.butNext.UseVisualStyleBackColor = true
        '
        'butPre
        '
        Me.butPre.Location = New System.Drawing.Point(12, 6)
        Me.butPre.Name = "butPre"
        Me.butPre.Size = New System.Drawing.Size(75, 23)
        Me.butPre.TabIndex = 2
        Me.butPre.Text = "上一步"
        Me.butPre.UseVisualStyleBackColor = true
        '
        'cheNoAuto
        '
        Me.cheNoAuto.AutoSize = true
        Me.cheNoAuto.Location = New System.Drawing.Point(12, 15)
        Me.cheNoAuto.Name = "cheNoAuto"
        Me.cheNoAuto.Size = New System.Drawing.Size(132, 16)
        Me.cheNoAuto.TabIndex = 0
        Me.cheNoAuto.Text = "不再自动打开本窗口"
        Me.cheNoAuto.UseVisualStyleBackColor = true
        '
        'forWordInpu_xd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.ClientSize = New System.Drawing.Size(444, 486)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forWordInpu_xd"
        Me.HelpProvider1.SetShowHelp(Me, true)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "导入Word试题文件---分步详解"
        Me.SpliForm.Panel1.ResumeLayout(false)
        Me.SpliForm.Panel2.ResumeLayout(false)
        Me.SpliForm.ResumeLayout(false)
        Me.SpliBottom.Panel1.ResumeLayout(false)
        Me.SpliBottom.Panel1.PerformLayout
        Me.SpliBottom.Panel2.ResumeLayout(false)
        Me.SpliBottom.ResumeLayout(false)
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel1.PerformLayout
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        Me.SplitContainer1.ResumeLayout(false)
        Me.SplitContainer2.Panel1.ResumeLayout(false)
        Me.SplitContainer2.Panel2.ResumeLayout(false)
        Me.SplitContainer2.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents comML As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ediNote As dllEvrerel_cj.cjEditBox
    Friend WithEvents butNext As dllEvrerel_cj.cjButton
    Friend WithEvents butPre As dllEvrerel_cj.cjButton
    Friend WithEvents cheNoAuto As dllEvrerel_cj.cjCheckBox
End Class
