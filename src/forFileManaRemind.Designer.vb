<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManaRemind
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CjGridView1 = New dllEvrerel_cj.cjGridView
        Me.labCount = New System.Windows.Forms.Label
        Me.labAuto = New System.Windows.Forms.Label
        Me.comAuto = New System.Windows.Forms.ComboBox
        Me.labXxk = New System.Windows.Forms.Label
        Me.comXxk = New System.Windows.Forms.ComboBox
        Me.labBmc = New System.Windows.Forms.Label
        Me.comBmc = New System.Windows.Forms.ComboBox
        Me.labZd = New System.Windows.Forms.Label
        Me.comZd = New System.Windows.Forms.ComboBox
        Me.labTs = New System.Windows.Forms.Label
        Me.numTs = New System.Windows.Forms.NumericUpDown
        Me.butAdd = New System.Windows.Forms.Button
        Me.gridSet = New dllEvrerel_cj.cjGridView
        Me.butDele = New System.Windows.Forms.Button
        Me.butSave = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CjGridView1)
        Me.TabPage1.Controls.Add(Me.labCount)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "近期信息"
        '
        'CjGridView1
        '
        Me.CjGridView1.AllowUserToAddRows = False
        Me.CjGridView1.AllowUserToDeleteRows = False
        Me.CjGridView1.ReadOnly = True
        Me.CjGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CjGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjGridView1.Name = "CjGridView1"
        Me.CjGridView1.TabIndex = 1
        '
        'labCount
        '
        Me.labCount.Dock = System.Windows.Forms.DockStyle.Top
        Me.labCount.Height = 24
        Me.labCount.Name = "labCount"
        Me.labCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.labAuto)
        Me.TabPage2.Controls.Add(Me.comAuto)
        Me.TabPage2.Controls.Add(Me.labXxk)
        Me.TabPage2.Controls.Add(Me.comXxk)
        Me.TabPage2.Controls.Add(Me.labBmc)
        Me.TabPage2.Controls.Add(Me.comBmc)
        Me.TabPage2.Controls.Add(Me.labZd)
        Me.TabPage2.Controls.Add(Me.comZd)
        Me.TabPage2.Controls.Add(Me.labTs)
        Me.TabPage2.Controls.Add(Me.numTs)
        Me.TabPage2.Controls.Add(Me.butAdd)
        Me.TabPage2.Controls.Add(Me.gridSet)
        Me.TabPage2.Controls.Add(Me.butDele)
        Me.TabPage2.Controls.Add(Me.butSave)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "提醒设置"
        '
        'labAuto, comAuto
        '
        Me.labAuto.AutoSize = True
        Me.labAuto.Location = New System.Drawing.Point(10, 14)
        Me.labAuto.Text = "自动提醒"
        Me.comAuto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comAuto.Items.AddRange(New Object() {"不自动提醒", "启动时提醒", "启动时及每小时提醒"})
        Me.comAuto.Location = New System.Drawing.Point(80, 10)
        Me.comAuto.Size = New System.Drawing.Size(160, 20)
        '
        'labXxk, comXxk, labBmc, comBmc
        '
        Me.labXxk.AutoSize = True
        Me.labXxk.Location = New System.Drawing.Point(10, 46)
        Me.labXxk.Text = "信息库"
        Me.comXxk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comXxk.Location = New System.Drawing.Point(80, 42)
        Me.comXxk.Size = New System.Drawing.Size(160, 20)
        Me.labBmc.AutoSize = True
        Me.labBmc.Location = New System.Drawing.Point(260, 46)
        Me.labBmc.Text = "数据表"
        Me.comBmc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comBmc.Location = New System.Drawing.Point(320, 42)
        Me.comBmc.Size = New System.Drawing.Size(140, 20)
        '
        'labZd, comZd, labTs, numTs, butAdd
        '
        Me.labZd.AutoSize = True
        Me.labZd.Location = New System.Drawing.Point(10, 78)
        Me.labZd.Text = "日期字段"
        Me.comZd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comZd.Location = New System.Drawing.Point(80, 74)
        Me.comZd.Size = New System.Drawing.Size(160, 20)
        Me.labTs.AutoSize = True
        Me.labTs.Location = New System.Drawing.Point(260, 78)
        Me.labTs.Text = "提前天数"
        Me.numTs.Location = New System.Drawing.Point(320, 74)
        Me.numTs.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.numTs.Size = New System.Drawing.Size(60, 21)
        Me.numTs.Value = New Decimal(New Integer() {7, 0, 0, 0})
        Me.butAdd.Location = New System.Drawing.Point(400, 72)
        Me.butAdd.Size = New System.Drawing.Size(60, 24)
        Me.butAdd.Text = "添加"
        '
        'gridSet
        '
        Me.gridSet.AllowUserToAddRows = False
        Me.gridSet.AllowUserToDeleteRows = False
        Me.gridSet.ReadOnly = True
        Me.gridSet.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridSet.Location = New System.Drawing.Point(10, 106)
        Me.gridSet.Size = New System.Drawing.Size(530, 130)
        Me.gridSet.Name = "gridSet"
        '
        'butDele, butSave
        '
        Me.butDele.Location = New System.Drawing.Point(10, 244)
        Me.butDele.Size = New System.Drawing.Size(60, 24)
        Me.butDele.Text = "删除"
        Me.butSave.Location = New System.Drawing.Point(480, 244)
        Me.butSave.Size = New System.Drawing.Size(60, 24)
        Me.butSave.Text = "保存"
        '
        'forFileManaRemind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "forFileManaRemind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "近期信息窗"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.CjGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CjGridView1 As dllEvrerel_cj.cjGridView
    Friend WithEvents labCount As System.Windows.Forms.Label
    Friend WithEvents labAuto As System.Windows.Forms.Label
    Friend WithEvents comAuto As System.Windows.Forms.ComboBox
    Friend WithEvents labXxk As System.Windows.Forms.Label
    Friend WithEvents comXxk As System.Windows.Forms.ComboBox
    Friend WithEvents labBmc As System.Windows.Forms.Label
    Friend WithEvents comBmc As System.Windows.Forms.ComboBox
    Friend WithEvents labZd As System.Windows.Forms.Label
    Friend WithEvents comZd As System.Windows.Forms.ComboBox
    Friend WithEvents labTs As System.Windows.Forms.Label
    Friend WithEvents numTs As System.Windows.Forms.NumericUpDown
    Friend WithEvents butAdd As System.Windows.Forms.Button
    Friend WithEvents gridSet As dllEvrerel_cj.cjGridView
    Friend WithEvents butDele As System.Windows.Forms.Button
    Friend WithEvents butSave As System.Windows.Forms.Button

End Class
