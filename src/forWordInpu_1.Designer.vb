<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forWordInpu_1
    Inherits dllEvrerel_cj2.for_Mod1

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.checTixing = New dllEvrerel_cj.cjCheckBox
        Me.checkNoteId = New dllEvrerel_cj.cjCheckBox
        Me.checkDaNum = New dllEvrerel_cj.cjCheckBox
        Me.checkXhSort = New dllEvrerel_cj.cjCheckBox
        Me.labLine1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cheDocBold = New dllEvrerel_cj.cjCheckBox
        Me.cheDocColor = New dllEvrerel_cj.cjCheckBox
        Me.cheDocSize = New dllEvrerel_cj.cjCheckBox
        Me.cheDocFormat = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.GroupBox2)
        Me.SpliForm.Panel1.Controls.Add(Me.labLine1)
        Me.SpliForm.Panel1.Controls.Add(Me.GroupBox1)
        Me.SpliForm.Size = New System.Drawing.Size(452, 436)
        Me.SpliForm.SplitterDistance = 386
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(452, 46)
        Me.SpliBottom.SplitterDistance = 270
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.checTixing)
        Me.GroupBox1.Controls.Add(Me.checkNoteId)
        Me.GroupBox1.Controls.Add(Me.checkDaNum)
        Me.GroupBox1.Controls.Add(Me.checkXhSort)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(428, 137)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "从考试卷文件中提取试题时的校验项"
        '
        'checTixing
        '
        Me.checTixing.AutoSize = True
        Me.checTixing.Location = New System.Drawing.Point(11, 84)
        Me.checTixing.Name = "checTixing"
        Me.checTixing.Size = New System.Drawing.Size(120, 16)
        Me.checTixing.TabIndex = 3
        Me.checTixing.Text = "题型格式支持表格"
        Me.checTixing.UseVisualStyleBackColor = True
        '
        'checkNoteId
        '
        Me.checkNoteId.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.checkNoteId.Location = New System.Drawing.Point(11, 46)
        Me.checkNoteId.Name = "checkNoteId"
        Me.checkNoteId.Size = New System.Drawing.Size(410, 32)
        Me.checkNoteId.TabIndex = 2
        Me.checkNoteId.Text = "段落行首第一个字符是‘第’且第三个字符是‘卷、章、节’时，该段不是‘题’内容。（如：" & _
            "‘第Ⅱ卷 … ’）"
        Me.checkNoteId.UseVisualStyleBackColor = True
        '
        'checkDaNum
        '
        Me.checkDaNum.AutoSize = True
        Me.checkDaNum.Location = New System.Drawing.Point(11, 106)
        Me.checkDaNum.Name = "checkDaNum"
        Me.checkDaNum.Size = New System.Drawing.Size(144, 16)
        Me.checkDaNum.TabIndex = 1
        Me.checkDaNum.Text = "答案数量与题数量一致"
        Me.checkDaNum.UseVisualStyleBackColor = True
        '
        'checkXhSort
        '
        Me.checkXhSort.AutoSize = True
        Me.checkXhSort.Location = New System.Drawing.Point(11, 24)
        Me.checkXhSort.Name = "checkXhSort"
        Me.checkXhSort.Size = New System.Drawing.Size(240, 16)
        Me.checkXhSort.TabIndex = 0
        Me.checkXhSort.Text = "试题序号按顺序排列（无跳号、无重号）"
        Me.checkXhSort.UseVisualStyleBackColor = True
        '
        'labLine1
        '
        Me.labLine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine1.Location = New System.Drawing.Point(9, 174)
        Me.labLine1.Name = "labLine1"
        Me.labLine1.Size = New System.Drawing.Size(433, 2)
        Me.labLine1.TabIndex = 16
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cheDocBold)
        Me.GroupBox2.Controls.Add(Me.cheDocColor)
        Me.GroupBox2.Controls.Add(Me.cheDocSize)
        Me.GroupBox2.Controls.Add(Me.cheDocFormat)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 189)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(428, 113)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "导入后的试题文件格式"
        '
        'cheDocBold
        '
        Me.cheDocBold.AutoSize = True
        Me.cheDocBold.Location = New System.Drawing.Point(11, 90)
        Me.cheDocBold.Name = "cheDocBold"
        Me.cheDocBold.Size = New System.Drawing.Size(144, 16)
        Me.cheDocBold.TabIndex = 3
        Me.cheDocBold.Text = "取消所有字的加粗设置"
        Me.cheDocBold.UseVisualStyleBackColor = True
        '
        'cheDocColor
        '
        Me.cheDocColor.AutoSize = True
        Me.cheDocColor.Location = New System.Drawing.Point(11, 68)
        Me.cheDocColor.Name = "cheDocColor"
        Me.cheDocColor.Size = New System.Drawing.Size(312, 16)
        Me.cheDocColor.TabIndex = 2
        Me.cheDocColor.Text = "取消所有字的颜色设置，即统一为原默认色（黑色）。"
        Me.cheDocColor.UseVisualStyleBackColor = True
        '
        'cheDocSize
        '
        Me.cheDocSize.AutoSize = True
        Me.cheDocSize.Location = New System.Drawing.Point(11, 46)
        Me.cheDocSize.Name = "cheDocSize"
        Me.cheDocSize.Size = New System.Drawing.Size(114, 16)
        Me.cheDocSize.TabIndex = 1
        Me.cheDocSize.Text = "统一字型为5号字"
        Me.cheDocSize.UseVisualStyleBackColor = True
        '
        'cheDocFormat
        '
        Me.cheDocFormat.AutoSize = True
        Me.cheDocFormat.Location = New System.Drawing.Point(11, 24)
        Me.cheDocFormat.Name = "cheDocFormat"
        Me.cheDocFormat.Size = New System.Drawing.Size(288, 16)
        Me.cheDocFormat.TabIndex = 0
        Me.cheDocFormat.Text = "统一设置文档格式（无缩进、1.25倍行间距、…）"
        Me.cheDocFormat.UseVisualStyleBackColor = True
        '
        'forWordInpu_1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(452, 436)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forWordInpu_1"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "导入Word试题－高级设置"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents checkXhSort As dllEvrerel_cj.cjCheckBox
    Friend WithEvents checkDaNum As dllEvrerel_cj.cjCheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cheDocBold As dllEvrerel_cj.cjCheckBox
    Friend WithEvents cheDocColor As dllEvrerel_cj.cjCheckBox
    Friend WithEvents cheDocSize As dllEvrerel_cj.cjCheckBox
    Friend WithEvents cheDocFormat As dllEvrerel_cj.cjCheckBox
    Friend WithEvents labLine1 As System.Windows.Forms.Label
    Friend WithEvents checkNoteId As dllEvrerel_cj.cjCheckBox
    Friend WithEvents checTixing As dllEvrerel_cj.cjCheckBox
End Class
