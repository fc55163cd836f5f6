<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSxBatch
    Inherits dllEvrerel_cj2.for_Model1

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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PanThbds = New System.Windows.Forms.Panel()
        Me.labThbds2 = New dllEvrerel_cj.cjLabel()
        Me.combThbds2 = New dllEvrerel_cj.cjComboBox()
        Me.combThbds1 = New dllEvrerel_cj.cjComboBox()
        Me.combRela = New dllEvrerel_cj.cjComboBox()
        Me.panColor = New System.Windows.Forms.Panel()
        Me.butColor = New dllEvrerel_cj.cjButton()
        Me.texColor = New dllEvrerel_cj.cjTextBox()
        Me.CjCombCMStrip1 = New SchoolAll.cjCombCMStrip()
        Me.CjWjdj1 = New dllEvrerel_cj2.cjWjdj()
        Me.labThbds = New dllEvrerel_cj.cjLabel()
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.butPage2ReSet = New dllEvrerel_cj.cjButton()
        Me.FlTreeMult = New dllEvrerel_cj.cjTreeMult()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.labNote3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.panDa_Add_Replac = New System.Windows.Forms.Panel()
        Me.radDaReplace = New dllEvrerel_cj.cjRadioButton()
        Me.radDaAdd = New dllEvrerel_cj.cjRadioButton()
        Me.panDaColor = New dllEvrerel_cj.cjPanel()
        Me.butColor4 = New System.Windows.Forms.Button()
        Me.CjLabel16 = New dllEvrerel_cj.cjLabel()
        Me.butColor3 = New System.Windows.Forms.Button()
        Me.butColor2 = New System.Windows.Forms.Button()
        Me.CjLabel10 = New dllEvrerel_cj.cjLabel()
        Me.CjLabel9 = New dllEvrerel_cj.cjLabel()
        Me.cheDaIsEnd_color = New dllEvrerel_cj.cjCheckBox()
        Me.butColor1 = New System.Windows.Forms.Button()
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel()
        Me.panDaKeys = New dllEvrerel_cj.cjPanel()
        Me.labDaId3 = New dllEvrerel_cj.cjLabel()
        Me.labDaId2 = New dllEvrerel_cj.cjLabel()
        Me.cheDaIsEnd_keys = New dllEvrerel_cj.cjCheckBox()
        Me.texDaStart3 = New dllEvrerel_cj.cjTextBox()
        Me.labDaId1 = New dllEvrerel_cj.cjLabel()
        Me.texDaStart2 = New dllEvrerel_cj.cjTextBox()
        Me.texDaStart1 = New dllEvrerel_cj.cjTextBox()
        Me.panDaRadioSele = New System.Windows.Forms.Panel()
        Me.radDaKeys = New dllEvrerel_cj.cjRadioButton()
        Me.radDaColor = New dllEvrerel_cj.cjRadioButton()
        Me.CjLabel7 = New dllEvrerel_cj.cjLabel()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.radChecAndDele = New System.Windows.Forms.RadioButton()
        Me.radChecAndFzl = New System.Windows.Forms.RadioButton()
        Me.radChecRepeat = New System.Windows.Forms.RadioButton()
        Me.CjLabel8 = New dllEvrerel_cj.cjLabel()
        Me.texReccount = New dllEvrerel_cj.cjTextBox()
        Me.labLine2 = New System.Windows.Forms.Label()
        Me.panSeleF = New System.Windows.Forms.Panel()
        Me.radiAllF = New dllEvrerel_cj.cjRadioButton()
        Me.radiSelF = New dllEvrerel_cj.cjRadioButton()
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radChecStyle2 = New System.Windows.Forms.RadioButton()
        Me.radChecStyle1 = New System.Windows.Forms.RadioButton()
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel()
        Me.CjLabel5 = New dllEvrerel_cj.cjLabel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PanThbds.SuspendLayout()
        Me.panColor.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panDa_Add_Replac.SuspendLayout()
        Me.panDaColor.SuspendLayout()
        Me.panDaKeys.SuspendLayout()
        Me.panDaRadioSele.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panSeleF.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCancel
        '
        Me.butCancel.Location = New System.Drawing.Point(387, 410)
        '
        'cjLine1
        '
        Me.cjLine1.Location = New System.Drawing.Point(3, 395)
        Me.cjLine1.Size = New System.Drawing.Size(468, 2)
        '
        'butConfirm
        '
        Me.butConfirm.Location = New System.Drawing.Point(306, 410)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.ItemSize = New System.Drawing.Size(84, 21)
        Me.TabControl1.Location = New System.Drawing.Point(3, 56)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(470, 336)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PanThbds)
        Me.TabPage1.Controls.Add(Me.panColor)
        Me.TabPage1.Controls.Add(Me.CjCombCMStrip1)
        Me.TabPage1.Controls.Add(Me.CjWjdj1)
        Me.TabPage1.Controls.Add(Me.labThbds)
        Me.TabPage1.Controls.Add(Me.CjLabel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(462, 307)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "变更字段    "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'PanThbds
        '
        Me.PanThbds.Controls.Add(Me.labThbds2)
        Me.PanThbds.Controls.Add(Me.combThbds2)
        Me.PanThbds.Controls.Add(Me.combThbds1)
        Me.PanThbds.Controls.Add(Me.combRela)
        Me.PanThbds.Location = New System.Drawing.Point(87, 61)
        Me.PanThbds.Name = "PanThbds"
        Me.PanThbds.Size = New System.Drawing.Size(368, 23)
        Me.PanThbds.TabIndex = 12
        '
        'labThbds2
        '
        Me.labThbds2.AutoSize = True
        Me.labThbds2.BackColor = System.Drawing.Color.Transparent
        Me.labThbds2.ForeColor = System.Drawing.Color.DarkGreen
        Me.labThbds2.Location = New System.Drawing.Point(327, 6)
        Me.labThbds2.Name = "labThbds2"
        Me.labThbds2.Size = New System.Drawing.Size(23, 12)
        Me.labThbds2.TabIndex = 3
        Me.labThbds2.Text = " 天"
        Me.labThbds2.Visible = False
        '
        'combThbds2
        '
        Me.combThbds2.FormattingEnabled = True
        Me.combThbds2.Location = New System.Drawing.Point(184, 0)
        Me.combThbds2.MaxDropDownItems = 12
        Me.combThbds2.Name = "combThbds2"
        Me.combThbds2.Size = New System.Drawing.Size(136, 20)
        Me.combThbds2.TabIndex = 2
        '
        'combThbds1
        '
        Me.combThbds1.FormattingEnabled = True
        Me.combThbds1.Location = New System.Drawing.Point(0, 0)
        Me.combThbds1.MaxDropDownItems = 12
        Me.combThbds1.Name = "combThbds1"
        Me.combThbds1.Size = New System.Drawing.Size(136, 20)
        Me.combThbds1.TabIndex = 1
        '
        'combRela
        '
        Me.combRela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.combRela.FormattingEnabled = True
        Me.combRela.Location = New System.Drawing.Point(142, 0)
        Me.combRela.MaxDropDownItems = 12
        Me.combRela.Name = "combRela"
        Me.combRela.Size = New System.Drawing.Size(36, 20)
        Me.combRela.TabIndex = 0
        '
        'panColor
        '
        Me.panColor.Controls.Add(Me.butColor)
        Me.panColor.Controls.Add(Me.texColor)
        Me.panColor.Location = New System.Drawing.Point(87, 125)
        Me.panColor.Name = "panColor"
        Me.panColor.Size = New System.Drawing.Size(185, 23)
        Me.panColor.TabIndex = 11
        '
        'butColor
        '
        Me.butColor.Location = New System.Drawing.Point(110, 0)
        Me.butColor.Name = "butColor"
        Me.butColor.Size = New System.Drawing.Size(64, 22)
        Me.butColor.TabIndex = 9
        Me.butColor.Text = "颜色编号"
        Me.butColor.UseVisualStyleBackColor = True
        '
        'texColor
        '
        Me.texColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texColor.Location = New System.Drawing.Point(0, 0)
        Me.texColor.Name = "texColor"
        Me.texColor.ReadOnly = True
        Me.texColor.Size = New System.Drawing.Size(104, 21)
        Me.texColor.TabIndex = 5
        '
        'CjCombCMStrip1
        '
        Me.CjCombCMStrip1.BackColor = System.Drawing.Color.Transparent
        Me.CjCombCMStrip1.Location = New System.Drawing.Point(87, 22)
        Me.CjCombCMStrip1.Name = "CjCombCMStrip1"
        Me.CjCombCMStrip1.Size = New System.Drawing.Size(136, 23)
        Me.CjCombCMStrip1.TabIndex = 10
        '
        'CjWjdj1
        '
        Me.CjWjdj1.BackColor = System.Drawing.Color.Transparent
        Me.CjWjdj1.Location = New System.Drawing.Point(-12, 95)
        Me.CjWjdj1.Name = "CjWjdj1"
        Me.CjWjdj1.Size = New System.Drawing.Size(223, 24)
        Me.CjWjdj1.TabIndex = 8
        '
        'labThbds
        '
        Me.labThbds.AutoSize = True
        Me.labThbds.BackColor = System.Drawing.Color.Transparent
        Me.labThbds.ForeColor = System.Drawing.Color.DarkGreen
        Me.labThbds.Location = New System.Drawing.Point(15, 65)
        Me.labThbds.Name = "labThbds"
        Me.labThbds.Size = New System.Drawing.Size(65, 12)
        Me.labThbds.TabIndex = 4
        Me.labThbds.Text = "替换表达式"
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(28, 25)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel1.TabIndex = 0
        Me.CjLabel1.Text = "表字段"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butPage2ReSet)
        Me.TabPage2.Controls.Add(Me.FlTreeMult)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(462, 307)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "变更分类   "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butPage2ReSet
        '
        Me.butPage2ReSet.Location = New System.Drawing.Point(404, 7)
        Me.butPage2ReSet.Name = "butPage2ReSet"
        Me.butPage2ReSet.Size = New System.Drawing.Size(51, 23)
        Me.butPage2ReSet.TabIndex = 1
        Me.butPage2ReSet.Text = "重置"
        Me.butPage2ReSet.UseVisualStyleBackColor = True
        '
        'FlTreeMult
        '
        Me.FlTreeMult.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FlTreeMult.Location = New System.Drawing.Point(55, 7)
        Me.FlTreeMult.Name = "FlTreeMult"
        Me.FlTreeMult.Size = New System.Drawing.Size(343, 298)
        Me.FlTreeMult.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.labNote3)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(462, 307)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "分离答案   "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'labNote3
        '
        Me.labNote3.ForeColor = System.Drawing.Color.DarkRed
        Me.labNote3.Location = New System.Drawing.Point(18, 16)
        Me.labNote3.Name = "labNote3"
        Me.labNote3.Size = New System.Drawing.Size(425, 35)
        Me.labNote3.TabIndex = 4
        Me.labNote3.Text = "提示：如果在当前选中的记录中，有些题文件（题.doc）包含了答案内容，可以根据下面设置将它们分离出来" & _
            "，并添加到对应的‘答案.doc’文件中。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.panDa_Add_Replac)
        Me.GroupBox1.Controls.Add(Me.panDaColor)
        Me.GroupBox1.Controls.Add(Me.panDaKeys)
        Me.GroupBox1.Controls.Add(Me.panDaRadioSele)
        Me.GroupBox1.Controls.Add(Me.CjLabel7)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 87)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(436, 174)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "分离答案的参数设置"
        '
        'panDa_Add_Replac
        '
        Me.panDa_Add_Replac.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDa_Add_Replac.Controls.Add(Me.radDaReplace)
        Me.panDa_Add_Replac.Controls.Add(Me.radDaAdd)
        Me.panDa_Add_Replac.Location = New System.Drawing.Point(15, 135)
        Me.panDa_Add_Replac.Name = "panDa_Add_Replac"
        Me.panDa_Add_Replac.Size = New System.Drawing.Size(180, 25)
        Me.panDa_Add_Replac.TabIndex = 13
        '
        'radDaReplace
        '
        Me.radDaReplace.AutoSize = True
        Me.radDaReplace.Location = New System.Drawing.Point(88, 3)
        Me.radDaReplace.Name = "radDaReplace"
        Me.radDaReplace.Size = New System.Drawing.Size(83, 16)
        Me.radDaReplace.TabIndex = 1
        Me.radDaReplace.Text = "覆盖原答案"
        Me.radDaReplace.UseVisualStyleBackColor = True
        '
        'radDaAdd
        '
        Me.radDaAdd.AutoSize = True
        Me.radDaAdd.Location = New System.Drawing.Point(4, 3)
        Me.radDaAdd.Name = "radDaAdd"
        Me.radDaAdd.Size = New System.Drawing.Size(71, 16)
        Me.radDaAdd.TabIndex = 0
        Me.radDaAdd.Text = "添加答案"
        Me.radDaAdd.UseVisualStyleBackColor = True
        '
        'panDaColor
        '
        Me.panDaColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaColor.Controls.Add(Me.butColor4)
        Me.panDaColor.Controls.Add(Me.CjLabel16)
        Me.panDaColor.Controls.Add(Me.butColor3)
        Me.panDaColor.Controls.Add(Me.butColor2)
        Me.panDaColor.Controls.Add(Me.CjLabel10)
        Me.panDaColor.Controls.Add(Me.CjLabel9)
        Me.panDaColor.Controls.Add(Me.cheDaIsEnd_color)
        Me.panDaColor.Controls.Add(Me.butColor1)
        Me.panDaColor.Controls.Add(Me.CjLabel3)
        Me.panDaColor.Location = New System.Drawing.Point(31, 63)
        Me.panDaColor.Name = "panDaColor"
        Me.panDaColor.Size = New System.Drawing.Size(400, 70)
        Me.panDaColor.TabIndex = 11
        '
        'butColor4
        '
        Me.butColor4.Location = New System.Drawing.Point(243, 9)
        Me.butColor4.Name = "butColor4"
        Me.butColor4.Size = New System.Drawing.Size(30, 23)
        Me.butColor4.TabIndex = 52
        Me.butColor4.UseVisualStyleBackColor = True
        '
        'CjLabel16
        '
        Me.CjLabel16.AutoSize = True
        Me.CjLabel16.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel16.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel16.Location = New System.Drawing.Point(220, 15)
        Me.CjLabel16.Name = "CjLabel16"
        Me.CjLabel16.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel16.TabIndex = 51
        Me.CjLabel16.Text = "或"
        '
        'butColor3
        '
        Me.butColor3.Location = New System.Drawing.Point(183, 9)
        Me.butColor3.Name = "butColor3"
        Me.butColor3.Size = New System.Drawing.Size(30, 23)
        Me.butColor3.TabIndex = 50
        Me.butColor3.UseVisualStyleBackColor = True
        '
        'butColor2
        '
        Me.butColor2.Location = New System.Drawing.Point(122, 9)
        Me.butColor2.Name = "butColor2"
        Me.butColor2.Size = New System.Drawing.Size(30, 23)
        Me.butColor2.TabIndex = 49
        Me.butColor2.UseVisualStyleBackColor = True
        '
        'CjLabel10
        '
        Me.CjLabel10.AutoSize = True
        Me.CjLabel10.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel10.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel10.Location = New System.Drawing.Point(160, 15)
        Me.CjLabel10.Name = "CjLabel10"
        Me.CjLabel10.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel10.TabIndex = 48
        Me.CjLabel10.Text = "或"
        '
        'CjLabel9
        '
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel9.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel9.Location = New System.Drawing.Point(101, 15)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel9.TabIndex = 47
        Me.CjLabel9.Text = "或"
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
        'butColor1
        '
        Me.butColor1.Location = New System.Drawing.Point(65, 9)
        Me.butColor1.Name = "butColor1"
        Me.butColor1.Size = New System.Drawing.Size(30, 23)
        Me.butColor1.TabIndex = 41
        Me.butColor1.UseVisualStyleBackColor = True
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(9, 15)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel3.TabIndex = 0
        Me.CjLabel3.Text = "答案颜色"
        '
        'panDaKeys
        '
        Me.panDaKeys.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaKeys.Controls.Add(Me.labDaId3)
        Me.panDaKeys.Controls.Add(Me.labDaId2)
        Me.panDaKeys.Controls.Add(Me.cheDaIsEnd_keys)
        Me.panDaKeys.Controls.Add(Me.texDaStart3)
        Me.panDaKeys.Controls.Add(Me.labDaId1)
        Me.panDaKeys.Controls.Add(Me.texDaStart2)
        Me.panDaKeys.Controls.Add(Me.texDaStart1)
        Me.panDaKeys.Location = New System.Drawing.Point(15, 51)
        Me.panDaKeys.Name = "panDaKeys"
        Me.panDaKeys.Size = New System.Drawing.Size(400, 70)
        Me.panDaKeys.TabIndex = 12
        '
        'labDaId3
        '
        Me.labDaId3.AutoSize = True
        Me.labDaId3.BackColor = System.Drawing.Color.Transparent
        Me.labDaId3.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId3.Location = New System.Drawing.Point(240, 13)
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
        Me.labDaId2.Location = New System.Drawing.Point(131, 13)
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
        Me.texDaStart3.Location = New System.Drawing.Point(263, 9)
        Me.texDaStart3.Name = "texDaStart3"
        Me.texDaStart3.Size = New System.Drawing.Size(80, 21)
        Me.texDaStart3.TabIndex = 32
        '
        'labDaId1
        '
        Me.labDaId1.AutoSize = True
        Me.labDaId1.BackColor = System.Drawing.Color.Transparent
        Me.labDaId1.ForeColor = System.Drawing.Color.DarkGreen
        Me.labDaId1.Location = New System.Drawing.Point(6, 13)
        Me.labDaId1.Name = "labDaId1"
        Me.labDaId1.Size = New System.Drawing.Size(35, 12)
        Me.labDaId1.TabIndex = 0
        Me.labDaId1.Text = "标识1"
        '
        'texDaStart2
        '
        Me.texDaStart2.Location = New System.Drawing.Point(154, 9)
        Me.texDaStart2.Name = "texDaStart2"
        Me.texDaStart2.Size = New System.Drawing.Size(80, 21)
        Me.texDaStart2.TabIndex = 30
        '
        'texDaStart1
        '
        Me.texDaStart1.Location = New System.Drawing.Point(44, 9)
        Me.texDaStart1.Name = "texDaStart1"
        Me.texDaStart1.Size = New System.Drawing.Size(80, 21)
        Me.texDaStart1.TabIndex = 28
        '
        'panDaRadioSele
        '
        Me.panDaRadioSele.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDaRadioSele.Controls.Add(Me.radDaKeys)
        Me.panDaRadioSele.Controls.Add(Me.radDaColor)
        Me.panDaRadioSele.Location = New System.Drawing.Point(72, 20)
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
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(13, 26)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 0
        Me.CjLabel7.Text = "答案标识"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.CjLabel5)
        Me.TabPage4.Controls.Add(Me.CjLabel4)
        Me.TabPage4.Controls.Add(Me.Panel2)
        Me.TabPage4.Controls.Add(Me.RichTextBox1)
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(462, 307)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "核查重复试题  "
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.ForeColor = System.Drawing.Color.DarkGreen
        Me.RichTextBox1.Location = New System.Drawing.Point(6, 151)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBox1.Size = New System.Drawing.Size(449, 153)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = "注：" & Global.Microsoft.VisualBasic.ChrW(10) & "    在选中记录范围中，依次核查每条记录在所属的数据表内是否是""重复试题""，如果是则删除该记录。" & _
            Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "    核查方式为""完全重复题""时，""标题""和""来源""都相同的记录为""重复试题""。" & _
            Global.Microsoft.VisualBasic.ChrW(10) & "    核查方式为""高度类似""时，从题内容中提取三处文本进行查询。此法能包含上述重复试题和相近的试题，但核查速度很慢，也会出现少量误判为""重复试题""的情况。"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.radChecAndDele)
        Me.Panel1.Controls.Add(Me.radChecAndFzl)
        Me.Panel1.Controls.Add(Me.radChecRepeat)
        Me.Panel1.Location = New System.Drawing.Point(76, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(288, 85)
        Me.Panel1.TabIndex = 2
        '
        'radChecAndDele
        '
        Me.radChecAndDele.AutoSize = True
        Me.radChecAndDele.Location = New System.Drawing.Point(12, 54)
        Me.radChecAndDele.Name = "radChecAndDele"
        Me.radChecAndDele.Size = New System.Drawing.Size(155, 16)
        Me.radChecAndDele.TabIndex = 2
        Me.radChecAndDele.Text = "核查重复试题并彻底删除"
        Me.radChecAndDele.UseVisualStyleBackColor = True
        '
        'radChecAndFzl
        '
        Me.radChecAndFzl.AutoSize = True
        Me.radChecAndFzl.Location = New System.Drawing.Point(12, 32)
        Me.radChecAndFzl.Name = "radChecAndFzl"
        Me.radChecAndFzl.Size = New System.Drawing.Size(203, 16)
        Me.radChecAndFzl.TabIndex = 1
        Me.radChecAndFzl.Text = "核查重复试题并删除到‘废纸篓’"
        Me.radChecAndFzl.UseVisualStyleBackColor = True
        '
        'radChecRepeat
        '
        Me.radChecRepeat.AutoSize = True
        Me.radChecRepeat.Checked = True
        Me.radChecRepeat.Location = New System.Drawing.Point(12, 10)
        Me.radChecRepeat.Name = "radChecRepeat"
        Me.radChecRepeat.Size = New System.Drawing.Size(155, 16)
        Me.radChecRepeat.TabIndex = 0
        Me.radChecRepeat.TabStop = True
        Me.radChecRepeat.Text = "核查重复试题（不删除）"
        Me.radChecRepeat.UseVisualStyleBackColor = True
        '
        'CjLabel8
        '
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel8.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel8.Location = New System.Drawing.Point(254, 16)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Size = New System.Drawing.Size(41, 12)
        Me.CjLabel8.TabIndex = 7
        Me.CjLabel8.Text = "文件数"
        '
        'texReccount
        '
        Me.texReccount.Enabled = False
        Me.texReccount.Location = New System.Drawing.Point(298, 11)
        Me.texReccount.Name = "texReccount"
        Me.texReccount.Size = New System.Drawing.Size(72, 21)
        Me.texReccount.TabIndex = 8
        '
        'labLine2
        '
        Me.labLine2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labLine2.Location = New System.Drawing.Point(3, 47)
        Me.labLine2.Name = "labLine2"
        Me.labLine2.Size = New System.Drawing.Size(468, 2)
        Me.labLine2.TabIndex = 9
        '
        'panSeleF
        '
        Me.panSeleF.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSeleF.Controls.Add(Me.radiAllF)
        Me.panSeleF.Controls.Add(Me.radiSelF)
        Me.panSeleF.Location = New System.Drawing.Point(70, 9)
        Me.panSeleF.Name = "panSeleF"
        Me.panSeleF.Size = New System.Drawing.Size(157, 26)
        Me.panSeleF.TabIndex = 13
        '
        'radiAllF
        '
        Me.radiAllF.AutoSize = True
        Me.radiAllF.Location = New System.Drawing.Point(80, 3)
        Me.radiAllF.Name = "radiAllF"
        Me.radiAllF.Size = New System.Drawing.Size(71, 16)
        Me.radiAllF.TabIndex = 1
        Me.radiAllF.Text = "全部文件"
        Me.radiAllF.UseVisualStyleBackColor = True
        '
        'radiSelF
        '
        Me.radiSelF.AutoSize = True
        Me.radiSelF.Location = New System.Drawing.Point(3, 3)
        Me.radiSelF.Name = "radiSelF"
        Me.radiSelF.Size = New System.Drawing.Size(71, 16)
        Me.radiSelF.TabIndex = 0
        Me.radiSelF.Text = "选中文件"
        Me.radiSelF.UseVisualStyleBackColor = True
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(11, 16)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel2.TabIndex = 12
        Me.CjLabel2.Text = "记录范围"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.radChecStyle2)
        Me.Panel2.Controls.Add(Me.radChecStyle1)
        Me.Panel2.Location = New System.Drawing.Point(76, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(203, 30)
        Me.Panel2.TabIndex = 4
        '
        'radChecStyle2
        '
        Me.radChecStyle2.AutoSize = True
        Me.radChecStyle2.Location = New System.Drawing.Point(101, 4)
        Me.radChecStyle2.Name = "radChecStyle2"
        Me.radChecStyle2.Size = New System.Drawing.Size(83, 16)
        Me.radChecStyle2.TabIndex = 1
        Me.radChecStyle2.Text = "高度类似题"
        Me.radChecStyle2.UseVisualStyleBackColor = True
        '
        'radChecStyle1
        '
        Me.radChecStyle1.AutoSize = True
        Me.radChecStyle1.Checked = True
        Me.radChecStyle1.Location = New System.Drawing.Point(9, 4)
        Me.radChecStyle1.Name = "radChecStyle1"
        Me.radChecStyle1.Size = New System.Drawing.Size(83, 16)
        Me.radChecStyle1.TabIndex = 0
        Me.radChecStyle1.TabStop = True
        Me.radChecStyle1.Text = "完全重复题"
        Me.radChecStyle1.UseVisualStyleBackColor = True
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(17, 19)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 5
        Me.CjLabel4.Text = "核查方式"
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(17, 52)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel5.TabIndex = 6
        Me.CjLabel5.Text = "结果处理"
        '
        'forSxBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(474, 445)
        Me.Controls.Add(Me.panSeleF)
        Me.Controls.Add(Me.CjLabel2)
        Me.Controls.Add(Me.labLine2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CjLabel8)
        Me.Controls.Add(Me.texReccount)
        Me.HelpButton = True
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forSxBatch"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "字段值批处理"
        Me.Controls.SetChildIndex(Me.texReccount, 0)
        Me.Controls.SetChildIndex(Me.CjLabel8, 0)
        Me.Controls.SetChildIndex(Me.butCancel, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.labLine2, 0)
        Me.Controls.SetChildIndex(Me.cjLine1, 0)
        Me.Controls.SetChildIndex(Me.butConfirm, 0)
        Me.Controls.SetChildIndex(Me.CjLabel2, 0)
        Me.Controls.SetChildIndex(Me.panSeleF, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PanThbds.ResumeLayout(False)
        Me.PanThbds.PerformLayout()
        Me.panColor.ResumeLayout(False)
        Me.panColor.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panDa_Add_Replac.ResumeLayout(False)
        Me.panDa_Add_Replac.PerformLayout()
        Me.panDaColor.ResumeLayout(False)
        Me.panDaColor.PerformLayout()
        Me.panDaKeys.ResumeLayout(False)
        Me.panDaKeys.PerformLayout()
        Me.panDaRadioSele.ResumeLayout(False)
        Me.panDaRadioSele.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panSeleF.ResumeLayout(False)
        Me.panSeleF.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents texColor As dllEvrerel_cj.cjTextBox
    Friend WithEvents labThbds As dllEvrerel_cj.cjLabel
    Friend WithEvents CjWjdj1 As dllEvrerel_cj2.cjWjdj
    Friend WithEvents CjLabel8 As dllEvrerel_cj.cjLabel
    Friend WithEvents texReccount As dllEvrerel_cj.cjTextBox
    Friend WithEvents butColor As dllEvrerel_cj.cjButton
    Friend WithEvents FlTreeMult As dllEvrerel_cj.cjTreeMult
    Friend WithEvents butPage2ReSet As dllEvrerel_cj.cjButton
    Friend WithEvents CjCombCMStrip1 As SchoolAll.cjCombCMStrip
    Friend WithEvents panColor As System.Windows.Forms.Panel
    Friend WithEvents PanThbds As System.Windows.Forms.Panel
    Friend WithEvents combRela As dllEvrerel_cj.cjComboBox
    Friend WithEvents combThbds2 As dllEvrerel_cj.cjComboBox
    Friend WithEvents combThbds1 As dllEvrerel_cj.cjComboBox
    Friend WithEvents labThbds2 As dllEvrerel_cj.cjLabel
    Friend WithEvents labLine2 As System.Windows.Forms.Label
    Friend WithEvents panSeleF As System.Windows.Forms.Panel
    Friend WithEvents radiAllF As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radiSelF As dllEvrerel_cj.cjRadioButton
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents panDaColor As dllEvrerel_cj.cjPanel
    Friend WithEvents cheDaIsEnd_color As dllEvrerel_cj.cjCheckBox
    Friend WithEvents butColor1 As System.Windows.Forms.Button
    Friend WithEvents CjLabel3 As dllEvrerel_cj.cjLabel
    Friend WithEvents panDaKeys As dllEvrerel_cj.cjPanel
    Friend WithEvents labDaId3 As dllEvrerel_cj.cjLabel
    Friend WithEvents labDaId2 As dllEvrerel_cj.cjLabel
    Friend WithEvents cheDaIsEnd_keys As dllEvrerel_cj.cjCheckBox
    Friend WithEvents texDaStart3 As dllEvrerel_cj.cjTextBox
    Friend WithEvents labDaId1 As dllEvrerel_cj.cjLabel
    Friend WithEvents texDaStart2 As dllEvrerel_cj.cjTextBox
    Friend WithEvents texDaStart1 As dllEvrerel_cj.cjTextBox
    Friend WithEvents panDaRadioSele As System.Windows.Forms.Panel
    Friend WithEvents radDaKeys As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radDaColor As dllEvrerel_cj.cjRadioButton
    Friend WithEvents CjLabel7 As dllEvrerel_cj.cjLabel
    Friend WithEvents labNote3 As System.Windows.Forms.Label
    Friend WithEvents butColor4 As System.Windows.Forms.Button
    Friend WithEvents CjLabel16 As dllEvrerel_cj.cjLabel
    Friend WithEvents butColor3 As System.Windows.Forms.Button
    Friend WithEvents butColor2 As System.Windows.Forms.Button
    Friend WithEvents CjLabel10 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel9 As dllEvrerel_cj.cjLabel
    Friend WithEvents panDa_Add_Replac As System.Windows.Forms.Panel
    Friend WithEvents radDaReplace As dllEvrerel_cj.cjRadioButton
    Friend WithEvents radDaAdd As dllEvrerel_cj.cjRadioButton
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents radChecAndDele As System.Windows.Forms.RadioButton
    Friend WithEvents radChecAndFzl As System.Windows.Forms.RadioButton
    Friend WithEvents radChecRepeat As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radChecStyle2 As System.Windows.Forms.RadioButton
    Friend WithEvents radChecStyle1 As System.Windows.Forms.RadioButton
    Friend WithEvents CjLabel5 As dllEvrerel_cj.cjLabel
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
End Class
