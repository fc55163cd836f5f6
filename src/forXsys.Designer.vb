<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forXsys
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labNote = New dllEvrerel_cj.cjLabel
        Me.lisZd = New System.Windows.Forms.CheckedListBox
        Me.butUp = New dllEvrerel_cj.cjButton
        Me.butDown = New dllEvrerel_cj.cjButton
        Me.labWidth = New dllEvrerel_cj.cjLabel
        Me.numWidth = New dllEvrerel_cj.cjNumeric
        Me.butDefault = New dllEvrerel_cj.cjButton
        Me.labSort = New dllEvrerel_cj.cjLabel
        Me.comSort = New dllEvrerel_cj.cjComboBox
        Me.chkDesc = New dllEvrerel_cj.cjCheckBox
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labNote)
        Me.SpliForm.Panel1.Controls.Add(Me.lisZd)
        Me.SpliForm.Panel1.Controls.Add(Me.butUp)
        Me.SpliForm.Panel1.Controls.Add(Me.butDown)
        Me.SpliForm.Panel1.Controls.Add(Me.labWidth)
        Me.SpliForm.Panel1.Controls.Add(Me.numWidth)
        Me.SpliForm.Panel1.Controls.Add(Me.butDefault)
        Me.SpliForm.Panel1.Controls.Add(Me.labSort)
        Me.SpliForm.Panel1.Controls.Add(Me.comSort)
        Me.SpliForm.Panel1.Controls.Add(Me.chkDesc)
        Me.SpliForm.Size = New System.Drawing.Size(440, 420)
        Me.SpliForm.SplitterDistance = 370
        Me.SpliBottom.Size = New System.Drawing.Size(440, 46)
        Me.SpliBottom.SplitterDistance = 290
        '
        'labNote
        '
        Me.labNote.Location = New System.Drawing.Point(12, 10)
        Me.labNote.Name = "labNote"
        Me.labNote.Size = New System.Drawing.Size(300, 14)
        Me.labNote.TabIndex = 0
        Me.labNote.Text = "选择在数据管理器中显示的字段（及其顺序、宽度）："
        Me.labNote.AutoSize = True
        '
        'lisZd
        '
        Me.lisZd.Location = New System.Drawing.Point(12, 30)
        Me.lisZd.Name = "lisZd"
        Me.lisZd.Size = New System.Drawing.Size(300, 290)
        Me.lisZd.TabIndex = 1
        Me.lisZd.CheckOnClick = True
        '
        'butUp
        '
        Me.butUp.Location = New System.Drawing.Point(324, 30)
        Me.butUp.Name = "butUp"
        Me.butUp.Size = New System.Drawing.Size(100, 23)
        Me.butUp.TabIndex = 2
        Me.butUp.Text = "上移"
        '
        'butDown
        '
        Me.butDown.Location = New System.Drawing.Point(324, 60)
        Me.butDown.Name = "butDown"
        Me.butDown.Size = New System.Drawing.Size(100, 23)
        Me.butDown.TabIndex = 3
        Me.butDown.Text = "下移"
        '
        'labWidth
        '
        Me.labWidth.Location = New System.Drawing.Point(324, 100)
        Me.labWidth.Name = "labWidth"
        Me.labWidth.Size = New System.Drawing.Size(100, 14)
        Me.labWidth.TabIndex = 4
        Me.labWidth.Text = "列宽："
        Me.labWidth.AutoSize = True
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(324, 118)
        Me.numWidth.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.numWidth.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(100, 21)
        Me.numWidth.TabIndex = 5
        Me.numWidth.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'butDefault
        '
        Me.butDefault.Location = New System.Drawing.Point(324, 297)
        Me.butDefault.Name = "butDefault"
        Me.butDefault.Size = New System.Drawing.Size(100, 23)
        Me.butDefault.TabIndex = 6
        Me.butDefault.Text = "恢复默认"
        '
        'labSort
        '
        Me.labSort.Location = New System.Drawing.Point(12, 334)
        Me.labSort.Name = "labSort"
        Me.labSort.Size = New System.Drawing.Size(60, 14)
        Me.labSort.TabIndex = 7
        Me.labSort.Text = "排序字段："
        Me.labSort.AutoSize = True
        '
        'comSort
        '
        Me.comSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comSort.Location = New System.Drawing.Point(80, 330)
        Me.comSort.Name = "comSort"
        Me.comSort.Size = New System.Drawing.Size(232, 20)
        Me.comSort.TabIndex = 8
        '
        'chkDesc
        '
        Me.chkDesc.Location = New System.Drawing.Point(324, 330)
        Me.chkDesc.Name = "chkDesc"
        Me.chkDesc.Size = New System.Drawing.Size(100, 20)
        Me.chkDesc.TabIndex = 9
        Me.chkDesc.Text = "降序"
        '
        'forXsys
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(440, 420)
        Me.Name = "forXsys"
        Me.Text = "数据管理器布局"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labNote As dllEvrerel_cj.cjLabel
    Friend WithEvents lisZd As System.Windows.Forms.CheckedListBox
    Friend WithEvents butUp As dllEvrerel_cj.cjButton
    Friend WithEvents butDown As dllEvrerel_cj.cjButton
    Friend WithEvents labWidth As dllEvrerel_cj.cjLabel
    Friend WithEvents numWidth As dllEvrerel_cj.cjNumeric
    Friend WithEvents butDefault As dllEvrerel_cj.cjButton
    Friend WithEvents labSort As dllEvrerel_cj.cjLabel
    Friend WithEvents comSort As dllEvrerel_cj.cjComboBox
    Friend WithEvents chkDesc As dllEvrerel_cj.cjCheckBox

End Class
