Partial Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.SpliCont21 = New System.Windows.Forms.SplitContainer
        Me.SpliCont11 = New System.Windows.Forms.SplitContainer
        Me.GroupBox0 = New System.Windows.Forms.GroupBox
        Me.panXssl = New dllEvrerel_cj.cjPanel
        Me.comXspx = New dllEvrerel_cj.cjComboBox
        Me.CjLabel22 = New dllEvrerel_cj.cjLabel
        Me.numXssl = New System.Windows.Forms.NumericUpDown
        Me.comXssl = New dllEvrerel_cj.cjComboBox
        Me.CjLabel21 = New dllEvrerel_cj.cjLabel
        Me.CjPanel8 = New dllEvrerel_cj.cjPanel
        Me.butBjfw = New dllEvrerel_cj.cjButton
        Me.labFlName = New dllEvrerel_cj.cjLabel
        Me.CjTabCtrl1 = New dllEvrerel_cj.cjTabCtrl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.panN3_1 = New System.Windows.Forms.Panel
        Me.numN3_1 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel28 = New dllEvrerel_cj.cjLabel
        Me.panN2_1 = New System.Windows.Forms.Panel
        Me.numN2_1 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel24 = New dllEvrerel_cj.cjLabel
        Me.panN1_1 = New System.Windows.Forms.Panel
        Me.numN1_1 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel16 = New dllEvrerel_cj.cjLabel
        Me.comHzSele1 = New dllEvrerel_cj.cjComboBox
        Me.CjPanel11 = New dllEvrerel_cj.cjPanel
        Me.butTjSele1 = New dllEvrerel_cj.cjButton
        Me.texTjSele1 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel13 = New dllEvrerel_cj.cjLabel
        Me.CjLabel14 = New dllEvrerel_cj.cjLabel
        Me.comKskm1 = New dllEvrerel_cj.cjComboBox
        Me.CjPanel9 = New dllEvrerel_cj.cjPanel
        Me.butSxSele1 = New dllEvrerel_cj.cjButton
        Me.texSxmcSele1 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel12 = New dllEvrerel_cj.cjLabel
        Me.CjPanel12 = New dllEvrerel_cj.cjPanel
        Me.radBtRowMul1 = New dllEvrerel_cj.cjRadioButton
        Me.radBtRowOne1 = New dllEvrerel_cj.cjRadioButton
        Me.CjLabel15 = New dllEvrerel_cj.cjLabel
        Me.labLine1 = New System.Windows.Forms.Label
        Me.CjPanel2 = New dllEvrerel_cj.cjPanel
        Me.butYbEdit1 = New dllEvrerel_cj.cjButton
        Me.CombYbmc1 = New dllEvrerel_cj.cjComboBox
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.CjPanel1 = New dllEvrerel_cj.cjPanel
        Me.butKsbhSele1 = New dllEvrerel_cj.cjButton
        Me.texKsbhSele1 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel8 = New dllEvrerel_cj.cjLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.panN3_2 = New System.Windows.Forms.Panel
        Me.numN3_2 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel27 = New dllEvrerel_cj.cjLabel
        Me.panN2_2 = New System.Windows.Forms.Panel
        Me.numN2_2 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel25 = New dllEvrerel_cj.cjLabel
        Me.panN1_2 = New System.Windows.Forms.Panel
        Me.numN1_2 = New dllEvrerel_cj.cjNumeric
        Me.CjLabel26 = New dllEvrerel_cj.cjLabel
        Me.CjLabel23 = New dllEvrerel_cj.cjLabel
        Me.CjPanel17 = New dllEvrerel_cj.cjPanel
        Me.butKmSele2 = New dllEvrerel_cj.cjButton
        Me.texKmSele2 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel17 = New dllEvrerel_cj.cjLabel
        Me.CjPanel5 = New dllEvrerel_cj.cjPanel
        Me.butTjSele2 = New dllEvrerel_cj.cjButton
        Me.texTjSele2 = New dllEvrerel_cj.cjTextBox
        Me.comHzSele2 = New dllEvrerel_cj.cjComboBox
        Me.CjLabel9 = New dllEvrerel_cj.cjLabel
        Me.CjPanel13 = New dllEvrerel_cj.cjPanel
        Me.butSxSele2 = New dllEvrerel_cj.cjButton
        Me.texSxmcSele2 = New dllEvrerel_cj.cjTextBox
        Me.CjPanel3 = New dllEvrerel_cj.cjPanel
        Me.radBtRowMul2 = New dllEvrerel_cj.cjRadioButton
        Me.radBtRowOne2 = New dllEvrerel_cj.cjRadioButton
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CjPanel14 = New dllEvrerel_cj.cjPanel
        Me.butYbEdit2 = New dllEvrerel_cj.cjButton
        Me.CombYbmc2 = New dllEvrerel_cj.cjComboBox
        Me.CjLabel18 = New dllEvrerel_cj.cjLabel
        Me.CjPanel10 = New dllEvrerel_cj.cjPanel
        Me.butKsbhSele2 = New dllEvrerel_cj.cjButton
        Me.texKsbhSele2 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel11 = New dllEvrerel_cj.cjLabel
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.panKmSele3 = New dllEvrerel_cj.cjPanel
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.butKmSele3 = New dllEvrerel_cj.cjButton
        Me.texKmSele3 = New dllEvrerel_cj.cjTextBox
        Me.CjPanel16 = New dllEvrerel_cj.cjPanel
        Me.butTjSele3 = New dllEvrerel_cj.cjButton
        Me.texTjSele3 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel20 = New dllEvrerel_cj.cjLabel
        Me.CjLabel5 = New dllEvrerel_cj.cjLabel
        Me.CjLabel6 = New dllEvrerel_cj.cjLabel
        Me.CjPanel7 = New dllEvrerel_cj.cjPanel
        Me.butSxSele3 = New dllEvrerel_cj.cjButton
        Me.texSxmcSele3 = New dllEvrerel_cj.cjTextBox
        Me.comKskm3 = New dllEvrerel_cj.cjComboBox
        Me.CjPanel15 = New dllEvrerel_cj.cjPanel
        Me.radBtRowMul3 = New dllEvrerel_cj.cjRadioButton
        Me.radBtRowOne3 = New dllEvrerel_cj.cjRadioButton
        Me.CjLabel19 = New dllEvrerel_cj.cjLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.CjPanel4 = New dllEvrerel_cj.cjPanel
        Me.butYbEdit3 = New dllEvrerel_cj.cjButton
        Me.CombYbmc3 = New dllEvrerel_cj.cjComboBox
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel
        Me.CjPanel6 = New dllEvrerel_cj.cjPanel
        Me.butKsbhSele3 = New dllEvrerel_cj.cjButton
        Me.texKsbhSele3 = New dllEvrerel_cj.cjTextBox
        Me.CjLabel10 = New dllEvrerel_cj.cjLabel
        Me.butOutput = New dllEvrerel_cj.cjButton
        Me.CjLabel7 = New dllEvrerel_cj.cjLabel
        Me.CjFileBrowser1 = New dllEvrerel_cj2.cjFileBrowser
        Me.CjXxkCombo1 = New cjXxkCombo
        Me.CjCombCMStrip1 = New cjCombCMStrip
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SpliCont21.Panel1.SuspendLayout()
        Me.SpliCont21.Panel2.SuspendLayout()
        Me.SpliCont21.SuspendLayout()
        Me.SpliCont11.Panel1.SuspendLayout()
        Me.SpliCont11.Panel2.SuspendLayout()
        Me.SpliCont11.SuspendLayout()
        Me.GroupBox0.SuspendLayout()
        Me.panXssl.SuspendLayout()
        CType(Me.numXssl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CjPanel8.SuspendLayout()
        Me.CjTabCtrl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panN3_1.SuspendLayout()
        CType(Me.numN3_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panN2_1.SuspendLayout()
        CType(Me.numN2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panN1_1.SuspendLayout()
        CType(Me.numN1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CjPanel11.SuspendLayout()
        Me.CjPanel9.SuspendLayout()
        Me.CjPanel12.SuspendLayout()
        Me.CjPanel2.SuspendLayout()
        Me.CjPanel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.panN3_2.SuspendLayout()
        CType(Me.numN3_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panN2_2.SuspendLayout()
        CType(Me.numN2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panN1_2.SuspendLayout()
        CType(Me.numN1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CjPanel17.SuspendLayout()
        Me.CjPanel5.SuspendLayout()
        Me.CjPanel13.SuspendLayout()
        Me.CjPanel3.SuspendLayout()
        Me.CjPanel14.SuspendLayout()
        Me.CjPanel10.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.panKmSele3.SuspendLayout()
        Me.CjPanel16.SuspendLayout()
        Me.CjPanel7.SuspendLayout()
        Me.CjPanel15.SuspendLayout()
        Me.CjPanel4.SuspendLayout()
        Me.CjPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SpliCont21)
        Me.SpliForm.Size = New System.Drawing.Size(577, 546)
        Me.SpliForm.SplitterDistance = 496
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(573, 42)
        Me.SpliBottom.SplitterDistance = 391
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(-14, 11)
        Me.butConfirm.Visible = False
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'SpliCont21
        '
        Me.SpliCont21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliCont21.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SpliCont21.IsSplitterFixed = True
        Me.SpliCont21.Location = New System.Drawing.Point(0, 0)
        Me.SpliCont21.Name = "SpliCont21"
        Me.SpliCont21.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliCont21.Panel1
        '
        Me.SpliCont21.Panel1.Controls.Add(Me.SpliCont11)
        '
        'SpliCont21.Panel2
        '
        Me.SpliCont21.Panel2.Controls.Add(Me.butOutput)
        Me.SpliCont21.Panel2.Controls.Add(Me.CjLabel7)
        Me.SpliCont21.Panel2.Controls.Add(Me.CjFileBrowser1)
        Me.SpliCont21.Size = New System.Drawing.Size(573, 492)
        Me.SpliCont21.SplitterDistance = 455
        Me.SpliCont21.TabIndex = 0
        '
        'SpliCont11
        '
        Me.SpliCont11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliCont11.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliCont11.IsSplitterFixed = True
        Me.SpliCont11.Location = New System.Drawing.Point(0, 0)
        Me.SpliCont11.Name = "SpliCont11"
        Me.SpliCont11.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliCont11.Panel1
        '
        Me.SpliCont11.Panel1.Controls.Add(Me.GroupBox0)
        '
        'SpliCont11.Panel2
        '
        Me.SpliCont11.Panel2.Controls.Add(Me.CjTabCtrl1)
        Me.SpliCont11.Size = New System.Drawing.Size(573, 455)
        Me.SpliCont11.SplitterDistance = 90
        Me.SpliCont11.TabIndex = 0
        '
        'GroupBox0
        '
        Me.GroupBox0.Controls.Add(Me.panXssl)
        Me.GroupBox0.Controls.Add(Me.comXssl)
        Me.GroupBox0.Controls.Add(Me.CjLabel21)
        Me.GroupBox0.Controls.Add(Me.CjXxkCombo1)
        Me.GroupBox0.Controls.Add(Me.CjPanel8)
        Me.GroupBox0.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox0.Name = "GroupBox0"
        Me.GroupBox0.Size = New System.Drawing.Size(560, 73)
        Me.GroupBox0.TabIndex = 0
        Me.GroupBox0.TabStop = False
        Me.GroupBox0.Text = "学生范围"
        '
        'panXssl
        '
        Me.panXssl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panXssl.Controls.Add(Me.comXspx)
        Me.panXssl.Controls.Add(Me.CjLabel22)
        Me.panXssl.Controls.Add(Me.numXssl)
        Me.panXssl.Location = New System.Drawing.Point(391, 46)
        Me.panXssl.Name = "panXssl"
        Me.panXssl.Size = New System.Drawing.Size(157, 24)
        Me.panXssl.TabIndex = 11
        Me.panXssl.Visible = False
        '
        'comXspx
        '
        Me.comXspx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXspx.FormattingEnabled = True
        Me.comXspx.Items.AddRange(New Object() {"高→低", "低→高"})
        Me.comXspx.Location = New System.Drawing.Point(86, 0)
        Me.comXspx.MaxDropDownItems = 12
        Me.comXspx.Name = "comXspx"
        Me.comXspx.Size = New System.Drawing.Size(67, 20)
        Me.comXspx.TabIndex = 12
        '
        'CjLabel22
        '
        Me.CjLabel22.AutoSize = True
        Me.CjLabel22.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel22.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel22.Location = New System.Drawing.Point(54, 4)
        Me.CjLabel22.Name = "CjLabel22"
        Me.CjLabel22.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel22.TabIndex = 11
        Me.CjLabel22.Text = "排序"
        '
        'numXssl
        '
        Me.numXssl.Location = New System.Drawing.Point(1, 0)
        Me.numXssl.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numXssl.Name = "numXssl"
        Me.numXssl.Size = New System.Drawing.Size(43, 21)
        Me.numXssl.TabIndex = 0
        Me.numXssl.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'comXssl
        '
        Me.comXssl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXssl.FormattingEnabled = True
        Me.comXssl.Items.AddRange(New Object() {"全部", "计数"})
        Me.comXssl.Location = New System.Drawing.Point(338, 46)
        Me.comXssl.MaxDropDownItems = 12
        Me.comXssl.Name = "comXssl"
        Me.comXssl.Size = New System.Drawing.Size(50, 20)
        Me.comXssl.TabIndex = 10
        '
        'CjLabel21
        '
        Me.CjLabel21.AutoSize = True
        Me.CjLabel21.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel21.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel21.Location = New System.Drawing.Point(306, 50)
        Me.CjLabel21.Name = "CjLabel21"
        Me.CjLabel21.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel21.TabIndex = 9
        Me.CjLabel21.Text = "数量"
        '
        'CjPanel8
        '
        Me.CjPanel8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel8.Controls.Add(Me.butBjfw)
        Me.CjPanel8.Controls.Add(Me.CjCombCMStrip1)
        Me.CjPanel8.Controls.Add(Me.labFlName)
        Me.CjPanel8.Location = New System.Drawing.Point(282, 16)
        Me.CjPanel8.Name = "CjPanel8"
        Me.CjPanel8.Size = New System.Drawing.Size(266, 25)
        Me.CjPanel8.TabIndex = 7
        '
        'butBjfw
        '
        Me.butBjfw.Location = New System.Drawing.Point(212, 0)
        Me.butBjfw.Name = "butBjfw"
        Me.butBjfw.Size = New System.Drawing.Size(50, 21)
        Me.butBjfw.TabIndex = 4
        Me.butBjfw.Text = "范围"
        Me.butBjfw.UseVisualStyleBackColor = True
        '
        'labFlName
        '
        Me.labFlName.BackColor = System.Drawing.Color.Transparent
        Me.labFlName.ForeColor = System.Drawing.Color.DarkGreen
        Me.labFlName.Location = New System.Drawing.Point(1, 4)
        Me.labFlName.Name = "labFlName"
        Me.labFlName.Size = New System.Drawing.Size(50, 12)
        Me.labFlName.TabIndex = 2
        Me.labFlName.Text = "分类名称"
        Me.labFlName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CjTabCtrl1
        '
        Me.CjTabCtrl1.Controls.Add(Me.TabPage1)
        Me.CjTabCtrl1.Controls.Add(Me.TabPage2)
        Me.CjTabCtrl1.Controls.Add(Me.TabPage3)
        Me.CjTabCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjTabCtrl1.ItemSize = New System.Drawing.Size(60, 23)
        Me.CjTabCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.CjTabCtrl1.Name = "CjTabCtrl1"
        Me.CjTabCtrl1.SelectedIndex = 0
        Me.CjTabCtrl1.Size = New System.Drawing.Size(573, 361)
        Me.CjTabCtrl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.CjPanel12)
        Me.TabPage1.Controls.Add(Me.CjLabel15)
        Me.TabPage1.Controls.Add(Me.labLine1)
        Me.TabPage1.Controls.Add(Me.CjPanel2)
        Me.TabPage1.Controls.Add(Me.CjLabel2)
        Me.TabPage1.Controls.Add(Me.CjPanel1)
        Me.TabPage1.Controls.Add(Me.CjLabel8)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(565, 330)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "单科考试成绩表  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.comHzSele1)
        Me.Panel1.Controls.Add(Me.CjPanel11)
        Me.Panel1.Controls.Add(Me.CjLabel13)
        Me.Panel1.Controls.Add(Me.CjLabel14)
        Me.Panel1.Controls.Add(Me.comKskm1)
        Me.Panel1.Controls.Add(Me.CjPanel9)
        Me.Panel1.Controls.Add(Me.CjLabel12)
        Me.Panel1.Location = New System.Drawing.Point(0, 124)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(559, 166)
        Me.Panel1.TabIndex = 43
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.panN3_1)
        Me.GroupBox1.Controls.Add(Me.panN2_1)
        Me.GroupBox1.Controls.Add(Me.panN1_1)
        Me.GroupBox1.Location = New System.Drawing.Point(73, 100)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(420, 54)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "参数设置"
        '
        'panN3_1
        '
        Me.panN3_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN3_1.Controls.Add(Me.numN3_1)
        Me.panN3_1.Controls.Add(Me.CjLabel28)
        Me.panN3_1.Location = New System.Drawing.Point(210, 20)
        Me.panN3_1.Name = "panN3_1"
        Me.panN3_1.Size = New System.Drawing.Size(95, 27)
        Me.panN3_1.TabIndex = 3
        '
        'numN3_1
        '
        Me.numN3_1.Location = New System.Drawing.Point(30, 1)
        Me.numN3_1.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN3_1.Name = "numN3_1"
        Me.numN3_1.Size = New System.Drawing.Size(60, 21)
        Me.numN3_1.TabIndex = 1
        Me.numN3_1.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'CjLabel28
        '
        Me.CjLabel28.AutoSize = True
        Me.CjLabel28.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel28.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel28.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel28.Name = "CjLabel28"
        Me.CjLabel28.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel28.TabIndex = 0
        Me.CjLabel28.Text = "N3="
        '
        'panN2_1
        '
        Me.panN2_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN2_1.Controls.Add(Me.numN2_1)
        Me.panN2_1.Controls.Add(Me.CjLabel24)
        Me.panN2_1.Location = New System.Drawing.Point(109, 20)
        Me.panN2_1.Name = "panN2_1"
        Me.panN2_1.Size = New System.Drawing.Size(95, 27)
        Me.panN2_1.TabIndex = 1
        '
        'numN2_1
        '
        Me.numN2_1.Location = New System.Drawing.Point(30, 1)
        Me.numN2_1.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN2_1.Name = "numN2_1"
        Me.numN2_1.Size = New System.Drawing.Size(60, 21)
        Me.numN2_1.TabIndex = 1
        Me.numN2_1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'CjLabel24
        '
        Me.CjLabel24.AutoSize = True
        Me.CjLabel24.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel24.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel24.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel24.Name = "CjLabel24"
        Me.CjLabel24.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel24.TabIndex = 0
        Me.CjLabel24.Text = "N2="
        '
        'panN1_1
        '
        Me.panN1_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN1_1.Controls.Add(Me.numN1_1)
        Me.panN1_1.Controls.Add(Me.CjLabel16)
        Me.panN1_1.Location = New System.Drawing.Point(8, 20)
        Me.panN1_1.Name = "panN1_1"
        Me.panN1_1.Size = New System.Drawing.Size(95, 27)
        Me.panN1_1.TabIndex = 0
        '
        'numN1_1
        '
        Me.numN1_1.Location = New System.Drawing.Point(30, 1)
        Me.numN1_1.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN1_1.Name = "numN1_1"
        Me.numN1_1.Size = New System.Drawing.Size(60, 21)
        Me.numN1_1.TabIndex = 1
        Me.numN1_1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CjLabel16
        '
        Me.CjLabel16.AutoSize = True
        Me.CjLabel16.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel16.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel16.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel16.Name = "CjLabel16"
        Me.CjLabel16.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel16.TabIndex = 0
        Me.CjLabel16.Text = "N1="
        '
        'comHzSele1
        '
        Me.comHzSele1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comHzSele1.FormattingEnabled = True
        Me.comHzSele1.Location = New System.Drawing.Point(73, 30)
        Me.comHzSele1.MaxDropDownItems = 12
        Me.comHzSele1.Name = "comHzSele1"
        Me.comHzSele1.Size = New System.Drawing.Size(77, 20)
        Me.comHzSele1.TabIndex = 40
        '
        'CjPanel11
        '
        Me.CjPanel11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel11.Controls.Add(Me.butTjSele1)
        Me.CjPanel11.Controls.Add(Me.texTjSele1)
        Me.CjPanel11.Location = New System.Drawing.Point(73, 60)
        Me.CjPanel11.Name = "CjPanel11"
        Me.CjPanel11.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel11.TabIndex = 36
        '
        'butTjSele1
        '
        Me.butTjSele1.Location = New System.Drawing.Point(421, 0)
        Me.butTjSele1.Name = "butTjSele1"
        Me.butTjSele1.Size = New System.Drawing.Size(50, 21)
        Me.butTjSele1.TabIndex = 2
        Me.butTjSele1.Text = "选择"
        Me.butTjSele1.UseVisualStyleBackColor = True
        '
        'texTjSele1
        '
        Me.texTjSele1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texTjSele1.Location = New System.Drawing.Point(0, 0)
        Me.texTjSele1.Name = "texTjSele1"
        Me.texTjSele1.ReadOnly = True
        Me.texTjSele1.Size = New System.Drawing.Size(418, 21)
        Me.texTjSele1.TabIndex = 1
        '
        'CjLabel13
        '
        Me.CjLabel13.AutoSize = True
        Me.CjLabel13.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel13.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel13.Location = New System.Drawing.Point(16, 34)
        Me.CjLabel13.Name = "CjLabel13"
        Me.CjLabel13.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel13.TabIndex = 41
        Me.CjLabel13.Text = "输出项"
        '
        'CjLabel14
        '
        Me.CjLabel14.AutoSize = True
        Me.CjLabel14.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel14.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel14.Location = New System.Drawing.Point(16, 7)
        Me.CjLabel14.Name = "CjLabel14"
        Me.CjLabel14.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel14.TabIndex = 31
        Me.CjLabel14.Text = "考试科目"
        '
        'comKskm1
        '
        Me.comKskm1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comKskm1.FormattingEnabled = True
        Me.comKskm1.Location = New System.Drawing.Point(73, 3)
        Me.comKskm1.MaxDropDownItems = 12
        Me.comKskm1.Name = "comKskm1"
        Me.comKskm1.Size = New System.Drawing.Size(53, 20)
        Me.comKskm1.TabIndex = 30
        '
        'CjPanel9
        '
        Me.CjPanel9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel9.Controls.Add(Me.butSxSele1)
        Me.CjPanel9.Controls.Add(Me.texSxmcSele1)
        Me.CjPanel9.Location = New System.Drawing.Point(153, 29)
        Me.CjPanel9.Name = "CjPanel9"
        Me.CjPanel9.Size = New System.Drawing.Size(397, 25)
        Me.CjPanel9.TabIndex = 32
        '
        'butSxSele1
        '
        Me.butSxSele1.Location = New System.Drawing.Point(341, 0)
        Me.butSxSele1.Name = "butSxSele1"
        Me.butSxSele1.Size = New System.Drawing.Size(50, 21)
        Me.butSxSele1.TabIndex = 2
        Me.butSxSele1.Text = "选择"
        Me.butSxSele1.UseVisualStyleBackColor = True
        '
        'texSxmcSele1
        '
        Me.texSxmcSele1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSxmcSele1.Location = New System.Drawing.Point(0, 0)
        Me.texSxmcSele1.Name = "texSxmcSele1"
        Me.texSxmcSele1.ReadOnly = True
        Me.texSxmcSele1.Size = New System.Drawing.Size(338, 21)
        Me.texSxmcSele1.TabIndex = 1
        '
        'CjLabel12
        '
        Me.CjLabel12.AutoSize = True
        Me.CjLabel12.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel12.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel12.Location = New System.Drawing.Point(16, 65)
        Me.CjLabel12.Name = "CjLabel12"
        Me.CjLabel12.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel12.TabIndex = 35
        Me.CjLabel12.Text = "包含统计"
        '
        'CjPanel12
        '
        Me.CjPanel12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel12.Controls.Add(Me.radBtRowMul1)
        Me.CjPanel12.Controls.Add(Me.radBtRowOne1)
        Me.CjPanel12.Location = New System.Drawing.Point(73, 62)
        Me.CjPanel12.Name = "CjPanel12"
        Me.CjPanel12.Size = New System.Drawing.Size(283, 25)
        Me.CjPanel12.TabIndex = 39
        '
        'radBtRowMul1
        '
        Me.radBtRowMul1.AutoSize = True
        Me.radBtRowMul1.Checked = True
        Me.radBtRowMul1.Location = New System.Drawing.Point(131, 2)
        Me.radBtRowMul1.Name = "radBtRowMul1"
        Me.radBtRowMul1.Size = New System.Drawing.Size(143, 16)
        Me.radBtRowMul1.TabIndex = 1
        Me.radBtRowMul1.TabStop = True
        Me.radBtRowMul1.Text = "在每个学生数据前添加"
        Me.radBtRowMul1.UseVisualStyleBackColor = True
        '
        'radBtRowOne1
        '
        Me.radBtRowOne1.AutoSize = True
        Me.radBtRowOne1.Location = New System.Drawing.Point(4, 2)
        Me.radBtRowOne1.Name = "radBtRowOne1"
        Me.radBtRowOne1.Size = New System.Drawing.Size(119, 16)
        Me.radBtRowOne1.TabIndex = 0
        Me.radBtRowOne1.Text = "在全部数据前添加"
        Me.radBtRowOne1.UseVisualStyleBackColor = True
        '
        'CjLabel15
        '
        Me.CjLabel15.AutoSize = True
        Me.CjLabel15.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel15.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel15.Location = New System.Drawing.Point(16, 67)
        Me.CjLabel15.Name = "CjLabel15"
        Me.CjLabel15.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel15.TabIndex = 38
        Me.CjLabel15.Text = "标题行"
        '
        'labLine1
        '
        Me.labLine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine1.Location = New System.Drawing.Point(14, 48)
        Me.labLine1.Name = "labLine1"
        Me.labLine1.Size = New System.Drawing.Size(540, 2)
        Me.labLine1.TabIndex = 34
        '
        'CjPanel2
        '
        Me.CjPanel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel2.Controls.Add(Me.butYbEdit1)
        Me.CjPanel2.Controls.Add(Me.CombYbmc1)
        Me.CjPanel2.Location = New System.Drawing.Point(73, 15)
        Me.CjPanel2.Name = "CjPanel2"
        Me.CjPanel2.Size = New System.Drawing.Size(321, 25)
        Me.CjPanel2.TabIndex = 29
        '
        'butYbEdit1
        '
        Me.butYbEdit1.Location = New System.Drawing.Point(265, 0)
        Me.butYbEdit1.Name = "butYbEdit1"
        Me.butYbEdit1.Size = New System.Drawing.Size(50, 21)
        Me.butYbEdit1.TabIndex = 18
        Me.butYbEdit1.Text = "设置"
        Me.butYbEdit1.UseVisualStyleBackColor = True
        '
        'CombYbmc1
        '
        Me.CombYbmc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombYbmc1.FormattingEnabled = True
        Me.CombYbmc1.Location = New System.Drawing.Point(0, 0)
        Me.CombYbmc1.MaxDropDownItems = 12
        Me.CombYbmc1.Name = "CombYbmc1"
        Me.CombYbmc1.Size = New System.Drawing.Size(260, 20)
        Me.CombYbmc1.TabIndex = 17
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(16, 21)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 28
        Me.CjLabel2.Text = "选择样板"
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.butKsbhSele1)
        Me.CjPanel1.Controls.Add(Me.texKsbhSele1)
        Me.CjPanel1.Location = New System.Drawing.Point(73, 93)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(321, 25)
        Me.CjPanel1.TabIndex = 25
        '
        'butKsbhSele1
        '
        Me.butKsbhSele1.Location = New System.Drawing.Point(265, 0)
        Me.butKsbhSele1.Name = "butKsbhSele1"
        Me.butKsbhSele1.Size = New System.Drawing.Size(50, 21)
        Me.butKsbhSele1.TabIndex = 2
        Me.butKsbhSele1.Text = "选择"
        Me.butKsbhSele1.UseVisualStyleBackColor = True
        '
        'texKsbhSele1
        '
        Me.texKsbhSele1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texKsbhSele1.Location = New System.Drawing.Point(0, 0)
        Me.texKsbhSele1.Name = "texKsbhSele1"
        Me.texKsbhSele1.ReadOnly = True
        Me.texKsbhSele1.Size = New System.Drawing.Size(262, 21)
        Me.texKsbhSele1.TabIndex = 1
        '
        'CjLabel8
        '
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel8.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel8.Location = New System.Drawing.Point(16, 98)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel8.TabIndex = 24
        Me.CjLabel8.Text = "考试编号"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.CjPanel3)
        Me.TabPage2.Controls.Add(Me.CjLabel3)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.CjPanel14)
        Me.TabPage2.Controls.Add(Me.CjLabel18)
        Me.TabPage2.Controls.Add(Me.CjPanel10)
        Me.TabPage2.Controls.Add(Me.CjLabel11)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(565, 330)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "多科考试汇总表  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.CjLabel23)
        Me.Panel2.Controls.Add(Me.CjPanel17)
        Me.Panel2.Controls.Add(Me.CjLabel17)
        Me.Panel2.Controls.Add(Me.CjPanel5)
        Me.Panel2.Controls.Add(Me.comHzSele2)
        Me.Panel2.Controls.Add(Me.CjLabel9)
        Me.Panel2.Controls.Add(Me.CjPanel13)
        Me.Panel2.Location = New System.Drawing.Point(0, 124)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(559, 171)
        Me.Panel2.TabIndex = 51
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.panN3_2)
        Me.GroupBox2.Controls.Add(Me.panN2_2)
        Me.GroupBox2.Controls.Add(Me.panN1_2)
        Me.GroupBox2.Location = New System.Drawing.Point(73, 105)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(420, 54)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "参数设置"
        '
        'panN3_2
        '
        Me.panN3_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN3_2.Controls.Add(Me.numN3_2)
        Me.panN3_2.Controls.Add(Me.CjLabel27)
        Me.panN3_2.Location = New System.Drawing.Point(210, 20)
        Me.panN3_2.Name = "panN3_2"
        Me.panN3_2.Size = New System.Drawing.Size(95, 27)
        Me.panN3_2.TabIndex = 2
        '
        'numN3_2
        '
        Me.numN3_2.Location = New System.Drawing.Point(30, 1)
        Me.numN3_2.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN3_2.Name = "numN3_2"
        Me.numN3_2.Size = New System.Drawing.Size(60, 21)
        Me.numN3_2.TabIndex = 1
        Me.numN3_2.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'CjLabel27
        '
        Me.CjLabel27.AutoSize = True
        Me.CjLabel27.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel27.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel27.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel27.Name = "CjLabel27"
        Me.CjLabel27.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel27.TabIndex = 0
        Me.CjLabel27.Text = "N3="
        '
        'panN2_2
        '
        Me.panN2_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN2_2.Controls.Add(Me.numN2_2)
        Me.panN2_2.Controls.Add(Me.CjLabel25)
        Me.panN2_2.Location = New System.Drawing.Point(109, 20)
        Me.panN2_2.Name = "panN2_2"
        Me.panN2_2.Size = New System.Drawing.Size(95, 27)
        Me.panN2_2.TabIndex = 1
        '
        'numN2_2
        '
        Me.numN2_2.Location = New System.Drawing.Point(30, 1)
        Me.numN2_2.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN2_2.Name = "numN2_2"
        Me.numN2_2.Size = New System.Drawing.Size(60, 21)
        Me.numN2_2.TabIndex = 1
        Me.numN2_2.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'CjLabel25
        '
        Me.CjLabel25.AutoSize = True
        Me.CjLabel25.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel25.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel25.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel25.Name = "CjLabel25"
        Me.CjLabel25.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel25.TabIndex = 0
        Me.CjLabel25.Text = "N2="
        '
        'panN1_2
        '
        Me.panN1_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panN1_2.Controls.Add(Me.numN1_2)
        Me.panN1_2.Controls.Add(Me.CjLabel26)
        Me.panN1_2.Location = New System.Drawing.Point(8, 20)
        Me.panN1_2.Name = "panN1_2"
        Me.panN1_2.Size = New System.Drawing.Size(95, 27)
        Me.panN1_2.TabIndex = 0
        '
        'numN1_2
        '
        Me.numN1_2.Location = New System.Drawing.Point(30, 1)
        Me.numN1_2.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.numN1_2.Name = "numN1_2"
        Me.numN1_2.Size = New System.Drawing.Size(60, 21)
        Me.numN1_2.TabIndex = 1
        Me.numN1_2.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'CjLabel26
        '
        Me.CjLabel26.AutoSize = True
        Me.CjLabel26.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel26.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel26.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel26.Name = "CjLabel26"
        Me.CjLabel26.Size = New System.Drawing.Size(23, 12)
        Me.CjLabel26.TabIndex = 0
        Me.CjLabel26.Text = "N1="
        '
        'CjLabel23
        '
        Me.CjLabel23.AutoSize = True
        Me.CjLabel23.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel23.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel23.Location = New System.Drawing.Point(16, 7)
        Me.CjLabel23.Name = "CjLabel23"
        Me.CjLabel23.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel23.TabIndex = 49
        Me.CjLabel23.Text = "汇总科目"
        '
        'CjPanel17
        '
        Me.CjPanel17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel17.Controls.Add(Me.butKmSele2)
        Me.CjPanel17.Controls.Add(Me.texKmSele2)
        Me.CjPanel17.Location = New System.Drawing.Point(73, 3)
        Me.CjPanel17.Name = "CjPanel17"
        Me.CjPanel17.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel17.TabIndex = 48
        '
        'butKmSele2
        '
        Me.butKmSele2.Location = New System.Drawing.Point(421, 0)
        Me.butKmSele2.Name = "butKmSele2"
        Me.butKmSele2.Size = New System.Drawing.Size(50, 21)
        Me.butKmSele2.TabIndex = 2
        Me.butKmSele2.Text = "选择"
        Me.butKmSele2.UseVisualStyleBackColor = True
        '
        'texKmSele2
        '
        Me.texKmSele2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texKmSele2.Location = New System.Drawing.Point(0, 0)
        Me.texKmSele2.Name = "texKmSele2"
        Me.texKmSele2.ReadOnly = True
        Me.texKmSele2.Size = New System.Drawing.Size(418, 21)
        Me.texKmSele2.TabIndex = 1
        '
        'CjLabel17
        '
        Me.CjLabel17.AutoSize = True
        Me.CjLabel17.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel17.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel17.Location = New System.Drawing.Point(16, 39)
        Me.CjLabel17.Name = "CjLabel17"
        Me.CjLabel17.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel17.TabIndex = 39
        Me.CjLabel17.Text = "输出项"
        '
        'CjPanel5
        '
        Me.CjPanel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel5.Controls.Add(Me.butTjSele2)
        Me.CjPanel5.Controls.Add(Me.texTjSele2)
        Me.CjPanel5.Location = New System.Drawing.Point(73, 65)
        Me.CjPanel5.Name = "CjPanel5"
        Me.CjPanel5.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel5.TabIndex = 47
        '
        'butTjSele2
        '
        Me.butTjSele2.Location = New System.Drawing.Point(421, -1)
        Me.butTjSele2.Name = "butTjSele2"
        Me.butTjSele2.Size = New System.Drawing.Size(50, 21)
        Me.butTjSele2.TabIndex = 2
        Me.butTjSele2.Text = "选择"
        Me.butTjSele2.UseVisualStyleBackColor = True
        '
        'texTjSele2
        '
        Me.texTjSele2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texTjSele2.Location = New System.Drawing.Point(0, 0)
        Me.texTjSele2.Name = "texTjSele2"
        Me.texTjSele2.ReadOnly = True
        Me.texTjSele2.Size = New System.Drawing.Size(418, 21)
        Me.texTjSele2.TabIndex = 1
        '
        'comHzSele2
        '
        Me.comHzSele2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comHzSele2.FormattingEnabled = True
        Me.comHzSele2.Location = New System.Drawing.Point(73, 35)
        Me.comHzSele2.MaxDropDownItems = 12
        Me.comHzSele2.Name = "comHzSele2"
        Me.comHzSele2.Size = New System.Drawing.Size(77, 20)
        Me.comHzSele2.TabIndex = 38
        '
        'CjLabel9
        '
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel9.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel9.Location = New System.Drawing.Point(16, 70)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel9.TabIndex = 46
        Me.CjLabel9.Text = "包含统计"
        '
        'CjPanel13
        '
        Me.CjPanel13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel13.Controls.Add(Me.butSxSele2)
        Me.CjPanel13.Controls.Add(Me.texSxmcSele2)
        Me.CjPanel13.Location = New System.Drawing.Point(154, 34)
        Me.CjPanel13.Name = "CjPanel13"
        Me.CjPanel13.Size = New System.Drawing.Size(396, 25)
        Me.CjPanel13.TabIndex = 40
        '
        'butSxSele2
        '
        Me.butSxSele2.Location = New System.Drawing.Point(340, 0)
        Me.butSxSele2.Name = "butSxSele2"
        Me.butSxSele2.Size = New System.Drawing.Size(50, 21)
        Me.butSxSele2.TabIndex = 2
        Me.butSxSele2.Text = "选择"
        Me.butSxSele2.UseVisualStyleBackColor = True
        '
        'texSxmcSele2
        '
        Me.texSxmcSele2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSxmcSele2.Location = New System.Drawing.Point(0, 0)
        Me.texSxmcSele2.Name = "texSxmcSele2"
        Me.texSxmcSele2.ReadOnly = True
        Me.texSxmcSele2.Size = New System.Drawing.Size(337, 21)
        Me.texSxmcSele2.TabIndex = 1
        '
        'CjPanel3
        '
        Me.CjPanel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel3.Controls.Add(Me.radBtRowMul2)
        Me.CjPanel3.Controls.Add(Me.radBtRowOne2)
        Me.CjPanel3.Location = New System.Drawing.Point(73, 62)
        Me.CjPanel3.Name = "CjPanel3"
        Me.CjPanel3.Size = New System.Drawing.Size(283, 25)
        Me.CjPanel3.TabIndex = 45
        '
        'radBtRowMul2
        '
        Me.radBtRowMul2.AutoSize = True
        Me.radBtRowMul2.Checked = True
        Me.radBtRowMul2.Location = New System.Drawing.Point(131, 2)
        Me.radBtRowMul2.Name = "radBtRowMul2"
        Me.radBtRowMul2.Size = New System.Drawing.Size(143, 16)
        Me.radBtRowMul2.TabIndex = 1
        Me.radBtRowMul2.TabStop = True
        Me.radBtRowMul2.Text = "在每个学生数据前添加"
        Me.radBtRowMul2.UseVisualStyleBackColor = True
        '
        'radBtRowOne2
        '
        Me.radBtRowOne2.AutoSize = True
        Me.radBtRowOne2.Location = New System.Drawing.Point(4, 2)
        Me.radBtRowOne2.Name = "radBtRowOne2"
        Me.radBtRowOne2.Size = New System.Drawing.Size(119, 16)
        Me.radBtRowOne2.TabIndex = 0
        Me.radBtRowOne2.Text = "在全部数据前添加"
        Me.radBtRowOne2.UseVisualStyleBackColor = True
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(16, 67)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel3.TabIndex = 44
        Me.CjLabel3.Text = "标题行"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(14, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(540, 2)
        Me.Label1.TabIndex = 43
        '
        'CjPanel14
        '
        Me.CjPanel14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel14.Controls.Add(Me.butYbEdit2)
        Me.CjPanel14.Controls.Add(Me.CombYbmc2)
        Me.CjPanel14.Location = New System.Drawing.Point(73, 15)
        Me.CjPanel14.Name = "CjPanel14"
        Me.CjPanel14.Size = New System.Drawing.Size(321, 25)
        Me.CjPanel14.TabIndex = 42
        '
        'butYbEdit2
        '
        Me.butYbEdit2.Location = New System.Drawing.Point(265, 0)
        Me.butYbEdit2.Name = "butYbEdit2"
        Me.butYbEdit2.Size = New System.Drawing.Size(50, 21)
        Me.butYbEdit2.TabIndex = 18
        Me.butYbEdit2.Text = "编辑"
        Me.butYbEdit2.UseVisualStyleBackColor = True
        '
        'CombYbmc2
        '
        Me.CombYbmc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombYbmc2.FormattingEnabled = True
        Me.CombYbmc2.Location = New System.Drawing.Point(0, 0)
        Me.CombYbmc2.MaxDropDownItems = 12
        Me.CombYbmc2.Name = "CombYbmc2"
        Me.CombYbmc2.Size = New System.Drawing.Size(260, 20)
        Me.CombYbmc2.TabIndex = 17
        '
        'CjLabel18
        '
        Me.CjLabel18.AutoSize = True
        Me.CjLabel18.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel18.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel18.Location = New System.Drawing.Point(16, 21)
        Me.CjLabel18.Name = "CjLabel18"
        Me.CjLabel18.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel18.TabIndex = 41
        Me.CjLabel18.Text = "选择样板"
        '
        'CjPanel10
        '
        Me.CjPanel10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel10.Controls.Add(Me.butKsbhSele2)
        Me.CjPanel10.Controls.Add(Me.texKsbhSele2)
        Me.CjPanel10.Location = New System.Drawing.Point(73, 93)
        Me.CjPanel10.Name = "CjPanel10"
        Me.CjPanel10.Size = New System.Drawing.Size(321, 25)
        Me.CjPanel10.TabIndex = 27
        '
        'butKsbhSele2
        '
        Me.butKsbhSele2.Location = New System.Drawing.Point(265, 0)
        Me.butKsbhSele2.Name = "butKsbhSele2"
        Me.butKsbhSele2.Size = New System.Drawing.Size(50, 21)
        Me.butKsbhSele2.TabIndex = 2
        Me.butKsbhSele2.Text = "选择"
        Me.butKsbhSele2.UseVisualStyleBackColor = True
        '
        'texKsbhSele2
        '
        Me.texKsbhSele2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texKsbhSele2.Location = New System.Drawing.Point(0, 0)
        Me.texKsbhSele2.Name = "texKsbhSele2"
        Me.texKsbhSele2.ReadOnly = True
        Me.texKsbhSele2.Size = New System.Drawing.Size(262, 21)
        Me.texKsbhSele2.TabIndex = 1
        '
        'CjLabel11
        '
        Me.CjLabel11.AutoSize = True
        Me.CjLabel11.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel11.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel11.Location = New System.Drawing.Point(16, 98)
        Me.CjLabel11.Name = "CjLabel11"
        Me.CjLabel11.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel11.TabIndex = 26
        Me.CjLabel11.Text = "考试编号"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Controls.Add(Me.CjPanel15)
        Me.TabPage3.Controls.Add(Me.CjLabel19)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.CjPanel4)
        Me.TabPage3.Controls.Add(Me.CjLabel4)
        Me.TabPage3.Controls.Add(Me.CjPanel6)
        Me.TabPage3.Controls.Add(Me.CjLabel10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(565, 330)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "考试排名变化表  "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.panKmSele3)
        Me.Panel3.Controls.Add(Me.CjPanel16)
        Me.Panel3.Controls.Add(Me.CjLabel20)
        Me.Panel3.Controls.Add(Me.CjLabel5)
        Me.Panel3.Controls.Add(Me.CjLabel6)
        Me.Panel3.Controls.Add(Me.CjPanel7)
        Me.Panel3.Controls.Add(Me.comKskm3)
        Me.Panel3.Location = New System.Drawing.Point(0, 124)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(559, 106)
        Me.Panel3.TabIndex = 51
        '
        'panKmSele3
        '
        Me.panKmSele3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panKmSele3.Controls.Add(Me.CjLabel1)
        Me.panKmSele3.Controls.Add(Me.butKmSele3)
        Me.panKmSele3.Controls.Add(Me.texKmSele3)
        Me.panKmSele3.Location = New System.Drawing.Point(132, 2)
        Me.panKmSele3.Name = "panKmSele3"
        Me.panKmSele3.Size = New System.Drawing.Size(418, 25)
        Me.panKmSele3.TabIndex = 37
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(0, 3)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 22
        Me.CjLabel1.Text = "汇总科目"
        '
        'butKmSele3
        '
        Me.butKmSele3.Location = New System.Drawing.Point(362, 0)
        Me.butKmSele3.Name = "butKmSele3"
        Me.butKmSele3.Size = New System.Drawing.Size(50, 21)
        Me.butKmSele3.TabIndex = 2
        Me.butKmSele3.Text = "选择"
        Me.butKmSele3.UseVisualStyleBackColor = True
        '
        'texKmSele3
        '
        Me.texKmSele3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texKmSele3.Location = New System.Drawing.Point(56, 0)
        Me.texKmSele3.Name = "texKmSele3"
        Me.texKmSele3.ReadOnly = True
        Me.texKmSele3.Size = New System.Drawing.Size(303, 21)
        Me.texKmSele3.TabIndex = 1
        '
        'CjPanel16
        '
        Me.CjPanel16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel16.Controls.Add(Me.butTjSele3)
        Me.CjPanel16.Controls.Add(Me.texTjSele3)
        Me.CjPanel16.Location = New System.Drawing.Point(73, 65)
        Me.CjPanel16.Name = "CjPanel16"
        Me.CjPanel16.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel16.TabIndex = 50
        '
        'butTjSele3
        '
        Me.butTjSele3.Location = New System.Drawing.Point(420, -1)
        Me.butTjSele3.Name = "butTjSele3"
        Me.butTjSele3.Size = New System.Drawing.Size(50, 21)
        Me.butTjSele3.TabIndex = 2
        Me.butTjSele3.Text = "选择"
        Me.butTjSele3.UseVisualStyleBackColor = True
        '
        'texTjSele3
        '
        Me.texTjSele3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texTjSele3.Location = New System.Drawing.Point(0, 0)
        Me.texTjSele3.Name = "texTjSele3"
        Me.texTjSele3.ReadOnly = True
        Me.texTjSele3.Size = New System.Drawing.Size(418, 21)
        Me.texTjSele3.TabIndex = 1
        '
        'CjLabel20
        '
        Me.CjLabel20.AutoSize = True
        Me.CjLabel20.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel20.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel20.Location = New System.Drawing.Point(16, 70)
        Me.CjLabel20.Name = "CjLabel20"
        Me.CjLabel20.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel20.TabIndex = 49
        Me.CjLabel20.Text = "包含统计"
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(16, 7)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel5.TabIndex = 36
        Me.CjLabel5.Text = "考试科目"
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(16, 39)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel6.TabIndex = 39
        Me.CjLabel6.Text = "输出项"
        '
        'CjPanel7
        '
        Me.CjPanel7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel7.Controls.Add(Me.butSxSele3)
        Me.CjPanel7.Controls.Add(Me.texSxmcSele3)
        Me.CjPanel7.Location = New System.Drawing.Point(73, 34)
        Me.CjPanel7.Name = "CjPanel7"
        Me.CjPanel7.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel7.TabIndex = 40
        '
        'butSxSele3
        '
        Me.butSxSele3.Location = New System.Drawing.Point(421, -1)
        Me.butSxSele3.Name = "butSxSele3"
        Me.butSxSele3.Size = New System.Drawing.Size(50, 21)
        Me.butSxSele3.TabIndex = 2
        Me.butSxSele3.Text = "选择"
        Me.butSxSele3.UseVisualStyleBackColor = True
        '
        'texSxmcSele3
        '
        Me.texSxmcSele3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texSxmcSele3.Location = New System.Drawing.Point(0, 0)
        Me.texSxmcSele3.Name = "texSxmcSele3"
        Me.texSxmcSele3.ReadOnly = True
        Me.texSxmcSele3.Size = New System.Drawing.Size(418, 21)
        Me.texSxmcSele3.TabIndex = 1
        '
        'comKskm3
        '
        Me.comKskm3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comKskm3.FormattingEnabled = True
        Me.comKskm3.Location = New System.Drawing.Point(73, 3)
        Me.comKskm3.MaxDropDownItems = 12
        Me.comKskm3.Name = "comKskm3"
        Me.comKskm3.Size = New System.Drawing.Size(53, 20)
        Me.comKskm3.TabIndex = 33
        '
        'CjPanel15
        '
        Me.CjPanel15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel15.Controls.Add(Me.radBtRowMul3)
        Me.CjPanel15.Controls.Add(Me.radBtRowOne3)
        Me.CjPanel15.Location = New System.Drawing.Point(73, 62)
        Me.CjPanel15.Name = "CjPanel15"
        Me.CjPanel15.Size = New System.Drawing.Size(283, 25)
        Me.CjPanel15.TabIndex = 48
        '
        'radBtRowMul3
        '
        Me.radBtRowMul3.AutoSize = True
        Me.radBtRowMul3.Checked = True
        Me.radBtRowMul3.Location = New System.Drawing.Point(131, 2)
        Me.radBtRowMul3.Name = "radBtRowMul3"
        Me.radBtRowMul3.Size = New System.Drawing.Size(143, 16)
        Me.radBtRowMul3.TabIndex = 1
        Me.radBtRowMul3.TabStop = True
        Me.radBtRowMul3.Text = "在每个学生数据前添加"
        Me.radBtRowMul3.UseVisualStyleBackColor = True
        '
        'radBtRowOne3
        '
        Me.radBtRowOne3.AutoSize = True
        Me.radBtRowOne3.Location = New System.Drawing.Point(4, 2)
        Me.radBtRowOne3.Name = "radBtRowOne3"
        Me.radBtRowOne3.Size = New System.Drawing.Size(119, 16)
        Me.radBtRowOne3.TabIndex = 0
        Me.radBtRowOne3.Text = "在全部数据前添加"
        Me.radBtRowOne3.UseVisualStyleBackColor = True
        '
        'CjLabel19
        '
        Me.CjLabel19.AutoSize = True
        Me.CjLabel19.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel19.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel19.Location = New System.Drawing.Point(16, 67)
        Me.CjLabel19.Name = "CjLabel19"
        Me.CjLabel19.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel19.TabIndex = 47
        Me.CjLabel19.Text = "标题行"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(14, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(540, 2)
        Me.Label2.TabIndex = 46
        '
        'CjPanel4
        '
        Me.CjPanel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel4.Controls.Add(Me.butYbEdit3)
        Me.CjPanel4.Controls.Add(Me.CombYbmc3)
        Me.CjPanel4.Location = New System.Drawing.Point(73, 15)
        Me.CjPanel4.Name = "CjPanel4"
        Me.CjPanel4.Size = New System.Drawing.Size(321, 25)
        Me.CjPanel4.TabIndex = 45
        '
        'butYbEdit3
        '
        Me.butYbEdit3.Location = New System.Drawing.Point(265, 0)
        Me.butYbEdit3.Name = "butYbEdit3"
        Me.butYbEdit3.Size = New System.Drawing.Size(50, 21)
        Me.butYbEdit3.TabIndex = 18
        Me.butYbEdit3.Text = "编辑"
        Me.butYbEdit3.UseVisualStyleBackColor = True
        '
        'CombYbmc3
        '
        Me.CombYbmc3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombYbmc3.FormattingEnabled = True
        Me.CombYbmc3.Location = New System.Drawing.Point(0, 0)
        Me.CombYbmc3.MaxDropDownItems = 12
        Me.CombYbmc3.Name = "CombYbmc3"
        Me.CombYbmc3.Size = New System.Drawing.Size(260, 20)
        Me.CombYbmc3.TabIndex = 17
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(16, 21)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 44
        Me.CjLabel4.Text = "选择样板"
        '
        'CjPanel6
        '
        Me.CjPanel6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel6.Controls.Add(Me.butKsbhSele3)
        Me.CjPanel6.Controls.Add(Me.texKsbhSele3)
        Me.CjPanel6.Location = New System.Drawing.Point(73, 93)
        Me.CjPanel6.Name = "CjPanel6"
        Me.CjPanel6.Size = New System.Drawing.Size(477, 25)
        Me.CjPanel6.TabIndex = 23
        '
        'butKsbhSele3
        '
        Me.butKsbhSele3.Location = New System.Drawing.Point(421, 0)
        Me.butKsbhSele3.Name = "butKsbhSele3"
        Me.butKsbhSele3.Size = New System.Drawing.Size(50, 21)
        Me.butKsbhSele3.TabIndex = 2
        Me.butKsbhSele3.Text = "选择"
        Me.butKsbhSele3.UseVisualStyleBackColor = True
        '
        'texKsbhSele3
        '
        Me.texKsbhSele3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texKsbhSele3.Location = New System.Drawing.Point(0, 0)
        Me.texKsbhSele3.Name = "texKsbhSele3"
        Me.texKsbhSele3.ReadOnly = True
        Me.texKsbhSele3.Size = New System.Drawing.Size(418, 21)
        Me.texKsbhSele3.TabIndex = 1
        '
        'CjLabel10
        '
        Me.CjLabel10.AutoSize = True
        Me.CjLabel10.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel10.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel10.Location = New System.Drawing.Point(16, 98)
        Me.CjLabel10.Name = "CjLabel10"
        Me.CjLabel10.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel10.TabIndex = 22
        Me.CjLabel10.Text = "考试编号"
        '
        'butOutput
        '
        Me.butOutput.Location = New System.Drawing.Point(479, 3)
        Me.butOutput.Name = "butOutput"
        Me.butOutput.Size = New System.Drawing.Size(75, 23)
        Me.butOutput.TabIndex = 8
        Me.butOutput.Text = "输出"
        Me.butOutput.UseVisualStyleBackColor = True
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(16, 7)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 7
        Me.CjLabel7.Text = "报表文件"
        '
        'CjFileBrowser1
        '
        Me.CjFileBrowser1.BackColor = System.Drawing.Color.Transparent
        Me.CjFileBrowser1.Location = New System.Drawing.Point(72, 3)
        Me.CjFileBrowser1.Name = "CjFileBrowser1"
        Me.CjFileBrowser1.Size = New System.Drawing.Size(401, 24)
        Me.CjFileBrowser1.TabIndex = 6
        '
        'CjXxkCombo1
        '
        Me.CjXxkCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkCombo1.Location = New System.Drawing.Point(3, 17)
        Me.CjXxkCombo1.Name = "CjXxkCombo1"
        Me.CjXxkCombo1.Size = New System.Drawing.Size(270, 24)
        Me.CjXxkCombo1.TabIndex = 8
        '
        'CjCombCMStrip1
        '
        Me.CjCombCMStrip1.BackColor = System.Drawing.Color.Transparent
        Me.CjCombCMStrip1.Location = New System.Drawing.Point(54, 0)
        Me.CjCombCMStrip1.Name = "CjCombCMStrip1"
        Me.CjCombCMStrip1.Size = New System.Drawing.Size(155, 23)
        Me.CjCombCMStrip1.TabIndex = 3
        '
        'forXlsRepo_xs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(577, 546)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXlsRepo_xs"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "学生成绩统计表"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SpliCont21.Panel1.ResumeLayout(False)
        Me.SpliCont21.Panel2.ResumeLayout(False)
        Me.SpliCont21.Panel2.PerformLayout()
        Me.SpliCont21.ResumeLayout(False)
        Me.SpliCont11.Panel1.ResumeLayout(False)
        Me.SpliCont11.Panel2.ResumeLayout(False)
        Me.SpliCont11.ResumeLayout(False)
        Me.GroupBox0.ResumeLayout(False)
        Me.GroupBox0.PerformLayout()
        Me.panXssl.ResumeLayout(False)
        Me.panXssl.PerformLayout()
        CType(Me.numXssl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CjPanel8.ResumeLayout(False)
        Me.CjTabCtrl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.panN3_1.ResumeLayout(False)
        Me.panN3_1.PerformLayout()
        CType(Me.numN3_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panN2_1.ResumeLayout(False)
        Me.panN2_1.PerformLayout()
        CType(Me.numN2_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panN1_1.ResumeLayout(False)
        Me.panN1_1.PerformLayout()
        CType(Me.numN1_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CjPanel11.ResumeLayout(False)
        Me.CjPanel11.PerformLayout()
        Me.CjPanel9.ResumeLayout(False)
        Me.CjPanel9.PerformLayout()
        Me.CjPanel12.ResumeLayout(False)
        Me.CjPanel12.PerformLayout()
        Me.CjPanel2.ResumeLayout(False)
        Me.CjPanel1.ResumeLayout(False)
        Me.CjPanel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.panN3_2.ResumeLayout(False)
        Me.panN3_2.PerformLayout()
        CType(Me.numN3_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panN2_2.ResumeLayout(False)
        Me.panN2_2.PerformLayout()
        CType(Me.numN2_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panN1_2.ResumeLayout(False)
        Me.panN1_2.PerformLayout()
        CType(Me.numN1_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CjPanel17.ResumeLayout(False)
        Me.CjPanel17.PerformLayout()
        Me.CjPanel5.ResumeLayout(False)
        Me.CjPanel5.PerformLayout()
        Me.CjPanel13.ResumeLayout(False)
        Me.CjPanel13.PerformLayout()
        Me.CjPanel3.ResumeLayout(False)
        Me.CjPanel3.PerformLayout()
        Me.CjPanel14.ResumeLayout(False)
        Me.CjPanel10.ResumeLayout(False)
        Me.CjPanel10.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.panKmSele3.ResumeLayout(False)
        Me.panKmSele3.PerformLayout()
        Me.CjPanel16.ResumeLayout(False)
        Me.CjPanel16.PerformLayout()
        Me.CjPanel7.ResumeLayout(False)
        Me.CjPanel7.PerformLayout()
        Me.CjPanel15.ResumeLayout(False)
        Me.CjPanel15.PerformLayout()
        Me.CjPanel4.ResumeLayout(False)
        Me.CjPanel6.ResumeLayout(False)
        Me.CjPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
