Partial Class forWordInput
    Inherits dllEvrerel_cj2.for_Mod1

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(forWordInput))
        Me.SpliForm1 = New System.Windows.Forms.SplitContainer()
        Me.SpliXxkfl = New System.Windows.Forms.SplitContainer()
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel()
        Me.CjXxkFlCombo1 = New SchoolAll.cjXxkFlCombo()
        Me.panRepeat = New dllEvrerel_cj.cjPanel()
        Me.radiXxk = New dllEvrerel_cj.cjRadioButton()
        Me.radiBmc = New dllEvrerel_cj.cjRadioButton()
        Me.butSuperSet = New dllEvrerel_cj.cjButton()
        Me.panTiType = New dllEvrerel_cj.cjPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.texNoteId = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel7 = New dllEvrerel_cj.cjLabel()
        Me.labTiNote = New System.Windows.Forms.Label()
        Me.labTxNote = New System.Windows.Forms.Label()
        Me.comTxId = New dllEvrerel_cj.cjComboBox()
        Me.comTiId = New dllEvrerel_cj.cjComboBox()
        Me.texTxFgf = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel11 = New dllEvrerel_cj.cjLabel()
        Me.texTiFgf = New dllEvrerel_cj.cjTextBox()
        Me.labTiType = New dllEvrerel_cj.cjLabel()
        Me.butTiFgfCopy = New dllEvrerel_cj.cjButton()
        Me.labLine1 = New System.Windows.Forms.Label()
        Me.panFileType = New System.Windows.Forms.Panel()
        Me.radType_Test = New dllEvrerel_cj.cjRadioButton()
        Me.radType_ti = New dllEvrerel_cj.cjRadioButton()
        Me.CjLabel14 = New dllEvrerel_cj.cjLabel()
        Me.texInputOk = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel6 = New dllEvrerel_cj.cjLabel()
        Me.panRepeatFolder = New dllEvrerel_cj.cjPanel()
        Me.texRepeatFolder = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel5 = New dllEvrerel_cj.cjLabel()
        Me.cheRepeat = New dllEvrerel_cj.cjCheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.panDaColor = New dllEvrerel_cj.cjPanel()
        Me.cheDaIsEnd_color = New dllEvrerel_cj.cjCheckBox()
        Me.butColor4 = New System.Windows.Forms.Button()
        Me.CjLabel16 = New dllEvrerel_cj.cjLabel()
        Me.butColor3 = New System.Windows.Forms.Button()
        Me.butColor2 = New System.Windows.Forms.Button()
        Me.butColor1 = New System.Windows.Forms.Button()
        Me.CjLabel10 = New dllEvrerel_cj.cjLabel()
        Me.CjLabel9 = New dllEvrerel_cj.cjLabel()
        Me.CjLabel8 = New dllEvrerel_cj.cjLabel()
        Me.panDaKeys = New dllEvrerel_cj.cjPanel()
        Me.labDaId4 = New dllEvrerel_cj.cjLabel()
        Me.texDaStart4 = New dllEvrerel_cj.cjTextBox()
        Me.labDaId3 = New dllEvrerel_cj.cjLabel()
        Me.labDaId2 = New dllEvrerel_cj.cjLabel()
        Me.cheDaIsEnd_keys = New dllEvrerel_cj.cjCheckBox()
        Me.texDaStart3 = New dllEvrerel_cj.cjTextBox()
        Me.labDaId1 = New dllEvrerel_cj.cjLabel()
        Me.texDaStart2 = New dllEvrerel_cj.cjTextBox()
        Me.texDaStart1 = New dllEvrerel_cj.cjTextBox()
        Me.panDaId = New dllEvrerel_cj.cjPanel()
        Me.labDaRadioSele = New dllEvrerel_cj.cjLabel()
        Me.panDaRadioSele = New System.Windows.Forms.Panel()
        Me.radDaKeys = New dllEvrerel_cj.cjRadioButton()
        Me.radDaColor = New dllEvrerel_cj.cjRadioButton()
        Me.comDaPosition = New dllEvrerel_cj.cjComboBox()
        Me.labDaPosition = New dllEvrerel_cj.cjLabel()
        Me.panDaLast = New dllEvrerel_cj.cjPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labDaNote = New System.Windows.Forms.Label()
        Me.comDaTiId = New dllEvrerel_cj.cjComboBox()
        Me.CjLabel12 = New dllEvrerel_cj.cjLabel()
        Me.CjLabel17 = New dllEvrerel_cj.cjLabel()
        Me.texDaStartId = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel()
        Me.CjFolderBrowser1 = New dllEvrerel_cj2.cjFolderBrowser()
        Me.panNoDa = New dllEvrerel_cj.cjPanel()
        Me.texNoDa = New dllEvrerel_cj.cjTextBox()
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel()
        Me.comNoDa = New dllEvrerel_cj.cjComboBox()
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel()
        Me.butHelp = New dllEvrerel_cj.cjButton()
        Me.butExamFiles = New dllEvrerel_cj.cjButton()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel1.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SpliForm1.Panel1.SuspendLayout()
        Me.SpliForm1.Panel2.SuspendLayout()
        Me.SpliForm1.SuspendLayout()
        Me.SpliXxkfl.Panel1.SuspendLayout()
        Me.SpliXxkfl.Panel2.SuspendLayout()
        Me.SpliXxkfl.SuspendLayout()
        Me.panRepeat.SuspendLayout()
        Me.panTiType.SuspendLayout()
        Me.panFileType.SuspendLayout()
        Me.panRepeatFolder.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panDaColor.SuspendLayout()
        Me.panDaKeys.SuspendLayout()
        Me.panDaId.SuspendLayout()
        Me.panDaRadioSele.SuspendLayout()
        Me.panDaLast.SuspendLayout()
        Me.panNoDa.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        Me.SpliForm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SpliForm.Margin = New System.Windows.Forms.Padding(4)
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SpliForm1)
        Me.SpliForm.Size = New System.Drawing.Size(558, 562)
        Me.SpliForm.SplitterDistance = 501
        Me.SpliForm.SplitterWidth = 5
        '
        'SpliBottom
        '
        Me.SpliBottom.Margin = New System.Windows.Forms.Padding(4)
        '
        'SpliBottom.Panel1
        '
        Me.SpliBottom.Panel1.Controls.Add(Me.butExamFiles)
        Me.SpliBottom.Panel1.Controls.Add(Me.butHelp)
        Me.SpliBottom.Size = New System.Drawing.Size(554, 52)
        Me.SpliBottom.SplitterDistance = 359
        Me.SpliBottom.SplitterWidth = 5
        '
        'butCancel
        '
        Me.butCancel.Text = "关闭"
        '
        'SpliForm1
        '
        Me.SpliForm1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliForm1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliForm1.IsSplitterFixed = True
        Me.SpliForm1.Location = New System.Drawing.Point(0, 0)
        Me.SpliForm1.Name = "SpliForm1"
        Me.SpliForm1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliForm1.Panel1
        '
        Me.SpliForm1.Panel1.Controls.Add(Me.SpliXxkfl)
        '
        'SpliForm1.Panel2
        '
        Me.SpliForm1.Panel2.Controls.Add(Me.panRepeat)
        Me.SpliForm1.Panel2.Controls.Add(Me.butSuperSet)
        Me.SpliForm1.Panel2.Controls.Add(Me.panTiType)
        Me.SpliForm1.Panel2.Controls.Add(Me.butTiFgfCopy)
        Me.SpliForm1.Panel2.Controls.Add(Me.labLine1)
        Me.SpliForm1.Panel2.Controls.Add(Me.panFileType)
        Me.SpliForm1.Panel2.Controls.Add(Me.CjLabel14)
        Me.SpliForm1.Panel2.Controls.Add(Me.texInputOk)
        Me.SpliForm1.Panel2.Controls.Add(Me.CjLabel6)
        Me.SpliForm1.Panel2.Controls.Add(Me.panRepeatFolder)
        Me.SpliForm1.Panel2.Controls.Add(Me.cheRepeat)
        Me.SpliForm1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SpliForm1.Panel2.Controls.Add(Me.CjLabel1)
        Me.SpliForm1.Panel2.Controls.Add(Me.CjFolderBrowser1)
        Me.SpliForm1.Panel2.Controls.Add(Me.panNoDa)
        Me.SpliForm1.Panel2.Controls.Add(Me.comNoDa)
        Me.SpliForm1.Panel2.Controls.Add(Me.CjLabel3)
        Me.SpliForm1.Size = New System.Drawing.Size(554, 497)
        Me.SpliForm1.SplitterDistance = 73
        Me.SpliForm1.TabIndex = 0
        '
        'SpliXxkfl
        '
        Me.SpliXxkfl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpliXxkfl.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SpliXxkfl.IsSplitterFixed = True
        Me.SpliXxkfl.Location = New System.Drawing.Point(0, 0)
        Me.SpliXxkfl.Name = "SpliXxkfl"
        Me.SpliXxkfl.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SpliXxkfl.Panel1
        '
        Me.SpliXxkfl.Panel1.Controls.Add(Me.CjLabel2)
        '
        'SpliXxkfl.Panel2
        '
        Me.SpliXxkfl.Panel2.Controls.Add(Me.CjXxkFlCombo1)
        Me.SpliXxkfl.Size = New System.Drawing.Size(554, 73)
        Me.SpliXxkfl.SplitterDistance = 25
        Me.SpliXxkfl.TabIndex = 0
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(6, 9)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(113, 12)
        Me.CjLabel2.TabIndex = 0
        Me.CjLabel2.Text = "导入试题的存放位置"
        '
        'CjXxkFlCombo1
        '
        Me.CjXxkFlCombo1.BackColor = System.Drawing.Color.Transparent
        Me.CjXxkFlCombo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjXxkFlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxkFlCombo1.Margin = New System.Windows.Forms.Padding(0)
        Me.CjXxkFlCombo1.Name = "CjXxkFlCombo1"
        Me.CjXxkFlCombo1.Size = New System.Drawing.Size(554, 44)
        Me.CjXxkFlCombo1.TabIndex = 1
        Me.CjXxkFlCombo1.WjFl_CMStrip = Nothing
        Me.CjXxkFlCombo1.XmFl_CMStrip = Nothing
        Me.CjXxkFlCombo1.Xxk_Fl_CMStrip = Nothing
        '
        'panRepeat
        '
        Me.panRepeat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panRepeat.Controls.Add(Me.radiXxk)
        Me.panRepeat.Controls.Add(Me.radiBmc)
        Me.panRepeat.Location = New System.Drawing.Point(122, 341)
        Me.panRepeat.Name = "panRepeat"
        Me.panRepeat.Size = New System.Drawing.Size(194, 25)
        Me.panRepeat.TabIndex = 19
        Me.panRepeat.Visible = False
        '
        'radiXxk
        '
        Me.radiXxk.AutoSize = True
        Me.radiXxk.Location = New System.Drawing.Point(102, 2)
        Me.radiXxk.Name = "radiXxk"
        Me.radiXxk.Size = New System.Drawing.Size(83, 16)
        Me.radiXxk.TabIndex = 1
        Me.radiXxk.TabStop = True
        Me.radiXxk.Text = "当前信息库"
        Me.radiXxk.UseVisualStyleBackColor = True
        '
        'radiBmc
        '
        Me.radiBmc.AutoSize = True
        Me.radiBmc.Location = New System.Drawing.Point(5, 2)
        Me.radiBmc.Name = "radiBmc"
        Me.radiBmc.Size = New System.Drawing.Size(83, 16)
        Me.radiBmc.TabIndex = 0
        Me.radiBmc.TabStop = True
        Me.radiBmc.Text = "当前数据表"
        Me.radiBmc.UseVisualStyleBackColor = True
        '
        'butSuperSet
        '
        Me.butSuperSet.Location = New System.Drawing.Point(458, 394)
        Me.butSuperSet.Name = "butSuperSet"
        Me.butSuperSet.Size = New System.Drawing.Size(75, 23)
        Me.butSuperSet.TabIndex = 18
        Me.butSuperSet.Text = "高级设置"
        Me.butSuperSet.UseVisualStyleBackColor = True
        '
        'panTiType
        '
        Me.panTiType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panTiType.Controls.Add(Me.Label3)
        Me.panTiType.Controls.Add(Me.texNoteId)
        Me.panTiType.Controls.Add(Me.CjLabel7)
        Me.panTiType.Controls.Add(Me.labTiNote)
        Me.panTiType.Controls.Add(Me.labTxNote)
        Me.panTiType.Controls.Add(Me.comTxId)
        Me.panTiType.Controls.Add(Me.comTiId)
        Me.panTiType.Controls.Add(Me.texTxFgf)
        Me.panTiType.Controls.Add(Me.CjLabel11)
        Me.panTiType.Controls.Add(Me.texTiFgf)
        Me.panTiType.Controls.Add(Me.labTiType)
        Me.panTiType.Location = New System.Drawing.Point(101, 75)
        Me.panTiType.Name = "panTiType"
        Me.panTiType.Size = New System.Drawing.Size(403, 88)
        Me.panTiType.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(166, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(233, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "在行首有此标识时，表示该行不是题内容。"
        '
        'texNoteId
        '
        Me.texNoteId.Location = New System.Drawing.Point(59, 58)
        Me.texNoteId.Name = "texNoteId"
        Me.texNoteId.Size = New System.Drawing.Size(100, 21)
        Me.texNoteId.TabIndex = 23
        Me.texNoteId.Text = "^^"
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(3, 62)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 22
        Me.CjLabel7.Text = "注释标识"
        '
        'labTiNote
        '
        Me.labTiNote.AutoSize = True
        Me.labTiNote.ForeColor = System.Drawing.Color.DimGray
        Me.labTiNote.Location = New System.Drawing.Point(204, 36)
        Me.labTiNote.Name = "labTiNote"
        Me.labTiNote.Size = New System.Drawing.Size(59, 12)
        Me.labTiNote.TabIndex = 21
        Me.labTiNote.Text = "labTiNote"
        '
        'labTxNote
        '
        Me.labTxNote.AutoSize = True
        Me.labTxNote.ForeColor = System.Drawing.Color.DimGray
        Me.labTxNote.Location = New System.Drawing.Point(204, 10)
        Me.labTxNote.Name = "labTxNote"
        Me.labTxNote.Size = New System.Drawing.Size(59, 12)
        Me.labTxNote.TabIndex = 20
        Me.labTxNote.Text = "labTxNote"
        '
        'comTxId
        '
        Me.comTxId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comTxId.DropDownWidth = 132
        Me.comTxId.FormattingEnabled = True
        Me.comTxId.Location = New System.Drawing.Point(59, 6)
        Me.comTxId.MaxDropDownItems = 12
        Me.comTxId.Name = "comTxId"
        Me.comTxId.Size = New System.Drawing.Size(132, 20)
        Me.comTxId.TabIndex = 19
        '
        'comTiId
        '
        Me.comTiId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comTiId.FormattingEnabled = True
        Me.comTiId.Location = New System.Drawing.Point(59, 32)
        Me.comTiId.MaxDropDownItems = 12
        Me.comTiId.Name = "comTiId"
        Me.comTiId.Size = New System.Drawing.Size(132, 20)
        Me.comTiId.TabIndex = 18
        '
        'texTxFgf
        '
        Me.texTxFgf.Location = New System.Drawing.Point(269, 6)
        Me.texTxFgf.Name = "texTxFgf"
        Me.texTxFgf.Size = New System.Drawing.Size(100, 21)
        Me.texTxFgf.TabIndex = 16
        Me.texTxFgf.Text = "{|}"
        '
        'CjLabel11
        '
        Me.CjLabel11.AutoSize = True
        Me.CjLabel11.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel11.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel11.Location = New System.Drawing.Point(3, 10)
        Me.CjLabel11.Name = "CjLabel11"
        Me.CjLabel11.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel11.TabIndex = 17
        Me.CjLabel11.Text = "题型标识"
        '
        'texTiFgf
        '
        Me.texTiFgf.Location = New System.Drawing.Point(269, 32)
        Me.texTiFgf.Name = "texTiFgf"
        Me.texTiFgf.Size = New System.Drawing.Size(100, 21)
        Me.texTiFgf.TabIndex = 0
        Me.texTiFgf.Text = "{**}"
        '
        'labTiType
        '
        Me.labTiType.AutoSize = True
        Me.labTiType.BackColor = System.Drawing.Color.Transparent
        Me.labTiType.ForeColor = System.Drawing.Color.DarkGreen
        Me.labTiType.Location = New System.Drawing.Point(3, 36)
        Me.labTiType.Name = "labTiType"
        Me.labTiType.Size = New System.Drawing.Size(53, 12)
        Me.labTiType.TabIndex = 13
        Me.labTiType.Text = "每题标识"
        '
        'butTiFgfCopy
        '
        Me.butTiFgfCopy.Image = CType(resources.GetObject("butTiFgfCopy.Image"), System.Drawing.Image)
        Me.butTiFgfCopy.Location = New System.Drawing.Point(521, 47)
        Me.butTiFgfCopy.Name = "butTiFgfCopy"
        Me.butTiFgfCopy.Size = New System.Drawing.Size(30, 22)
        Me.butTiFgfCopy.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.butTiFgfCopy, "复制‘每题分隔符’到剪贴板")
        Me.butTiFgfCopy.UseVisualStyleBackColor = True
        Me.butTiFgfCopy.Visible = False
        '
        'labLine1
        '
        Me.labLine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine1.Location = New System.Drawing.Point(11, 172)
        Me.labLine1.Name = "labLine1"
        Me.labLine1.Size = New System.Drawing.Size(534, 2)
        Me.labLine1.TabIndex = 15
        '
        'panFileType
        '
        Me.panFileType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panFileType.Controls.Add(Me.radType_Test)
        Me.panFileType.Controls.Add(Me.radType_ti)
        Me.panFileType.Location = New System.Drawing.Point(101, 44)
        Me.panFileType.Name = "panFileType"
        Me.panFileType.Size = New System.Drawing.Size(188, 25)
        Me.panFileType.TabIndex = 12
        '
        'radType_Test
        '
        Me.radType_Test.AutoSize = True
        Me.radType_Test.Location = New System.Drawing.Point(98, 3)
        Me.radType_Test.Name = "radType_Test"
        Me.radType_Test.Size = New System.Drawing.Size(83, 16)
        Me.radType_Test.TabIndex = 1
        Me.radType_Test.Text = "考试卷文件"
        Me.radType_Test.UseVisualStyleBackColor = True
        '
        'radType_ti
        '
        Me.radType_ti.AutoSize = True
        Me.radType_ti.Location = New System.Drawing.Point(4, 3)
        Me.radType_ti.Name = "radType_ti"
        Me.radType_ti.Size = New System.Drawing.Size(83, 16)
        Me.radType_ti.TabIndex = 0
        Me.radType_ti.Text = "单一题文件"
        Me.radType_ti.UseVisualStyleBackColor = True
        '
        'CjLabel14
        '
        Me.CjLabel14.AutoSize = True
        Me.CjLabel14.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel14.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel14.Location = New System.Drawing.Point(42, 50)
        Me.CjLabel14.Name = "CjLabel14"
        Me.CjLabel14.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel14.TabIndex = 11
        Me.CjLabel14.Text = "文件类型"
        '
        'texInputOk
        '
        Me.texInputOk.Location = New System.Drawing.Point(200, 375)
        Me.texInputOk.Name = "texInputOk"
        Me.texInputOk.Size = New System.Drawing.Size(130, 21)
        Me.texInputOk.TabIndex = 10
        Me.texInputOk.Text = "InputOk"
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(22, 378)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(173, 12)
        Me.CjLabel6.TabIndex = 9
        Me.CjLabel6.Text = "将导入成功的文件移到此文件夹"
        '
        'panRepeatFolder
        '
        Me.panRepeatFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panRepeatFolder.Controls.Add(Me.texRepeatFolder)
        Me.panRepeatFolder.Controls.Add(Me.CjLabel5)
        Me.panRepeatFolder.Location = New System.Drawing.Point(18, 398)
        Me.panRepeatFolder.Name = "panRepeatFolder"
        Me.panRepeatFolder.Size = New System.Drawing.Size(268, 25)
        Me.panRepeatFolder.TabIndex = 8
        Me.panRepeatFolder.Visible = False
        '
        'texRepeatFolder
        '
        Me.texRepeatFolder.Location = New System.Drawing.Point(134, 0)
        Me.texRepeatFolder.Name = "texRepeatFolder"
        Me.texRepeatFolder.Size = New System.Drawing.Size(128, 21)
        Me.texRepeatFolder.TabIndex = 1
        Me.texRepeatFolder.Text = "RepeatFiles"
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(3, 3)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(125, 12)
        Me.CjLabel5.TabIndex = 0
        Me.CjLabel5.Text = "重复文件移到此文件夹"
        '
        'cheRepeat
        '
        Me.cheRepeat.AutoSize = True
        Me.cheRepeat.Checked = True
        Me.cheRepeat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheRepeat.Location = New System.Drawing.Point(24, 345)
        Me.cheRepeat.Name = "cheRepeat"
        Me.cheRepeat.Size = New System.Drawing.Size(96, 16)
        Me.cheRepeat.TabIndex = 3
        Me.cheRepeat.Text = "核查重复试题"
        Me.cheRepeat.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.panDaColor)
        Me.GroupBox1.Controls.Add(Me.panDaKeys)
        Me.GroupBox1.Controls.Add(Me.panDaId)
        Me.GroupBox1.Controls.Add(Me.comDaPosition)
        Me.GroupBox1.Controls.Add(Me.labDaPosition)
        Me.GroupBox1.Controls.Add(Me.panDaLast)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 189)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(513, 133)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "分离答案的参数设置"
        '
        'panDaColor
        '
        Me.panDaColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaColor.Controls.Add(Me.cheDaIsEnd_color)
        Me.panDaColor.Controls.Add(Me.butColor4)
        Me.panDaColor.Controls.Add(Me.CjLabel16)
        Me.panDaColor.Controls.Add(Me.butColor3)
        Me.panDaColor.Controls.Add(Me.butColor2)
        Me.panDaColor.Controls.Add(Me.butColor1)
        Me.panDaColor.Controls.Add(Me.CjLabel10)
        Me.panDaColor.Controls.Add(Me.CjLabel9)
        Me.panDaColor.Controls.Add(Me.CjLabel8)
        Me.panDaColor.Location = New System.Drawing.Point(31, 63)
        Me.panDaColor.Name = "panDaColor"
        Me.panDaColor.Size = New System.Drawing.Size(482, 70)
        Me.panDaColor.TabIndex = 11
        '
        'cheDaIsEnd_color
        '
        Me.cheDaIsEnd_color.AutoSize = True
        Me.cheDaIsEnd_color.Checked = True
        Me.cheDaIsEnd_color.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheDaIsEnd_color.Location = New System.Drawing.Point(11, 45)
        Me.cheDaIsEnd_color.Name = "cheDaIsEnd_color"
        Me.cheDaIsEnd_color.Size = New System.Drawing.Size(132, 16)
        Me.cheDaIsEnd_color.TabIndex = 46
        Me.cheDaIsEnd_color.Text = "答案在每题内容之后"
        Me.cheDaIsEnd_color.UseVisualStyleBackColor = True
        '
        'butColor4
        '
        Me.butColor4.Location = New System.Drawing.Point(268, 8)
        Me.butColor4.Name = "butColor4"
        Me.butColor4.Size = New System.Drawing.Size(30, 23)
        Me.butColor4.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.butColor4, "无")
        Me.butColor4.UseVisualStyleBackColor = True
        '
        'CjLabel16
        '
        Me.CjLabel16.AutoSize = True
        Me.CjLabel16.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel16.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel16.Location = New System.Drawing.Point(245, 14)
        Me.CjLabel16.Name = "CjLabel16"
        Me.CjLabel16.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel16.TabIndex = 44
        Me.CjLabel16.Text = "或"
        '
        'butColor3
        '
        Me.butColor3.Location = New System.Drawing.Point(208, 8)
        Me.butColor3.Name = "butColor3"
        Me.butColor3.Size = New System.Drawing.Size(30, 23)
        Me.butColor3.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.butColor3, "无")
        Me.butColor3.UseVisualStyleBackColor = True
        '
        'butColor2
        '
        Me.butColor2.Location = New System.Drawing.Point(147, 8)
        Me.butColor2.Name = "butColor2"
        Me.butColor2.Size = New System.Drawing.Size(30, 23)
        Me.butColor2.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.butColor2, "无")
        Me.butColor2.UseVisualStyleBackColor = True
        '
        'butColor1
        '
        Me.butColor1.Location = New System.Drawing.Point(90, 8)
        Me.butColor1.Name = "butColor1"
        Me.butColor1.Size = New System.Drawing.Size(30, 23)
        Me.butColor1.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.butColor1, "无")
        Me.butColor1.UseVisualStyleBackColor = True
        '
        'CjLabel10
        '
        Me.CjLabel10.AutoSize = True
        Me.CjLabel10.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel10.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel10.Location = New System.Drawing.Point(185, 14)
        Me.CjLabel10.Name = "CjLabel10"
        Me.CjLabel10.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel10.TabIndex = 40
        Me.CjLabel10.Text = "或"
        '
        'CjLabel9
        '
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel9.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel9.Location = New System.Drawing.Point(126, 14)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel9.TabIndex = 39
        Me.CjLabel9.Text = "或"
        '
        'CjLabel8
        '
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel8.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel8.Location = New System.Drawing.Point(9, 13)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel8.TabIndex = 0
        Me.CjLabel8.Text = "答案区字颜色"
        '
        'panDaKeys
        '
        Me.panDaKeys.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaKeys.Controls.Add(Me.labDaId4)
        Me.panDaKeys.Controls.Add(Me.texDaStart4)
        Me.panDaKeys.Controls.Add(Me.labDaId3)
        Me.panDaKeys.Controls.Add(Me.labDaId2)
        Me.panDaKeys.Controls.Add(Me.cheDaIsEnd_keys)
        Me.panDaKeys.Controls.Add(Me.texDaStart3)
        Me.panDaKeys.Controls.Add(Me.labDaId1)
        Me.panDaKeys.Controls.Add(Me.texDaStart2)
        Me.panDaKeys.Controls.Add(Me.texDaStart1)
        Me.panDaKeys.Location = New System.Drawing.Point(15, 51)
        Me.panDaKeys.Name = "panDaKeys"
        Me.panDaKeys.Size = New System.Drawing.Size(482, 70)
        Me.panDaKeys.TabIndex = 12
        '
        'labDaId4
        '
        Me.labDaId4.AutoSize = True
        Me.labDaId4.BackColor = System.Drawing.Color.Transparent
        Me.labDaId4.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId4.Location = New System.Drawing.Point(350, 13)
        Me.labDaId4.Name = "labDaId4"
        Me.labDaId4.Size = New System.Drawing.Size(17, 12)
        Me.labDaId4.TabIndex = 42
        Me.labDaId4.Text = "或"
        '
        'texDaStart4
        '
        Me.texDaStart4.Location = New System.Drawing.Point(373, 9)
        Me.texDaStart4.Name = "texDaStart4"
        Me.texDaStart4.Size = New System.Drawing.Size(66, 21)
        Me.texDaStart4.TabIndex = 41
        '
        'labDaId3
        '
        Me.labDaId3.AutoSize = True
        Me.labDaId3.BackColor = System.Drawing.Color.Transparent
        Me.labDaId3.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId3.Location = New System.Drawing.Point(255, 13)
        Me.labDaId3.Name = "labDaId3"
        Me.labDaId3.Size = New System.Drawing.Size(17, 12)
        Me.labDaId3.TabIndex = 40
        Me.labDaId3.Text = "或"
        '
        'labDaId2
        '
        Me.labDaId2.AutoSize = True
        Me.labDaId2.BackColor = System.Drawing.Color.Transparent
        Me.labDaId2.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId2.Location = New System.Drawing.Point(160, 13)
        Me.labDaId2.Name = "labDaId2"
        Me.labDaId2.Size = New System.Drawing.Size(17, 12)
        Me.labDaId2.TabIndex = 39
        Me.labDaId2.Text = "或"
        '
        'cheDaIsEnd_keys
        '
        Me.cheDaIsEnd_keys.AutoSize = True
        Me.cheDaIsEnd_keys.Checked = True
        Me.cheDaIsEnd_keys.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cheDaIsEnd_keys.Enabled = False
        Me.cheDaIsEnd_keys.Location = New System.Drawing.Point(8, 45)
        Me.cheDaIsEnd_keys.Name = "cheDaIsEnd_keys"
        Me.cheDaIsEnd_keys.Size = New System.Drawing.Size(132, 16)
        Me.cheDaIsEnd_keys.TabIndex = 33
        Me.cheDaIsEnd_keys.Text = "答案在每题内容之后"
        Me.cheDaIsEnd_keys.UseVisualStyleBackColor = True
        '
        'texDaStart3
        '
        Me.texDaStart3.Location = New System.Drawing.Point(278, 9)
        Me.texDaStart3.Name = "texDaStart3"
        Me.texDaStart3.Size = New System.Drawing.Size(66, 21)
        Me.texDaStart3.TabIndex = 32
        '
        'labDaId1
        '
        Me.labDaId1.AutoSize = True
        Me.labDaId1.BackColor = System.Drawing.Color.Transparent
        Me.labDaId1.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId1.Location = New System.Drawing.Point(6, 13)
        Me.labDaId1.Name = "labDaId1"
        Me.labDaId1.Size = New System.Drawing.Size(77, 12)
        Me.labDaId1.TabIndex = 0
        Me.labDaId1.Text = "答案开始标识"
        '
        'texDaStart2
        '
        Me.texDaStart2.Location = New System.Drawing.Point(183, 9)
        Me.texDaStart2.Name = "texDaStart2"
        Me.texDaStart2.Size = New System.Drawing.Size(66, 21)
        Me.texDaStart2.TabIndex = 30
        '
        'texDaStart1
        '
        Me.texDaStart1.Location = New System.Drawing.Point(87, 9)
        Me.texDaStart1.Name = "texDaStart1"
        Me.texDaStart1.Size = New System.Drawing.Size(66, 21)
        Me.texDaStart1.TabIndex = 28
        '
        'panDaId
        '
        Me.panDaId.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaId.Controls.Add(Me.labDaRadioSele)
        Me.panDaId.Controls.Add(Me.panDaRadioSele)
        Me.panDaId.Location = New System.Drawing.Point(199, 20)
        Me.panDaId.Name = "panDaId"
        Me.panDaId.Size = New System.Drawing.Size(221, 27)
        Me.panDaId.TabIndex = 21
        '
        'labDaRadioSele
        '
        Me.labDaRadioSele.AutoSize = True
        Me.labDaRadioSele.BackColor = System.Drawing.Color.Transparent
        Me.labDaRadioSele.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaRadioSele.Location = New System.Drawing.Point(6, 5)
        Me.labDaRadioSele.Name = "labDaRadioSele"
        Me.labDaRadioSele.Size = New System.Drawing.Size(53, 12)
        Me.labDaRadioSele.TabIndex = 20
        Me.labDaRadioSele.Text = "答案标识"
        '
        'panDaRadioSele
        '
        Me.panDaRadioSele.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaRadioSele.Controls.Add(Me.radDaKeys)
        Me.panDaRadioSele.Controls.Add(Me.radDaColor)
        Me.panDaRadioSele.Location = New System.Drawing.Point(62, -1)
        Me.panDaRadioSele.Name = "panDaRadioSele"
        Me.panDaRadioSele.Size = New System.Drawing.Size(155, 25)
        Me.panDaRadioSele.TabIndex = 1
        '
        'radDaKeys
        '
        Me.radDaKeys.AutoSize = True
        Me.radDaKeys.Location = New System.Drawing.Point(77, 3)
        Me.radDaKeys.Name = "radDaKeys"
        Me.radDaKeys.Size = New System.Drawing.Size(71, 16)
        Me.radDaKeys.TabIndex = 1
        Me.radDaKeys.Text = "标识字符"
        Me.radDaKeys.UseVisualStyleBackColor = True
        '
        'radDaColor
        '
        Me.radDaColor.AutoSize = True
        Me.radDaColor.Location = New System.Drawing.Point(4, 3)
        Me.radDaColor.Name = "radDaColor"
        Me.radDaColor.Size = New System.Drawing.Size(59, 16)
        Me.radDaColor.TabIndex = 0
        Me.radDaColor.Text = "字颜色"
        Me.radDaColor.UseVisualStyleBackColor = True
        '
        'comDaPosition
        '
        Me.comDaPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDaPosition.FormattingEnabled = True
        Me.comDaPosition.Items.AddRange(New Object() {"答案在每题内", "在全部试题之后"})
        Me.comDaPosition.Location = New System.Drawing.Point(72, 22)
        Me.comDaPosition.MaxDropDownItems = 12
        Me.comDaPosition.Name = "comDaPosition"
        Me.comDaPosition.Size = New System.Drawing.Size(121, 20)
        Me.comDaPosition.TabIndex = 19
        '
        'labDaPosition
        '
        Me.labDaPosition.AutoSize = True
        Me.labDaPosition.BackColor = System.Drawing.Color.Transparent
        Me.labDaPosition.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaPosition.Location = New System.Drawing.Point(13, 26)
        Me.labDaPosition.Name = "labDaPosition"
        Me.labDaPosition.Size = New System.Drawing.Size(53, 12)
        Me.labDaPosition.TabIndex = 0
        Me.labDaPosition.Text = "答案位置"
        '
        'panDaLast
        '
        Me.panDaLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaLast.Controls.Add(Me.Label2)
        Me.panDaLast.Controls.Add(Me.Label1)
        Me.panDaLast.Controls.Add(Me.labDaNote)
        Me.panDaLast.Controls.Add(Me.comDaTiId)
        Me.panDaLast.Controls.Add(Me.CjLabel12)
        Me.panDaLast.Controls.Add(Me.CjLabel17)
        Me.panDaLast.Controls.Add(Me.texDaStartId)
        Me.panDaLast.Location = New System.Drawing.Point(2, 41)
        Me.panDaLast.Name = "panDaLast"
        Me.panDaLast.Size = New System.Drawing.Size(482, 76)
        Me.panDaLast.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(215, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "注：须在行首"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(85, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(161, 12)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "注：每题答案必须另起一行。"
        '
        'labDaNote
        '
        Me.labDaNote.AutoSize = True
        Me.labDaNote.ForeColor = System.Drawing.Color.DimGray
        Me.labDaNote.Location = New System.Drawing.Point(214, 32)
        Me.labDaNote.Name = "labDaNote"
        Me.labDaNote.Size = New System.Drawing.Size(59, 12)
        Me.labDaNote.TabIndex = 31
        Me.labDaNote.Text = "labDaNote"
        '
        'comDaTiId
        '
        Me.comDaTiId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comDaTiId.FormattingEnabled = True
        Me.comDaTiId.Location = New System.Drawing.Point(87, 28)
        Me.comDaTiId.MaxDropDownItems = 12
        Me.comDaTiId.Name = "comDaTiId"
        Me.comDaTiId.Size = New System.Drawing.Size(121, 20)
        Me.comDaTiId.TabIndex = 30
        '
        'CjLabel12
        '
        Me.CjLabel12.AutoSize = True
        Me.CjLabel12.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel12.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel12.Location = New System.Drawing.Point(6, 32)
        Me.CjLabel12.Name = "CjLabel12"
        Me.CjLabel12.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel12.TabIndex = 29
        Me.CjLabel12.Text = "答案每题标识"
        '
        'CjLabel17
        '
        Me.CjLabel17.AutoSize = True
        Me.CjLabel17.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel17.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel17.Location = New System.Drawing.Point(6, 8)
        Me.CjLabel17.Name = "CjLabel17"
        Me.CjLabel17.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel17.TabIndex = 0
        Me.CjLabel17.Text = "答案开始标识"
        '
        'texDaStartId
        '
        Me.texDaStartId.Location = New System.Drawing.Point(87, 4)
        Me.texDaStartId.Name = "texDaStartId"
        Me.texDaStartId.Size = New System.Drawing.Size(120, 21)
        Me.texDaStartId.TabIndex = 28
        Me.texDaStartId.Text = "参考答案"
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(18, 18)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(77, 12)
        Me.CjLabel1.TabIndex = 1
        Me.CjLabel1.Text = "导入文件路径"
        '
        'CjFolderBrowser1
        '
        Me.CjFolderBrowser1.BackColor = System.Drawing.Color.Transparent
        Me.CjFolderBrowser1.Location = New System.Drawing.Point(101, 14)
        Me.CjFolderBrowser1.Margin = New System.Windows.Forms.Padding(4)
        Me.CjFolderBrowser1.Name = "CjFolderBrowser1"
        Me.CjFolderBrowser1.Size = New System.Drawing.Size(414, 24)
        Me.CjFolderBrowser1.TabIndex = 0
        '
        'panNoDa
        '
        Me.panNoDa.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panNoDa.Controls.Add(Me.texNoDa)
        Me.panNoDa.Controls.Add(Me.CjLabel4)
        Me.panNoDa.Location = New System.Drawing.Point(227, 316)
        Me.panNoDa.Name = "panNoDa"
        Me.panNoDa.Size = New System.Drawing.Size(290, 25)
        Me.panNoDa.TabIndex = 7
        Me.panNoDa.Visible = False
        '
        'texNoDa
        '
        Me.texNoDa.Location = New System.Drawing.Point(157, 0)
        Me.texNoDa.Name = "texNoDa"
        Me.texNoDa.Size = New System.Drawing.Size(128, 21)
        Me.texNoDa.TabIndex = 1
        Me.texNoDa.Text = "NoAnswer"
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(3, 3)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(149, 12)
        Me.CjLabel4.TabIndex = 0
        Me.CjLabel4.Text = "没导入的文件移到此文件夹"
        '
        'comNoDa
        '
        Me.comNoDa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comNoDa.FormattingEnabled = True
        Me.comNoDa.Items.AddRange(New Object() {"否", "是"})
        Me.comNoDa.Location = New System.Drawing.Point(174, 318)
        Me.comNoDa.MaxDropDownItems = 12
        Me.comNoDa.Name = "comNoDa"
        Me.comNoDa.Size = New System.Drawing.Size(46, 20)
        Me.comNoDa.TabIndex = 6
        Me.comNoDa.Visible = False
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(19, 321)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(149, 12)
        Me.CjLabel3.TabIndex = 5
        Me.CjLabel3.Text = "是否导入没找到答案的试题"
        Me.CjLabel3.Visible = False
        '
        'butHelp
        '
        Me.butHelp.Location = New System.Drawing.Point(13, 11)
        Me.butHelp.Name = "butHelp"
        Me.butHelp.Size = New System.Drawing.Size(75, 23)
        Me.butHelp.TabIndex = 0
        Me.butHelp.Text = "分步详解"
        Me.butHelp.UseVisualStyleBackColor = True
        '
        'butExamFiles
        '
        Me.butExamFiles.Location = New System.Drawing.Point(94, 11)
        Me.butExamFiles.Name = "butExamFiles"
        Me.butExamFiles.Size = New System.Drawing.Size(75, 23)
        Me.butExamFiles.TabIndex = 2
        Me.butExamFiles.Text = "范例文件"
        Me.butExamFiles.UseVisualStyleBackColor = True
        '
        'forWordInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(558, 562)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimizeBox = True
        Me.Name = "forWordInput"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "导入Word试题文件"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel1.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SpliForm1.Panel1.ResumeLayout(False)
        Me.SpliForm1.Panel2.ResumeLayout(False)
        Me.SpliForm1.Panel2.PerformLayout()
        Me.SpliForm1.ResumeLayout(False)
        Me.SpliXxkfl.Panel1.ResumeLayout(False)
        Me.SpliXxkfl.Panel1.PerformLayout()
        Me.SpliXxkfl.Panel2.ResumeLayout(False)
        Me.SpliXxkfl.ResumeLayout(False)
        Me.panRepeat.ResumeLayout(False)
        Me.panRepeat.PerformLayout()
        Me.panTiType.ResumeLayout(False)
        Me.panTiType.PerformLayout()
        Me.panFileType.ResumeLayout(False)
        Me.panFileType.PerformLayout()
        Me.panRepeatFolder.ResumeLayout(False)
        Me.panRepeatFolder.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panDaColor.ResumeLayout(False)
        Me.panDaColor.PerformLayout()
        Me.panDaKeys.ResumeLayout(False)
        Me.panDaKeys.PerformLayout()
        Me.panDaId.ResumeLayout(False)
        Me.panDaId.PerformLayout()
        Me.panDaRadioSele.ResumeLayout(False)
        Me.panDaRadioSele.PerformLayout()
        Me.panDaLast.ResumeLayout(False)
        Me.panDaLast.PerformLayout()
        Me.panNoDa.ResumeLayout(False)
        Me.panNoDa.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
