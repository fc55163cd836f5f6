<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSxNumFilt
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjComboBox_tx = New dllEvrerel_cj.cjComboBox
        Me.CjNumeric1 = New dllEvrerel_cj.cjNumeric
        Me.CjSCondition_i21 = New SchoolAll.cjSCondition_i2
        Me.CjComboBox_fl = New dllEvrerel_cj.cjComboBox
        CType(Me.CjNumeric1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CjComboBox_tx
        '
        Me.CjComboBox_tx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox_tx.FormattingEnabled = True
        Me.CjComboBox_tx.Location = New System.Drawing.Point(116, 0)
        Me.CjComboBox_tx.MaxDropDownItems = 16
        Me.CjComboBox_tx.Name = "CjComboBox_tx"
        Me.CjComboBox_tx.Size = New System.Drawing.Size(104, 20)
        Me.CjComboBox_tx.TabIndex = 0
        '
        'CjNumeric1
        '
        Me.CjNumeric1.Location = New System.Drawing.Point(424, 0)
        Me.CjNumeric1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.CjNumeric1.Name = "CjNumeric1"
        Me.CjNumeric1.Size = New System.Drawing.Size(67, 21)
        Me.CjNumeric1.TabIndex = 2
        '
        'CjSCondition_i21
        '
        Me.CjSCondition_i21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CjSCondition_i21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjSCondition_i21.Location = New System.Drawing.Point(232, -1)
        Me.CjSCondition_i21.Name = "CjSCondition_i21"
        Me.CjSCondition_i21.Size = New System.Drawing.Size(180, 23)
        Me.CjSCondition_i21.TabIndex = 3
        '
        'CjComboBox_fl
        '
        Me.CjComboBox_fl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox_fl.DropDownWidth = 120
        Me.CjComboBox_fl.FormattingEnabled = True
        Me.CjComboBox_fl.Location = New System.Drawing.Point(0, 0)
        Me.CjComboBox_fl.MaxDropDownItems = 16
        Me.CjComboBox_fl.Name = "CjComboBox_fl"
        Me.CjComboBox_fl.Size = New System.Drawing.Size(104, 20)
        Me.CjComboBox_fl.TabIndex = 4
        '
        'cjSxNumFilt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit   '随所在窗口缩放（本控件单独按字体缩放时，其中的‘数量’框移出控件之外）
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.CjComboBox_fl)
        Me.Controls.Add(Me.CjSCondition_i21)
        Me.Controls.Add(Me.CjNumeric1)
        Me.Controls.Add(Me.CjComboBox_tx)
        Me.Name = "cjSxNumFilt"
        Me.Size = New System.Drawing.Size(498, 25)
        CType(Me.CjNumeric1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjComboBox_tx As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjNumeric1 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjSCondition_i21 As cjSCondition_i2
    Friend WithEvents CjComboBox_fl As dllEvrerel_cj.cjComboBox

End Class
