<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forAbout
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
        Me.labProduct = New dllEvrerel_cj.cjLabel
        Me.labVersion = New dllEvrerel_cj.cjLabel
        Me.labZchm = New dllEvrerel_cj.cjLabel
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.labProduct)
        Me.SpliForm.Panel1.Controls.Add(Me.labVersion)
        Me.SpliForm.Panel1.Controls.Add(Me.labZchm)
        Me.SpliForm.Size = New System.Drawing.Size(380, 200)
        Me.SpliForm.SplitterDistance = 150
        '
        'labProduct
        '
        Me.labProduct.Location = New System.Drawing.Point(20, 20)
        Me.labProduct.Name = "labProduct"
        Me.labProduct.Size = New System.Drawing.Size(340, 14)
        Me.labProduct.TabIndex = 0
        Me.labProduct.AutoSize = True
        '
        'labVersion
        '
        Me.labVersion.Location = New System.Drawing.Point(20, 50)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(340, 14)
        Me.labVersion.TabIndex = 1
        Me.labVersion.AutoSize = True
        '
        'labZchm
        '
        Me.labZchm.Location = New System.Drawing.Point(20, 80)
        Me.labZchm.Name = "labZchm"
        Me.labZchm.Size = New System.Drawing.Size(340, 14)
        Me.labZchm.TabIndex = 2
        Me.labZchm.AutoSize = True
        '
        'forAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(380, 200)
        Me.Name = "forAbout"
        Me.Text = "关于"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labProduct As dllEvrerel_cj.cjLabel
    Friend WithEvents labVersion As dllEvrerel_cj.cjLabel
    Friend WithEvents labZchm As dllEvrerel_cj.cjLabel

End Class
