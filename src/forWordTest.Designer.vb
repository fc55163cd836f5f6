Partial Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forWordTest))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CjTabCtrl1 = New dllEvrerel_cj.cjTabCtrl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SpliTabPage1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel()
        Me.butSourFilt = New dllEvrerel_cj.cjButton()
        Me.panSourFilt = New dllEvrerel_cj.cjPanel()
        Me.texSourFilt = New dllEvrerel_cj.cjTextBox()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplCont121 = New System.Windows.Forms.SplitContainer()
        Me.CjGridView1 = New dllEvrerel_cj.cjGridView()
        Me.butOutAll = New dllEvrerel_cj.cjButton()
        Me.butOutSel = New dllEvrerel_cj.cjButton()
        Me.CjPageOper1 = New dllEvrerel_cj2.cjPageOper()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel()
        Me.butOutSele = New dllEvrerel_cj.cjButton()
        Me.butOutTj = New dllEvrerel_cj.cjButton()
        Me.panOutTj = New dllEvrerel_cj.cjPanel()
        Me.texOutTj = New dllEvrerel_cj.cjTextBox()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.CjGridView2 = New dllEvrerel_cj.cjGridView()
        Me.butDelAll = New dllEvrerel_cj.cjButton()
        Me.butDel = New dllEvrerel_cj.cjButton()
        Me.CjFjTextView1 = New dllEvrerel_cj2.cjFjTextView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SpliForm1 = New dllEvrerel_cj.cjSplitCont()
        Me.SpliXxkFl = New dllEvrerel_cj.cjSplitCont()
        Me.CjXxk_FlCombo1 = New SchoolAll.cjXxkFlCombo()
        Me.butMultSel = New dllEvrerel_cj.cjButton()
        Me.CjSplitCont1 = New dllEvrerel_cj.cjSplitCont()
        Me.CjSplitCont2 = New dllEvrerel_cj.cjSplitCont()
        Me.CjPanel1 = New dllEvrerel_cj.cjPanel()
        Me.panBz = New dllEvrerel_cj.cjPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CjWjdj1 = New dllEvrerel_cj2.cjWjdj()
        Me.CjPanel2 = New dllEvrerel_cj.cjPanel()
        Me.radTesResu = New dllEvrerel_cj.cjRadioButton()
        Me.radResult = New dllEvrerel_cj.cjRadioButton()
        Me.radTest = New dllEvrerel_cj.cjRadioButton()
        Me.labScwj = New dllEvrerel_cj.cjLabel()
        Me.panbYbmc = New dllEvrerel_cj.cjPanel()
        Me.comTestMod = New dllEvrerel_cj.cjComboBox()
        Me.butOpen = New dllEvrerel_cj.cjButton()
        Me.labYbwj = New dllEvrerel_cj.cjLabel()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.butNewPre = New dllEvrerel_cj.cjButton()
        Me.butNewSave = New dllEvrerel_cj.cjButton()
        Me.butPre = New dllEvrerel_cj.cjButton()
        Me.butNext = New dllEvrerel_cj.cjButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.CjTabCtrl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SpliTabPage1.Panel1.SuspendLayout()
        Me.SpliTabPage1.Panel2.SuspendLayout()
        Me.SpliTabPage1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.panSourFilt.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplCont121.Panel1.SuspendLayout()
        Me.SplCont121.SuspendLayout()
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.panOutTj.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.CjGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SpliForm1.Panel1.SuspendLayout()
        Me.SpliForm1.Panel2.SuspendLayout()
        Me.SpliForm1.SuspendLayout()
        Me.SpliXxkFl.Panel1.SuspendLayout()
        Me.SpliXxkFl.Panel2.SuspendLayout()
        Me.SpliXxkFl.SuspendLayout()
        Me.CjSplitCont1.Panel1.SuspendLayout()
        Me.CjSplitCont1.Panel2.SuspendLayout()
        Me.CjSplitCont1.SuspendLayout()
        Me.CjSplitCont2.Panel1.SuspendLayout()
        Me.CjSplitCont2.Panel2.SuspendLayout()
        Me.CjSplitCont2.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.CjPanel2.SuspendLayout()
        Me.panbYbmc.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.Margin = New System.Windows.Forms.Padding(4)
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.CjTabCtrl1)
        Me.SpliForm.Size = New System.Drawing.Size(772, 562)
        Me.SpliForm.SplitterDistance = 504
        Me.SpliForm.SplitterWidth = 5
        '
        'SpliBottom
        '
        Me.SpliBottom.Margin = New System.Windows.Forms.Padding(4)
        '
        'SpliBottom.Panel1
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.butNext)
        Me.SpliBottom.Panel1.Controls.Add(Me.butPre)
        Me.SpliBottom.Size = New System.Drawing.Size(772, 53)
        Me.SpliBottom.SplitterDistance = 584
        Me.SpliBottom.SplitterWidth = 5
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-21, 11)
        Me.butConfirm.Margin = New System.Windows.Forms.Padding(4)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(91, 11)
        Me.butCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.butCancel.Text = "关闭"
        '
        'CjTabCtrl1
        '
        Me.CjTabCtrl1.Controls.Add(Me.TabPage1)
        Me.CjTabCtrl1.Controls.Add(Me.TabPage2)
        Me.CjTabCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjTabCtrl1.ItemSize = New System.Drawing.Size(60, 21)
        Me.CjTabCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.CjTabCtrl1.Name = "CjTabCtrl1"
        Me.CjTabCtrl1.SelectedIndex = 0
        Me.CjTabCtrl1.Size = New System.Drawing.Size(772, 504)
        Me.CjTabCtrl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SpliTabPage1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(764, 475)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "选择输出文件  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SpliTabPage1
        '
        Me.SpliTabPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliTabPage1.Location = New System.Drawing.Point(3, 3)
        Me.SpliTabPage1.Name = "SpliTabPage1"
        Me.SpliTabPage1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliTabPage1.Panel1
        '
        Me.SpliTabPage1.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SpliTabPage1.Panel2
        '
        Me.SpliTabPage1.Panel2.Controls.Add(Me.CjFjTextView1)
        Me.SpliTabPage1.Size = New System.Drawing.Size(758, 469)
        Me.SpliTabPage1.SplitterDistance = 303
        Me.SpliTabPage1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Size = New System.Drawing.Size(758, 303)
        Me.SplitContainer1.SplitterDistance = 367
        Me.SplitContainer1.TabIndex = 1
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer2.Panel1.Controls.Add(Me.panSourFilt)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(363, 299)
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer7.IsSplitterFixed = True
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.CjLabel1)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.butSourFilt)
        Me.SplitContainer7.Size = New System.Drawing.Size(363, 23)
        Me.SplitContainer7.SplitterDistance = 328
        Me.SplitContainer7.TabIndex = 2
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.Maroon
        Me.CjLabel1.Location = New System.Drawing.Point(4, 5)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "数据选择栏"
        '
        'butSourFilt
        '
        Me.butSourFilt.Image = CType(resources.GetObject("butSourFilt.Image"), System.Drawing.Image)
        Me.butSourFilt.Location = New System.Drawing.Point(0, 0)
        Me.butSourFilt.Name = "butSourFilt"
        Me.butSourFilt.Size = New System.Drawing.Size(25, 23)
        Me.butSourFilt.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.butSourFilt, "检索范围")
        Me.butSourFilt.UseVisualStyleBackColor = True
        '
        'panSourFilt
        '
        Me.panSourFilt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSourFilt.Controls.Add(Me.texSourFilt)
        Me.panSourFilt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panSourFilt.Location = New System.Drawing.Point(0, 23)
        Me.panSourFilt.Name = "panSourFilt"
        Me.panSourFilt.Size = New System.Drawing.Size(363, 27)
        Me.panSourFilt.TabIndex = 1
        '
        'texSourFilt
        '
        Me.texSourFilt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSourFilt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.texSourFilt.Location = New System.Drawing.Point(0, 2)
        Me.texSourFilt.Name = "texSourFilt"
        Me.texSourFilt.ReadOnly = True
        Me.texSourFilt.Size = New System.Drawing.Size(359, 21)
        Me.texSourFilt.TabIndex = 1
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplCont121)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.butOutAll)
        Me.SplitContainer3.Panel2.Controls.Add(Me.butOutSel)
        Me.SplitContainer3.Panel2.Controls.Add(Me.CjPageOper1)
        Me.SplitContainer3.Size = New System.Drawing.Size(363, 245)
        Me.SplitContainer3.SplitterDistance = 216
        Me.SplitContainer3.TabIndex = 0
        '
        'SplCont121
        '
        Me.SplCont121.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplCont121.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplCont121.IsSplitterFixed = True
        Me.SplCont121.Location = New System.Drawing.Point(0, 0)
        Me.SplCont121.Name = "SplCont121"
        Me.SplCont121.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplCont121.Panel1
        '
        Me.SplCont121.Panel1.Controls.Add(Me.CjGridView1)
        '
        'SplCont121.Panel2
        '
        Me.SplCont121.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplCont121.Panel2Collapsed = True
        Me.SplCont121.Size = New System.Drawing.Size(363, 216)
        Me.SplCont121.SplitterDistance = 192
        Me.SplCont121.TabIndex = 0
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
        Me.CjGridView1.Size = New System.Drawing.Size(363, 216)
        Me.CjGridView1.TabIndex = 0
        '
        'butOutAll
        '
        Me.butOutAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butOutAll.Location = New System.Drawing.Point(330, 0)
        Me.butOutAll.Name = "butOutAll"
        Me.butOutAll.Size = New System.Drawing.Size(30, 23)
        Me.butOutAll.TabIndex = 2
        Me.butOutAll.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.butOutAll, "全部记录移到‘数据输出栏’")
        Me.butOutAll.UseVisualStyleBackColor = True
        '
        'butOutSel
        '
        Me.butOutSel.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butOutSel.Location = New System.Drawing.Point(300, 0)
        Me.butOutSel.Name = "butOutSel"
        Me.butOutSel.Size = New System.Drawing.Size(30, 23)
        Me.butOutSel.TabIndex = 1
        Me.butOutSel.Text = ">"
        Me.ToolTip1.SetToolTip(Me.butOutSel, "将选中记录移到‘数据输出栏’")
        Me.butOutSel.UseVisualStyleBackColor = True
        '
        'CjPageOper1
        '
        Me.CjPageOper1.Location = New System.Drawing.Point(-153, 2)
        Me.CjPageOper1.Margin = New System.Windows.Forms.Padding(4)
        Me.CjPageOper1.Name = "CjPageOper1"
        Me.CjPageOper1.Size = New System.Drawing.Size(331, 21)
        Me.CjPageOper1.TabIndex = 1
        Me.CjPageOper1.Visible = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer8)
        Me.SplitContainer4.Panel1.Controls.Add(Me.panOutTj)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(383, 299)
        Me.SplitContainer4.TabIndex = 0
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer8.IsSplitterFixed = True
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.CjLabel2)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.butOutSele)
        Me.SplitContainer8.Panel2.Controls.Add(Me.butOutTj)
        Me.SplitContainer8.Size = New System.Drawing.Size(383, 23)
        Me.SplitContainer8.SplitterDistance = 323
        Me.SplitContainer8.TabIndex = 3
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.Maroon
        Me.CjLabel2.Location = New System.Drawing.Point(4, 5)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel2.TabIndex = 1
        Me.CjLabel2.Text = "数据输出栏"
        '
        'butOutSele
        '
        Me.butOutSele.Image = CType(resources.GetObject("butOutSele.Image"), System.Drawing.Image)
        Me.butOutSele.Location = New System.Drawing.Point(0, 0)
        Me.butOutSele.Name = "butOutSele"
        Me.butOutSele.Size = New System.Drawing.Size(25, 23)
        Me.butOutSele.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.butOutSele, "机选文件")
        Me.butOutSele.UseVisualStyleBackColor = True
        '
        'butOutTj
        '
        Me.butOutTj.Image = CType(resources.GetObject("butOutTj.Image"), System.Drawing.Image)
        Me.butOutTj.Location = New System.Drawing.Point(25, 0)
        Me.butOutTj.Name = "butOutTj"
        Me.butOutTj.Size = New System.Drawing.Size(25, 23)
        Me.butOutTj.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.butOutTj, "输出统计")
        Me.butOutTj.UseVisualStyleBackColor = True
        '
        'panOutTj
        '
        Me.panOutTj.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panOutTj.Controls.Add(Me.texOutTj)
        Me.panOutTj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panOutTj.Location = New System.Drawing.Point(0, 23)
        Me.panOutTj.Name = "panOutTj"
        Me.panOutTj.Size = New System.Drawing.Size(383, 27)
        Me.panOutTj.TabIndex = 2
        '
        'texOutTj
        '
        Me.texOutTj.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texOutTj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.texOutTj.Location = New System.Drawing.Point(0, 2)
        Me.texOutTj.Name = "texOutTj"
        Me.texOutTj.ReadOnly = True
        Me.texOutTj.Size = New System.Drawing.Size(379, 21)
        Me.texOutTj.TabIndex = 1
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.CjGridView2)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.butDelAll)
        Me.SplitContainer5.Panel2.Controls.Add(Me.butDel)
        Me.SplitContainer5.Size = New System.Drawing.Size(383, 245)
        Me.SplitContainer5.SplitterDistance = 216
        Me.SplitContainer5.TabIndex = 0
        '
        'CjGridView2
        '
        Me.CjGridView2.AllowUserToAddRows = False
        Me.CjGridView2.AllowUserToDeleteRows = False
        Me.CjGridView2.AllowUserToOrderColumns = True
        Me.CjGridView2.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Honeydew
        Me.CjGridView2.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.CjGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.CjGridView2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.CjGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CjGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjGridView2.Location = New System.Drawing.Point(0, 0)
        Me.CjGridView2.Name = "CjGridView2"
        Me.CjGridView2.ReadOnly = True
        Me.CjGridView2.RowHeadersWidth = 6
        Me.CjGridView2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.LightYellow
        Me.CjGridView2.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.CjGridView2.RowTemplate.Height = 23
        Me.CjGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjGridView2.Size = New System.Drawing.Size(383, 216)
        Me.CjGridView2.TabIndex = 0
        '
        'butDelAll
        '
        Me.butDelAll.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butDelAll.Location = New System.Drawing.Point(3, 0)
        Me.butDelAll.Name = "butDelAll"
        Me.butDelAll.Size = New System.Drawing.Size(30, 23)
        Me.butDelAll.TabIndex = 4
        Me.butDelAll.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.butDelAll, "将全部记录排出")
        Me.butDelAll.UseVisualStyleBackColor = True
        '
        'butDel
        '
        Me.butDel.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butDel.Location = New System.Drawing.Point(33, 0)
        Me.butDel.Name = "butDel"
        Me.butDel.Size = New System.Drawing.Size(30, 23)
        Me.butDel.TabIndex = 3
        Me.butDel.Text = "<"
        Me.ToolTip1.SetToolTip(Me.butDel, "将选中记录排出")
        Me.butDel.UseVisualStyleBackColor = True
        '
        'CjFjTextView1
        '
        Me.CjFjTextView1.BackColor = System.Drawing.SystemColors.Control
        Me.CjFjTextView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjFjTextView1.Location = New System.Drawing.Point(0, 0)
        Me.CjFjTextView1.Margin = New System.Windows.Forms.Padding(4)
        Me.CjFjTextView1.Name = "CjFjTextView1"
        Me.CjFjTextView1.Size = New System.Drawing.Size(758, 162)
        Me.CjFjTextView1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SpliForm1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(764, 476)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "确定输出目标  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SpliForm1
        '
        Me.SpliForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1.IsSplitterFixed = True
        Me.SpliForm1.Location = New System.Drawing.Point(3, 3)
        Me.SpliForm1.Name = "SpliForm1"
        Me.SpliForm1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1.Panel1
        '
        Me.SpliForm1.Panel1.Controls.Add(Me.SpliXxkFl)
        '
        'SpliForm1.Panel2
        '
        Me.SpliForm1.Panel2.Controls.Add(Me.CjSplitCont1)
        Me.SpliForm1.Size = New System.Drawing.Size(758, 470)
        Me.SpliForm1.SplitterDistance = 43
        Me.SpliForm1.TabIndex = 0
        '
        'SpliXxkFl
        '
        Me.SpliXxkFl.BackColor = System.Drawing.Color.Transparent
        Me.SpliXxkFl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXxkFl.Location = New System.Drawing.Point(0, 0)
        Me.SpliXxkFl.Name = "SpliXxkFl"
        '
        'SpliXxkFl.Panel1
        '
        Me.SpliXxkFl.Panel1.Controls.Add(Me.CjXxk_FlCombo1)
        Me.SpliXxkFl.Panel1MinSize = 620
        '
        'SpliXxkFl.Panel2
        '
        Me.SpliXxkFl.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SpliXxkFl.Panel2.Controls.Add(Me.butMultSel)
        Me.SpliXxkFl.Panel2MinSize = 75
        Me.SpliXxkFl.Size = New System.Drawing.Size(758, 43)
        Me.SpliXxkFl.SplitterDistance = 620
        Me.SpliXxkFl.TabIndex = 0
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.BackColor = System.Drawing.SystemColors.Control
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(620, 43)
        Me.CjXxk_FlCombo1.TabIndex = 44
        Me.CjXxk_FlCombo1.WjFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.XmFl_CMStrip = Nothing
        Me.CjXxk_FlCombo1.Xxk_Fl_CMStrip = Nothing
        '
        'butMultSel
        '
        Me.butMultSel.Location = New System.Drawing.Point(-1, 19)
        Me.butMultSel.Name = "butMultSel"
        Me.butMultSel.Size = New System.Drawing.Size(48, 22)
        Me.butMultSel.TabIndex = 45
        Me.butMultSel.Text = "复选"
        Me.butMultSel.UseVisualStyleBackColor = True
        '
        'CjSplitCont1
        '
        Me.CjSplitCont1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjSplitCont1.Location = New System.Drawing.Point(0, 0)
        Me.CjSplitCont1.Name = "CjSplitCont1"
        '
        'CjSplitCont1.Panel1
        '
        Me.CjSplitCont1.Panel1.Controls.Add(Me.CjSplitCont2)
        Me.CjSplitCont1.Panel1MinSize = 620
        '
        'CjSplitCont1.Panel2
        '
        Me.CjSplitCont1.Panel2.Controls.Add(Me.SplitContainer6)
        Me.CjSplitCont1.Panel2MinSize = 75
        Me.CjSplitCont1.Size = New System.Drawing.Size(758, 423)
        Me.CjSplitCont1.SplitterDistance = 620
        Me.CjSplitCont1.TabIndex = 0
        '
        'CjSplitCont2
        '
        Me.CjSplitCont2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSplitCont2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjSplitCont2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.CjSplitCont2.IsSplitterFixed = True
        Me.CjSplitCont2.Location = New System.Drawing.Point(0, 0)
        Me.CjSplitCont2.Name = "CjSplitCont2"
        Me.CjSplitCont2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'CjSplitCont2.Panel1
        '
        Me.CjSplitCont2.Panel1.Controls.Add(Me.CjPanel1)
        '
        'CjSplitCont2.Panel2
        '
        Me.CjSplitCont2.Panel2.Controls.Add(Me.CjPanel2)
        Me.CjSplitCont2.Panel2.Controls.Add(Me.labScwj)
        Me.CjSplitCont2.Panel2.Controls.Add(Me.panbYbmc)
        Me.CjSplitCont2.Panel2.Controls.Add(Me.labYbwj)
        Me.CjSplitCont2.Panel2MinSize = 64
        Me.CjSplitCont2.Size = New System.Drawing.Size(620, 423)
        Me.CjSplitCont2.SplitterDistance = 345
        Me.CjSplitCont2.TabIndex = 0
        '
        'CjPanel1
        '
        Me.CjPanel1.AutoScroll = True
        Me.CjPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.panBz)
        Me.CjPanel1.Controls.Add(Me.Label1)
        Me.CjPanel1.Controls.Add(Me.CjWjdj1)
        Me.CjPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjPanel1.Location = New System.Drawing.Point(0, 0)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(616, 341)
        Me.CjPanel1.TabIndex = 5
        '
        'panBz
        '
        Me.panBz.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panBz.Location = New System.Drawing.Point(49, 181)
        Me.panBz.Margin = New System.Windows.Forms.Padding(0)
        Me.panBz.Name = "panBz"
        Me.panBz.Size = New System.Drawing.Size(520, 137)
        Me.panBz.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(conTiNum_max, 9)
        Me.Label1.TabIndex = 3
        '
        'CjWjdj1
        '
        Me.CjWjdj1.BackColor = System.Drawing.Color.Transparent
        Me.CjWjdj1.Location = New System.Drawing.Point(0, 12)
        Me.CjWjdj1.Margin = New System.Windows.Forms.Padding(4)
        Me.CjWjdj1.Name = "CjWjdj1"
        Me.CjWjdj1.Size = New System.Drawing.Size(223, 24)
        Me.CjWjdj1.TabIndex = 1
        Me.CjWjdj1.Visible = False
        '
        'CjPanel2
        '
        Me.CjPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel2.Controls.Add(Me.radTesResu)
        Me.CjPanel2.Controls.Add(Me.radResult)
        Me.CjPanel2.Controls.Add(Me.radTest)
        Me.CjPanel2.Location = New System.Drawing.Point(71, 5)
        Me.CjPanel2.Name = "CjPanel2"
        Me.CjPanel2.Size = New System.Drawing.Size(300, 25)
        Me.CjPanel2.TabIndex = 32
        '
        'radTesResu
        '
        Me.radTesResu.AutoSize = True
        Me.radTesResu.Location = New System.Drawing.Point(139, 3)
        Me.radTesResu.Name = "radTesResu"
        Me.radTesResu.Size = New System.Drawing.Size(107, 16)
        Me.radTesResu.TabIndex = 2
        Me.radTesResu.TabStop = True
        Me.radTesResu.Text = "试题卷＋答案卷"
        Me.radTesResu.UseVisualStyleBackColor = True
        '
        'radResult
        '
        Me.radResult.AutoSize = True
        Me.radResult.Location = New System.Drawing.Point(71, 3)
        Me.radResult.Name = "radResult"
        Me.radResult.Size = New System.Drawing.Size(59, 16)
        Me.radResult.TabIndex = 1
        Me.radResult.TabStop = True
        Me.radResult.Text = "答案卷"
        Me.radResult.UseVisualStyleBackColor = True
        '
        'radTest
        '
        Me.radTest.AutoSize = True
        Me.radTest.Checked = True
        Me.radTest.Location = New System.Drawing.Point(3, 3)
        Me.radTest.Name = "radTest"
        Me.radTest.Size = New System.Drawing.Size(59, 16)
        Me.radTest.TabIndex = 0
        Me.radTest.TabStop = True
        Me.radTest.Text = "试题卷"
        Me.radTest.UseVisualStyleBackColor = True
        '
        'labScwj
        '
        Me.labScwj.AutoSize = True
        Me.labScwj.BackColor = System.Drawing.Color.Transparent
        Me.labScwj.ForeColor = System.Drawing.Color.DarkGreen
        Me.labScwj.Location = New System.Drawing.Point(12, 12)
        Me.labScwj.Name = "labScwj"
        Me.labScwj.Size = New System.Drawing.Size(53, 12)
        Me.labScwj.TabIndex = 31
        Me.labScwj.Text = "输出文件"
        '
        'panbYbmc
        '
        Me.panbYbmc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panbYbmc.Controls.Add(Me.comTestMod)
        Me.panbYbmc.Controls.Add(Me.butOpen)
        Me.panbYbmc.Location = New System.Drawing.Point(71, 36)
        Me.panbYbmc.Name = "panbYbmc"
        Me.panbYbmc.Size = New System.Drawing.Size(364, 25)
        Me.panbYbmc.TabIndex = 30
        '
        'comTestMod
        '
        Me.comTestMod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comTestMod.FormattingEnabled = True
        Me.comTestMod.Location = New System.Drawing.Point(1, 0)
        Me.comTestMod.MaxDropDownItems = 18
        Me.comTestMod.Name = "comTestMod"
        Me.comTestMod.Size = New System.Drawing.Size(297, 20)
        Me.comTestMod.TabIndex = 2
        '
        'butOpen
        '
        Me.butOpen.Location = New System.Drawing.Point(304, 0)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(53, 22)
        Me.butOpen.TabIndex = 1
        Me.butOpen.Text = "编辑"
        Me.butOpen.UseVisualStyleBackColor = True
        '
        'labYbwj
        '
        Me.labYbwj.AutoSize = True
        Me.labYbwj.BackColor = System.Drawing.Color.Transparent
        Me.labYbwj.ForeColor = System.Drawing.Color.DarkGreen
        Me.labYbwj.Location = New System.Drawing.Point(12, 41)
        Me.labYbwj.Name = "labYbwj"
        Me.labYbwj.Size = New System.Drawing.Size(53, 12)
        Me.labYbwj.TabIndex = 0
        Me.labYbwj.Text = "文件模板"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.butNewPre)
        Me.SplitContainer6.Panel2.Controls.Add(Me.butNewSave)
        Me.SplitContainer6.Panel2MinSize = 64     '同 CjSplitCont2：Mono 的布局中 Panel2 缩到最小高度时，‘保存到目标’在其外
        Me.SplitContainer6.Size = New System.Drawing.Size(134, 423)
        Me.SplitContainer6.SplitterDistance = 345
        Me.SplitContainer6.TabIndex = 0
        '
        'butNewPre
        '
        Me.butNewPre.Location = New System.Drawing.Point(0, 7)
        Me.butNewPre.Name = "butNewPre"
        Me.butNewPre.Size = New System.Drawing.Size(100, 25)
        Me.butNewPre.TabIndex = 1
        Me.butNewPre.Text = "新建文件预览"
        Me.butNewPre.UseVisualStyleBackColor = True
        '
        'butNewSave
        '
        Me.butNewSave.Location = New System.Drawing.Point(0, 37)
        Me.butNewSave.Name = "butNewSave"
        Me.butNewSave.Size = New System.Drawing.Size(100, 25)
        Me.butNewSave.TabIndex = 0
        Me.butNewSave.Text = "保存到目标"
        Me.butNewSave.UseVisualStyleBackColor = True
        '
        'butPre
        '
        Me.butPre.Enabled = False
        Me.butPre.Location = New System.Drawing.Point(11, 11)
        Me.butPre.Name = "butPre"
        Me.butPre.Size = New System.Drawing.Size(75, 23)
        Me.butPre.TabIndex = 0
        Me.butPre.Text = "上一步"
        Me.butPre.UseVisualStyleBackColor = True
        '
        'butNext
        '
        Me.butNext.Location = New System.Drawing.Point(87, 11)
        Me.butNext.Name = "butNext"
        Me.butNext.Size = New System.Drawing.Size(75, 23)
        Me.butNext.TabIndex = 1
        Me.butNext.Text = "下一步"
        Me.butNext.UseVisualStyleBackColor = True
        '
        'forWordTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(772, 562)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Name = "forWordTest"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "试卷生成器"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.CjTabCtrl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SpliTabPage1.Panel1.ResumeLayout(False)
        Me.SpliTabPage1.Panel2.ResumeLayout(False)
        Me.SpliTabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel1.PerformLayout()
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        Me.SplitContainer7.ResumeLayout(False)
        Me.panSourFilt.ResumeLayout(False)
        Me.panSourFilt.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplCont121.Panel1.ResumeLayout(False)
        Me.SplCont121.ResumeLayout(False)
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.ResumeLayout(False)
        Me.panOutTj.ResumeLayout(False)
        Me.panOutTj.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.CjGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SpliForm1.Panel1.ResumeLayout(False)
        Me.SpliForm1.Panel2.ResumeLayout(False)
        Me.SpliForm1.ResumeLayout(False)
        Me.SpliXxkFl.Panel1.ResumeLayout(False)
        Me.SpliXxkFl.Panel2.ResumeLayout(False)
        Me.SpliXxkFl.ResumeLayout(False)
        Me.CjSplitCont1.Panel1.ResumeLayout(False)
        Me.CjSplitCont1.Panel2.ResumeLayout(False)
        Me.CjSplitCont1.ResumeLayout(False)
        Me.CjSplitCont2.Panel1.ResumeLayout(False)
        Me.CjSplitCont2.Panel2.ResumeLayout(False)
        Me.CjSplitCont2.Panel2.PerformLayout()
        Me.CjSplitCont2.ResumeLayout(False)
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel2.ResumeLayout(False)
        Me.CjPanel2.PerformLayout()
        Me.panbYbmc.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CjTabCtrl1 As dllEvrerel_cj.cjTabCtrl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SpliTabPage1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents butSourFilt As dllEvrerel_cj.cjButton
    Friend WithEvents panSourFilt As dllEvrerel_cj.cjPanel
    Friend WithEvents texSourFilt As dllEvrerel_cj.cjTextBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplCont121 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjGridView1 As dllEvrerel_cj.cjGridView
    Friend WithEvents butOutAll As dllEvrerel_cj.cjButton
    Friend WithEvents butOutSel As dllEvrerel_cj.cjButton
    Friend WithEvents CjPageOper1 As dllEvrerel_cj2.cjPageOper
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents butOutSele As dllEvrerel_cj.cjButton
    Friend WithEvents butOutTj As dllEvrerel_cj.cjButton
    Friend WithEvents panOutTj As dllEvrerel_cj.cjPanel
    Friend WithEvents texOutTj As dllEvrerel_cj.cjTextBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents CjGridView2 As dllEvrerel_cj.cjGridView
    Friend WithEvents butDelAll As dllEvrerel_cj.cjButton
    Friend WithEvents butDel As dllEvrerel_cj.cjButton
    Friend WithEvents CjFjTextView1 As dllEvrerel_cj2.cjFjTextView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SpliForm1 As dllEvrerel_cj.cjSplitCont
    Friend WithEvents SpliXxkFl As dllEvrerel_cj.cjSplitCont
    Friend WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo
    Friend WithEvents butMultSel As dllEvrerel_cj.cjButton
    Friend WithEvents CjSplitCont1 As dllEvrerel_cj.cjSplitCont
    Friend WithEvents CjSplitCont2 As dllEvrerel_cj.cjSplitCont
    Friend WithEvents CjPanel1 As dllEvrerel_cj.cjPanel
    Friend WithEvents panBz As dllEvrerel_cj.cjPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjWjdj1 As dllEvrerel_cj2.cjWjdj
    Friend WithEvents CjPanel2 As dllEvrerel_cj.cjPanel
    Friend WithEvents radTesResu As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radResult As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radTest As dllEvrerel_cj.cjRadioButton
    Friend WithEvents labScwj As dllEvrerel_cj.cjLabel
    Friend WithEvents panbYbmc As dllEvrerel_cj.cjPanel
    Friend WithEvents comTestMod As dllEvrerel_cj.cjComboBox
    Friend WithEvents butOpen As dllEvrerel_cj.cjButton
    Friend WithEvents labYbwj As dllEvrerel_cj.cjLabel
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents butNewPre As dllEvrerel_cj.cjButton
    Friend WithEvents butNewSave As dllEvrerel_cj.cjButton
    Friend WithEvents butPre As dllEvrerel_cj.cjButton
    Friend WithEvents butNext As dllEvrerel_cj.cjButton
End Class
