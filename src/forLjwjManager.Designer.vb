<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forLjwjManager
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
        Me.lisFj = New System.Windows.Forms.ListBox
        Me.butAdd = New dllEvrerel_cj.cjButton
        Me.butCopy = New dllEvrerel_cj.cjButton
        Me.butCut = New dllEvrerel_cj.cjButton
        Me.butDele = New dllEvrerel_cj.cjButton
        Me.butRename = New dllEvrerel_cj.cjButton
        Me.butOpen = New dllEvrerel_cj.cjButton
        Me.butPaste = New dllEvrerel_cj.cjButton
        Me.butNew = New dllEvrerel_cj.cjButton
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SpliForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpliForm.Panel1
        '
        Me.SpliForm.Panel1.Controls.Add(Me.lisFj)
        Me.SpliForm.Panel1.Controls.Add(Me.butAdd)
        Me.SpliForm.Panel1.Controls.Add(Me.butCopy)
        Me.SpliForm.Panel1.Controls.Add(Me.butCut)
        Me.SpliForm.Panel1.Controls.Add(Me.butDele)
        Me.SpliForm.Panel1.Controls.Add(Me.butRename)
        Me.SpliForm.Panel1.Controls.Add(Me.butOpen)
        Me.SpliForm.Panel1.Controls.Add(Me.butPaste)
        Me.SpliForm.Panel1.Controls.Add(Me.butNew)
        Me.SpliForm.Size = New System.Drawing.Size(480, 340)
        Me.SpliForm.SplitterDistance = 290
        '
        'lisFj
        '
        Me.lisFj.Location = New System.Drawing.Point(12, 12)
        Me.lisFj.Name = "lisFj"
        Me.lisFj.Size = New System.Drawing.Size(340, 270)
        Me.lisFj.TabIndex = 0
        '
        'butAdd
        '
        Me.butAdd.Location = New System.Drawing.Point(362, 12)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(106, 25)
        Me.butAdd.TabIndex = 1
        Me.butAdd.Text = "添加…"
        '
        'butCopy
        '
        Me.butCopy.Location = New System.Drawing.Point(362, 44)
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(106, 25)
        Me.butCopy.TabIndex = 2
        Me.butCopy.Text = "复制"
        '
        'butCut
        '
        Me.butCut.Location = New System.Drawing.Point(362, 76)
        Me.butCut.Name = "butCut"
        Me.butCut.Size = New System.Drawing.Size(106, 25)
        Me.butCut.TabIndex = 3
        Me.butCut.Text = "剪切"
        '
        'butDele
        '
        Me.butDele.Location = New System.Drawing.Point(362, 108)
        Me.butDele.Name = "butDele"
        Me.butDele.Size = New System.Drawing.Size(106, 25)
        Me.butDele.TabIndex = 4
        Me.butDele.Text = "删除"
        '
        'butRename
        '
        Me.butRename.Location = New System.Drawing.Point(362, 140)
        Me.butRename.Name = "butRename"
        Me.butRename.Size = New System.Drawing.Size(106, 25)
        Me.butRename.TabIndex = 5
        Me.butRename.Text = "改名…"
        '
        'butOpen
        '
        Me.butOpen.Location = New System.Drawing.Point(362, 172)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(106, 25)
        Me.butOpen.TabIndex = 6
        Me.butOpen.Text = "打开"
        '
        'butPaste
        '
        Me.butPaste.Location = New System.Drawing.Point(362, 204)
        Me.butPaste.Name = "butPaste"
        Me.butPaste.Size = New System.Drawing.Size(106, 25)
        Me.butPaste.TabIndex = 7
        Me.butPaste.Text = "粘贴"
        '
        'butNew
        '
        Me.butNew.Location = New System.Drawing.Point(362, 236)
        Me.butNew.Name = "butNew"
        Me.butNew.Size = New System.Drawing.Size(106, 25)
        Me.butNew.TabIndex = 8
        Me.butNew.Text = "新建…"
        '
        'forLjwjManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(480, 340)
        Me.Name = "forLjwjManager"
        Me.Text = "附件管理"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.SpliForm.Panel1.PerformLayout()
        Me.SpliForm.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lisFj As System.Windows.Forms.ListBox
    Friend WithEvents butAdd As dllEvrerel_cj.cjButton
    Friend WithEvents butCopy As dllEvrerel_cj.cjButton
    Friend WithEvents butCut As dllEvrerel_cj.cjButton
    Friend WithEvents butDele As dllEvrerel_cj.cjButton
    Friend WithEvents butRename As dllEvrerel_cj.cjButton
    Friend WithEvents butOpen As dllEvrerel_cj.cjButton
    Friend WithEvents butPaste As dllEvrerel_cj.cjButton
    Friend WithEvents butNew As dllEvrerel_cj.cjButton

End Class
