Imports dllEvrerel_cj
Imports dllEvrerel_cj2

Partial Class forOutTj
    Inherits for_Mod1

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
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents labStsl As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents labfshj As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel3 As dllEvrerel_cj.cjLabel
    Friend WithEvents labYs As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents comPx As dllEvrerel_cj.cjComboBox
    Friend WithEvents labPx As dllEvrerel_cj.cjLabel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjGridView1 As dllEvrerel_cj.cjGridView
    Friend WithEvents texTxmc As dllEvrerel_cj.cjTextBox
    Friend WithEvents labTxmc As dllEvrerel_cj.cjLabel
    Friend WithEvents butTxmc As dllEvrerel_cj.cjButton

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.labYs = New dllEvrerel_cj.cjLabel()
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel()
        Me.labfshj = New dllEvrerel_cj.cjLabel()
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel()
        Me.labStsl = New dllEvrerel_cj.cjLabel()
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.CjGridView1 = New dllEvrerel_cj.cjGridView()
        Me.butTxmc = New dllEvrerel_cj.cjButton()
        Me.texTxmc = New dllEvrerel_cj.cjTextBox()
        Me.labTxmc = New dllEvrerel_cj.cjLabel()
        Me.comPx = New dllEvrerel_cj.cjComboBox()
        Me.labPx = New dllEvrerel_cj.cjLabel()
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
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(524, 432)
        Me.SpliForm.SplitterDistance = 382
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(524, 46)
        Me.SpliBottom.SplitterDistance = 342
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-18, 11)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.labYs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.labfshj)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.labStsl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(524, 382)
        Me.SplitContainer1.SplitterDistance = 30
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'labYs
        '
        Me.labYs.AutoSize = True
        Me.labYs.BackColor = System.Drawing.Color.Transparent
        Me.labYs.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labYs.ForeColor = System.Drawing.Color.DarkRed
        Me.labYs.Location = New System.Drawing.Point(286, 7)
        Me.labYs.Name = "labYs"
        Me.labYs.Size = New System.Drawing.Size(12, 12)
        Me.labYs.TabIndex = 5
        Me.labYs.Text = "0"
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(219, 7)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel4.TabIndex = 4
        Me.CjLabel4.Text = "用时-分钟:"
        '
        'labfshj
        '
        Me.labfshj.AutoSize = True
        Me.labfshj.BackColor = System.Drawing.Color.Transparent
        Me.labfshj.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labfshj.ForeColor = System.Drawing.Color.DarkRed
        Me.labfshj.Location = New System.Drawing.Point(173, 8)
        Me.labfshj.Name = "labfshj"
        Me.labfshj.Size = New System.Drawing.Size(12, 12)
        Me.labfshj.TabIndex = 3
        Me.labfshj.Text = "0"
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(112, 8)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(59, 12)
        Me.CjLabel3.TabIndex = 2
        Me.CjLabel3.Text = "分数合计:"
        '
        'labStsl
        '
        Me.labStsl.AutoSize = True
        Me.labStsl.BackColor = System.Drawing.Color.Transparent
        Me.labStsl.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labStsl.ForeColor = System.Drawing.Color.DarkRed
        Me.labStsl.Location = New System.Drawing.Point(69, 8)
        Me.labStsl.Name = "labStsl"
        Me.labStsl.Size = New System.Drawing.Size(12, 12)
        Me.labStsl.TabIndex = 1
        Me.labStsl.Text = "0"
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(7, 8)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(59, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "试题数量:"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CjGridView1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.butTxmc)
        Me.SplitContainer2.Panel2.Controls.Add(Me.texTxmc)
        Me.SplitContainer2.Panel2.Controls.Add(Me.labTxmc)
        Me.SplitContainer2.Panel2.Controls.Add(Me.comPx)
        Me.SplitContainer2.Panel2.Controls.Add(Me.labPx)
        Me.SplitContainer2.Size = New System.Drawing.Size(520, 347)
        Me.SplitContainer2.SplitterDistance = 303
        Me.SplitContainer2.TabIndex = 0
        '
        'CjGridView1
        '
        Me.CjGridView1.AllowUserToAddRows = False
        Me.CjGridView1.AllowUserToDeleteRows = False
        Me.CjGridView1.AllowUserToOrderColumns = True
        Me.CjGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Honeydew
        Me.CjGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.CjGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.CjGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.CjGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CjGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjGridView1.Location = New System.Drawing.Point(0, 0)
        Me.CjGridView1.Name = "CjGridView1"
        Me.CjGridView1.ReadOnly = True
        Me.CjGridView1.RowHeadersWidth = 6
        Me.CjGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightYellow
        Me.CjGridView1.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.CjGridView1.RowTemplate.Height = 23
        Me.CjGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjGridView1.Size = New System.Drawing.Size(520, 303)
        Me.CjGridView1.TabIndex = 1
        '
        'butTxmc
        '
        Me.butTxmc.Enabled = False
        Me.butTxmc.Location = New System.Drawing.Point(323, 9)
        Me.butTxmc.Name = "butTxmc"
        Me.butTxmc.Size = New System.Drawing.Size(50, 22)
        Me.butTxmc.TabIndex = 4
        Me.butTxmc.Text = "更新"
        Me.butTxmc.UseVisualStyleBackColor = True
        '
        'texTxmc
        '
        Me.texTxmc.Location = New System.Drawing.Point(67, 9)
        Me.texTxmc.Name = "texTxmc"
        Me.texTxmc.Size = New System.Drawing.Size(253, 21)
        Me.texTxmc.TabIndex = 3
        '
        'labTxmc
        '
        Me.labTxmc.AutoSize = True
        Me.labTxmc.BackColor = System.Drawing.Color.Transparent
        Me.labTxmc.ForeColor = System.Drawing.Color.DarkGreen
        Me.labTxmc.Location = New System.Drawing.Point(9, 13)
        Me.labTxmc.Name = "labTxmc"
        Me.labTxmc.Size = New System.Drawing.Size(53, 12)
        Me.labTxmc.TabIndex = 2
        Me.labTxmc.Text = "题型名称"
        '
        'comPx
        '
        Me.comPx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comPx.FormattingEnabled = True
        Me.comPx.Location = New System.Drawing.Point(440, 10)
        Me.comPx.MaxDropDownItems = 18
        Me.comPx.Name = "comPx"
        Me.comPx.Size = New System.Drawing.Size(70, 20)
        Me.comPx.TabIndex = 1
        '
        'labPx
        '
        Me.labPx.AutoSize = True
        Me.labPx.BackColor = System.Drawing.Color.Transparent
        Me.labPx.ForeColor = System.Drawing.Color.DarkGreen
        Me.labPx.Location = New System.Drawing.Point(407, 13)
        Me.labPx.Name = "labPx"
        Me.labPx.Size = New System.Drawing.Size(29, 12)
        Me.labPx.TabIndex = 0
        Me.labPx.Text = "排序"
        '
        'forOutTj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(524, 432)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forOutTj"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "输出统计"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
