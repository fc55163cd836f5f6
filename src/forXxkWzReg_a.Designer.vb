<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXxkWzReg_a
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
        Me.labTkmc = New System.Windows.Forms.Label
        Me.CjTabCtrl1 = New dllEvrerel_cj.cjTabCtrl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.panMmRepe = New dllEvrerel_cj.cjPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.texMmRepe = New dllEvrerel_cj.cjTextBox
        Me.CjLabel7 = New dllEvrerel_cj.cjLabel
        Me.panState = New dllEvrerel_cj.cjPanel
        Me.texCity = New dllEvrerel_cj.cjTextBox
        Me.CjLabel2 = New dllEvrerel_cj.cjLabel
        Me.panProf = New dllEvrerel_cj.cjPanel
        Me.comKm = New dllEvrerel_cj.cjComboBox
        Me.labKm = New dllEvrerel_cj.cjLabel
        Me.comNj = New dllEvrerel_cj.cjComboBox
        Me.CjLabel3 = New dllEvrerel_cj.cjLabel
        Me.comProf = New dllEvrerel_cj.cjComboBox
        Me.CjLabel12 = New dllEvrerel_cj.cjLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.texEmail = New dllEvrerel_cj.cjTextBox
        Me.CjLabel6 = New dllEvrerel_cj.cjLabel
        Me.texPhone = New dllEvrerel_cj.cjTextBox
        Me.CjLabel5 = New dllEvrerel_cj.cjLabel
        Me.texMyName = New dllEvrerel_cj.cjTextBox
        Me.CjLabel4 = New dllEvrerel_cj.cjLabel
        Me.comState = New dllEvrerel_cj.cjComboBox
        Me.CjLabel1 = New dllEvrerel_cj.cjLabel
        Me.Label8 = New System.Windows.Forms.Label
        Me.texMima = New dllEvrerel_cj.cjTextBox
        Me.CjLabel10 = New dllEvrerel_cj.cjLabel
        Me.Label7 = New System.Windows.Forms.Label
        Me.texRegiMc = New dllEvrerel_cj.cjTextBox
        Me.CjLabel9 = New dllEvrerel_cj.cjLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.comXxkFl = New dllEvrerel_cj.cjComboBox
        Me.CjLabel11 = New dllEvrerel_cj.cjLabel
        Me.CjLabel8 = New dllEvrerel_cj.cjLabel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Tmp_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Xxkmc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Xxklj = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConnState_n = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.Panel2.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SpliBottom.Panel2.SuspendLayout()
        Me.SpliBottom.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.CjTabCtrl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panMmRepe.SuspendLayout()
        Me.panState.SuspendLayout()
        Me.panProf.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm
        '
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.SplitContainer1)
        Me.SpliForm.Size = New System.Drawing.Size(566, 437)
        Me.SpliForm.SplitterDistance = 387
        '
        'SpliBottom
        '
        Me.SpliBottom.Size = New System.Drawing.Size(566, 46)
        Me.SpliBottom.SplitterDistance = 384
        '
        'butConfirm
        '
        Me.butConfirm.Text = "确认提交"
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
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.labTkmc)
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CjTabCtrl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(566, 387)
        Me.SplitContainer1.TabIndex = 0
        '
        'labTkmc
        '
        Me.labTkmc.AutoSize = True
        Me.labTkmc.Font = New System.Drawing.Font("宋体", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labTkmc.ForeColor = System.Drawing.Color.DarkRed
        Me.labTkmc.Location = New System.Drawing.Point(18, 18)
        Me.labTkmc.Name = "labTkmc"
        Me.labTkmc.Size = New System.Drawing.Size(70, 15)
        Me.labTkmc.TabIndex = 0
        Me.labTkmc.Text = "labTkmc"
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
        Me.CjTabCtrl1.Size = New System.Drawing.Size(566, 387)
        Me.CjTabCtrl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.panMmRepe)
        Me.TabPage1.Controls.Add(Me.panState)
        Me.TabPage1.Controls.Add(Me.panProf)
        Me.TabPage1.Controls.Add(Me.comProf)
        Me.TabPage1.Controls.Add(Me.CjLabel12)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.texEmail)
        Me.TabPage1.Controls.Add(Me.CjLabel6)
        Me.TabPage1.Controls.Add(Me.texPhone)
        Me.TabPage1.Controls.Add(Me.CjLabel5)
        Me.TabPage1.Controls.Add(Me.texMyName)
        Me.TabPage1.Controls.Add(Me.CjLabel4)
        Me.TabPage1.Controls.Add(Me.comState)
        Me.TabPage1.Controls.Add(Me.CjLabel1)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.texMima)
        Me.TabPage1.Controls.Add(Me.CjLabel10)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.texRegiMc)
        Me.TabPage1.Controls.Add(Me.CjLabel9)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(558, 358)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "注册信息   "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.Location = New System.Drawing.Point(17, 294)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(311, 12)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "注2：若填写手机号，可据此获取遗忘的用户名称和密码。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label5.Location = New System.Drawing.Point(17, 273)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(317, 12)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "注1：有 * 号的栏目必填，填写其它栏目有助于定向交流。"
        '
        'panMmRepe
        '
        Me.panMmRepe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panMmRepe.Controls.Add(Me.Label4)
        Me.panMmRepe.Controls.Add(Me.texMmRepe)
        Me.panMmRepe.Controls.Add(Me.CjLabel7)
        Me.panMmRepe.Location = New System.Drawing.Point(203, 43)
        Me.panMmRepe.Name = "panMmRepe"
        Me.panMmRepe.Size = New System.Drawing.Size(206, 25)
        Me.panMmRepe.TabIndex = 69
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(188, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(11, 12)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "*"
        '
        'texMmRepe
        '
        Me.texMmRepe.Location = New System.Drawing.Point(62, 0)
        Me.texMmRepe.Name = "texMmRepe"
        Me.texMmRepe.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texMmRepe.Size = New System.Drawing.Size(122, 21)
        Me.texMmRepe.TabIndex = 3
        '
        'CjLabel7
        '
        Me.CjLabel7.AutoSize = True
        Me.CjLabel7.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel7.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel7.Location = New System.Drawing.Point(3, 4)
        Me.CjLabel7.Name = "CjLabel7"
        Me.CjLabel7.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel7.TabIndex = 2
        Me.CjLabel7.Text = "核对密码"
        '
        'panState
        '
        Me.panState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panState.Controls.Add(Me.texCity)
        Me.panState.Controls.Add(Me.CjLabel2)
        Me.panState.Location = New System.Drawing.Point(203, 76)
        Me.panState.Name = "panState"
        Me.panState.Size = New System.Drawing.Size(138, 25)
        Me.panState.TabIndex = 68
        '
        'texCity
        '
        Me.texCity.Location = New System.Drawing.Point(32, 0)
        Me.texCity.Name = "texCity"
        Me.texCity.Size = New System.Drawing.Size(100, 21)
        Me.texCity.TabIndex = 3
        '
        'CjLabel2
        '
        Me.CjLabel2.AutoSize = True
        Me.CjLabel2.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel2.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel2.Location = New System.Drawing.Point(9, 4)
        Me.CjLabel2.Name = "CjLabel2"
        Me.CjLabel2.Size = New System.Drawing.Size(17, 12)
        Me.CjLabel2.TabIndex = 2
        Me.CjLabel2.Text = "市"
        '
        'panProf
        '
        Me.panProf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panProf.Controls.Add(Me.comKm)
        Me.panProf.Controls.Add(Me.labKm)
        Me.panProf.Controls.Add(Me.comNj)
        Me.panProf.Controls.Add(Me.CjLabel3)
        Me.panProf.Location = New System.Drawing.Point(204, 166)
        Me.panProf.Name = "panProf"
        Me.panProf.Size = New System.Drawing.Size(267, 25)
        Me.panProf.TabIndex = 67
        Me.panProf.Visible = False
        '
        'comKm
        '
        Me.comKm.FormattingEnabled = True
        Me.comKm.Location = New System.Drawing.Point(176, 0)
        Me.comKm.MaxDropDownItems = 18
        Me.comKm.Name = "comKm"
        Me.comKm.Size = New System.Drawing.Size(80, 20)
        Me.comKm.TabIndex = 20
        '
        'labKm
        '
        Me.labKm.AutoSize = True
        Me.labKm.BackColor = System.Drawing.Color.Transparent
        Me.labKm.ForeColor = System.Drawing.Color.DarkGreen
        Me.labKm.Location = New System.Drawing.Point(142, 4)
        Me.labKm.Name = "labKm"
        Me.labKm.Size = New System.Drawing.Size(29, 12)
        Me.labKm.TabIndex = 19
        Me.labKm.Text = "科目"
        '
        'comNj
        '
        Me.comNj.FormattingEnabled = True
        Me.comNj.Location = New System.Drawing.Point(38, 0)
        Me.comNj.MaxDropDownItems = 18
        Me.comNj.Name = "comNj"
        Me.comNj.Size = New System.Drawing.Size(80, 20)
        Me.comNj.TabIndex = 18
        '
        'CjLabel3
        '
        Me.CjLabel3.AutoSize = True
        Me.CjLabel3.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel3.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel3.Location = New System.Drawing.Point(4, 4)
        Me.CjLabel3.Name = "CjLabel3"
        Me.CjLabel3.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel3.TabIndex = 11
        Me.CjLabel3.Text = "年级"
        '
        'comProf
        '
        Me.comProf.FormattingEnabled = True
        Me.comProf.Location = New System.Drawing.Point(77, 167)
        Me.comProf.MaxDropDownItems = 18
        Me.comProf.Name = "comProf"
        Me.comProf.Size = New System.Drawing.Size(121, 20)
        Me.comProf.TabIndex = 66
        '
        'CjLabel12
        '
        Me.CjLabel12.AutoSize = True
        Me.CjLabel12.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel12.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel12.Location = New System.Drawing.Point(42, 171)
        Me.CjLabel12.Name = "CjLabel12"
        Me.CjLabel12.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel12.TabIndex = 65
        Me.CjLabel12.Text = "身份"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(348, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "*"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(203, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "*"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(347, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(11, 12)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "*"
        '
        'texEmail
        '
        Me.texEmail.Location = New System.Drawing.Point(76, 136)
        Me.texEmail.Name = "texEmail"
        Me.texEmail.Size = New System.Drawing.Size(265, 21)
        Me.texEmail.TabIndex = 61
        '
        'CjLabel6
        '
        Me.CjLabel6.AutoSize = True
        Me.CjLabel6.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel6.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel6.Location = New System.Drawing.Point(41, 139)
        Me.CjLabel6.Name = "CjLabel6"
        Me.CjLabel6.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel6.TabIndex = 60
        Me.CjLabel6.Text = "邮箱"
        '
        'texPhone
        '
        Me.texPhone.Location = New System.Drawing.Point(77, 198)
        Me.texPhone.Name = "texPhone"
        Me.texPhone.Size = New System.Drawing.Size(394, 21)
        Me.texPhone.TabIndex = 59
        '
        'CjLabel5
        '
        Me.CjLabel5.AutoSize = True
        Me.CjLabel5.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel5.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel5.Location = New System.Drawing.Point(42, 201)
        Me.CjLabel5.Name = "CjLabel5"
        Me.CjLabel5.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel5.TabIndex = 58
        Me.CjLabel5.Text = "电话"
        '
        'texMyName
        '
        Me.texMyName.Location = New System.Drawing.Point(76, 106)
        Me.texMyName.Name = "texMyName"
        Me.texMyName.Size = New System.Drawing.Size(121, 21)
        Me.texMyName.TabIndex = 57
        '
        'CjLabel4
        '
        Me.CjLabel4.AutoSize = True
        Me.CjLabel4.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel4.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel4.Location = New System.Drawing.Point(17, 109)
        Me.CjLabel4.Name = "CjLabel4"
        Me.CjLabel4.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel4.TabIndex = 56
        Me.CjLabel4.Text = "本人姓名"
        '
        'comState
        '
        Me.comState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comState.FormattingEnabled = True
        Me.comState.Location = New System.Drawing.Point(76, 77)
        Me.comState.MaxDropDownItems = 18
        Me.comState.Name = "comState"
        Me.comState.Size = New System.Drawing.Size(121, 20)
        Me.comState.TabIndex = 55
        '
        'CjLabel1
        '
        Me.CjLabel1.AutoSize = True
        Me.CjLabel1.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel1.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel1.Location = New System.Drawing.Point(17, 80)
        Me.CjLabel1.Name = "CjLabel1"
        Me.CjLabel1.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel1.TabIndex = 54
        Me.CjLabel1.Text = "所在省市"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(204, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "*"
        '
        'texMima
        '
        Me.texMima.Location = New System.Drawing.Point(76, 44)
        Me.texMima.Name = "texMima"
        Me.texMima.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texMima.Size = New System.Drawing.Size(122, 21)
        Me.texMima.TabIndex = 52
        '
        'CjLabel10
        '
        Me.CjLabel10.AutoSize = True
        Me.CjLabel10.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel10.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel10.Location = New System.Drawing.Point(41, 47)
        Me.CjLabel10.Name = "CjLabel10"
        Me.CjLabel10.Size = New System.Drawing.Size(29, 12)
        Me.CjLabel10.TabIndex = 51
        Me.CjLabel10.Text = "密码"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(204, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "*"
        '
        'texRegiMc
        '
        Me.texRegiMc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.texRegiMc.Location = New System.Drawing.Point(76, 14)
        Me.texRegiMc.Name = "texRegiMc"
        Me.texRegiMc.ReadOnly = True
        Me.texRegiMc.Size = New System.Drawing.Size(122, 21)
        Me.texRegiMc.TabIndex = 49
        '
        'CjLabel9
        '
        Me.CjLabel9.AutoSize = True
        Me.CjLabel9.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel9.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel9.Location = New System.Drawing.Point(17, 17)
        Me.CjLabel9.Name = "CjLabel9"
        Me.CjLabel9.Size = New System.Drawing.Size(53, 12)
        Me.CjLabel9.TabIndex = 48
        Me.CjLabel9.Text = "用户名称"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(558, 358)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "信息库设置  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.comXxkFl)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CjLabel11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CjLabel8)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer2.Size = New System.Drawing.Size(552, 352)
        Me.SplitContainer2.SplitterDistance = 72
        Me.SplitContainer2.TabIndex = 0
        '
        'comXxkFl
        '
        Me.comXxkFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXxkFl.FormattingEnabled = True
        Me.comXxkFl.Location = New System.Drawing.Point(88, 12)
        Me.comXxkFl.MaxDropDownItems = 18
        Me.comXxkFl.Name = "comXxkFl"
        Me.comXxkFl.Size = New System.Drawing.Size(202, 20)
        Me.comXxkFl.TabIndex = 2
        '
        'CjLabel11
        '
        Me.CjLabel11.AutoSize = True
        Me.CjLabel11.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel11.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel11.Location = New System.Drawing.Point(17, 15)
        Me.CjLabel11.Name = "CjLabel11"
        Me.CjLabel11.Size = New System.Drawing.Size(65, 12)
        Me.CjLabel11.TabIndex = 1
        Me.CjLabel11.Text = "信息库分类"
        '
        'CjLabel8
        '
        Me.CjLabel8.AutoSize = True
        Me.CjLabel8.BackColor = System.Drawing.Color.Transparent
        Me.CjLabel8.ForeColor = System.Drawing.Color.DarkGreen
        Me.CjLabel8.Location = New System.Drawing.Point(4, 53)
        Me.CjLabel8.Name = "CjLabel8"
        Me.CjLabel8.Size = New System.Drawing.Size(395, 12)
        Me.CjLabel8.TabIndex = 0
        Me.CjLabel8.Text = "┏ 在信息库列表中，选择添加到本软件桌面的信息库。（有勾表示选中）"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Tmp_Check, Me.Xxkmc, Me.Xxklj, Me.ConnState_n})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(552, 276)
        Me.DataGridView1.TabIndex = 0
        '
        'Tmp_Check
        '
        Me.Tmp_Check.HeaderText = "□"
        Me.Tmp_Check.Name = "Tmp_Check"
        Me.Tmp_Check.Width = 30
        '
        'Xxkmc
        '
        Me.Xxkmc.HeaderText = "题库名称"
        Me.Xxkmc.Name = "Xxkmc"
        Me.Xxkmc.ReadOnly = True
        Me.Xxkmc.Width = 160
        '
        'Xxklj
        '
        Me.Xxklj.HeaderText = "路径"
        Me.Xxklj.Name = "Xxklj"
        Me.Xxklj.ReadOnly = True
        Me.Xxklj.Width = 330
        '
        'ConnState_n
        '
        Me.ConnState_n.HeaderText = "连接方式"
        Me.ConnState_n.Items.AddRange(New Object() {"自动连接", "调用时连接"})
        Me.ConnState_n.Name = "ConnState_n"
        Me.ConnState_n.Visible = False
        Me.ConnState_n.Width = 130
        '
        'forXxkWzReg_a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(566, 437)
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "forXxkWzReg_a"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "XXX信息库网站"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel2.ResumeLayout(False)
        Me.SpliForm.ResumeLayout(False)
        Me.SpliBottom.Panel2.ResumeLayout(False)
        Me.SpliBottom.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.CjTabCtrl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.panMmRepe.ResumeLayout(False)
        Me.panMmRepe.PerformLayout()
        Me.panState.ResumeLayout(False)
        Me.panState.PerformLayout()
        Me.panProf.ResumeLayout(False)
        Me.panProf.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents labTkmc As System.Windows.Forms.Label
    Friend WithEvents CjTabCtrl1 As dllEvrerel_cj.cjTabCtrl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents panMmRepe As dllEvrerel_cj.cjPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents texMmRepe As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel7 As dllEvrerel_cj.cjLabel
    Friend WithEvents panState As dllEvrerel_cj.cjPanel
    Friend WithEvents texCity As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel2 As dllEvrerel_cj.cjLabel
    Friend WithEvents panProf As dllEvrerel_cj.cjPanel
    Friend WithEvents comKm As dllEvrerel_cj.cjComboBox
    Friend WithEvents labKm As dllEvrerel_cj.cjLabel
    Friend WithEvents comNj As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel3 As dllEvrerel_cj.cjLabel
    Friend WithEvents comProf As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel12 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents texEmail As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel6 As dllEvrerel_cj.cjLabel
    Friend WithEvents texPhone As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel5 As dllEvrerel_cj.cjLabel
    Friend WithEvents texMyName As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel4 As dllEvrerel_cj.cjLabel
    Friend WithEvents comState As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel1 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents texMima As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel10 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents texRegiMc As dllEvrerel_cj.cjTextBox
    Friend WithEvents CjLabel9 As dllEvrerel_cj.cjLabel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents CjLabel8 As dllEvrerel_cj.cjLabel
    Friend WithEvents Tmp_Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Xxkmc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Xxklj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConnState_n As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents comXxkFl As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjLabel11 As dllEvrerel_cj.cjLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
