<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFileManager
    Inherits forFileMana_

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
        Me.panInfo = New System.Windows.Forms.Panel
        Me.labJsms = New dllEvrerel_cj.cjLabel
        Me.CjPageOper1 = New dllEvrerel_cj2.cjPageOper
        Me.CjXxk_FlCombo1 = New SchoolAll.cjXxkFlCombo
        Me.panInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'panInfo
        '
        Me.panInfo.Controls.Add(Me.labJsms)
        Me.panInfo.Controls.Add(Me.CjPageOper1)
        Me.panInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.panInfo.Location = New System.Drawing.Point(0, 24)
        Me.panInfo.Name = "panInfo"
        Me.panInfo.Size = New System.Drawing.Size(884, 24)
        Me.panInfo.TabIndex = 3
        '
        'labJsms
        '
        Me.labJsms.AutoEllipsis = True
        Me.labJsms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.labJsms.Name = "labJsms"
        Me.labJsms.TabIndex = 0
        Me.labJsms.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CjPageOper1
        '
        Me.CjPageOper1.Dock = System.Windows.Forms.DockStyle.Right
        Me.CjPageOper1.Name = "CjPageOper1"
        Me.CjPageOper1.TabIndex = 1
        Me.CjPageOper1.Visible = False
        '
        'CjXxk_FlCombo1
        '
        Me.CjXxk_FlCombo1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CjXxk_FlCombo1.Location = New System.Drawing.Point(0, 0)
        Me.CjXxk_FlCombo1.Name = "CjXxk_FlCombo1"
        Me.CjXxk_FlCombo1.Size = New System.Drawing.Size(884, 24)
        Me.CjXxk_FlCombo1.TabIndex = 2
        '
        'forFileManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(884, 610)
        Me.Controls.Add(Me.panInfo)
        Me.Controls.Add(Me.CjXxk_FlCombo1)
        Me.Name = "forFileManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "数据管理器"
        Me.panInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CjXxk_FlCombo1 As SchoolAll.cjXxkFlCombo
    Friend WithEvents panInfo As System.Windows.Forms.Panel
    Friend WithEvents labJsms As dllEvrerel_cj.cjLabel
    Friend WithEvents CjPageOper1 As dllEvrerel_cj2.cjPageOper

End Class
