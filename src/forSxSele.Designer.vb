<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forSxSele
    Inherits dllEvrerel_cj2.for_Mod1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CjCheckGrid1 = New forSxSele.cjCheckGrid()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CjCheckGrid1
        '
        Me.CjCheckGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CjCheckGrid1.Name = "CjCheckGrid1"
        Me.SpliForm.Panel1.Controls.Add(Me.CjCheckGrid1)
        '
        'forSxSele
        '
        Me.ClientSize = New System.Drawing.Size(360, 440)
        Me.Name = "forSxSele"
        Me.Text = "选择输出字段"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents CjCheckGrid1 As forSxSele.cjCheckGrid
End Class
