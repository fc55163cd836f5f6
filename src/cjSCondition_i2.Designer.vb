<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cjSCondition_i2
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjComboBox1 = New dllEvrerel_cj.cjComboBox
        Me.CjPanel1 = New dllEvrerel_cj.cjPanel
        Me.CjNumeric2 = New dllEvrerel_cj.cjNumeric
        Me.CjNumeric1 = New dllEvrerel_cj.cjNumeric
        Me.Label1 = New System.Windows.Forms.Label
        Me.CjPanel1.SuspendLayout()
        CType(Me.CjNumeric2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CjNumeric1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CjComboBox1
        '
        Me.CjComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CjComboBox1.FormattingEnabled = True
        Me.CjComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.CjComboBox1.MaxDropDownItems = 12
        Me.CjComboBox1.Name = "CjComboBox1"
        Me.CjComboBox1.Size = New System.Drawing.Size(53, 20)
        Me.CjComboBox1.TabIndex = 6
        '
        'CjPanel1
        '
        Me.CjPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CjPanel1.Controls.Add(Me.CjNumeric2)
        Me.CjPanel1.Controls.Add(Me.CjNumeric1)
        Me.CjPanel1.Controls.Add(Me.Label1)
        Me.CjPanel1.Location = New System.Drawing.Point(56, -1)
        Me.CjPanel1.Name = "CjPanel1"
        Me.CjPanel1.Size = New System.Drawing.Size(126, 24)
        Me.CjPanel1.TabIndex = 7
        '
        'CjNumeric2
        '
        Me.CjNumeric2.Location = New System.Drawing.Point(69, 0)
        Me.CjNumeric2.Name = "CjNumeric2"
        Me.CjNumeric2.Size = New System.Drawing.Size(50, 21)
        Me.CjNumeric2.TabIndex = 8
        '
        'CjNumeric1
        '
        Me.CjNumeric1.Location = New System.Drawing.Point(0, 0)
        Me.CjNumeric1.Name = "CjNumeric1"
        Me.CjNumeric1.Size = New System.Drawing.Size(50, 21)
        Me.CjNumeric1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(51, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "～"
        '
        'cjSCondition_i2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.CjPanel1)
        Me.Controls.Add(Me.CjComboBox1)
        Me.Name = "cjSCondition_i2"
        Me.Size = New System.Drawing.Size(180, 23)
        Me.CjPanel1.ResumeLayout(False)
        CType(Me.CjNumeric2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CjNumeric1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CjComboBox1 As dllEvrerel_cj.cjComboBox
    Friend WithEvents CjPanel1 As dllEvrerel_cj.cjPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CjNumeric2 As dllEvrerel_cj.cjNumeric
    Friend WithEvents CjNumeric1 As dllEvrerel_cj.cjNumeric

End Class
