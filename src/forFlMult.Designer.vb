<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forFlMult
    Inherits dllEvrerel_cj2.for_Mod1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FlTreeMult = New dllEvrerel_cj.cjTreeMult()
        Me.labTitle = New System.Windows.Forms.Label()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlTreeMult
        '
        Me.FlTreeMult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlTreeMult.Name = "FlTreeMult"
        Me.SpliForm.Panel1.Controls.Add(Me.FlTreeMult)
        '
        'labTitle
        '
        Me.labTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.labTitle.AutoSize = True
        Me.labTitle.Visible = False
        Me.labTitle.Name = "labTitle"
        Me.SpliForm.Panel1.Controls.Add(Me.labTitle)
        '
        'forFlMult
        '
        Me.ClientSize = New System.Drawing.Size(360, 440)
        Me.Name = "forFlMult"
        Me.Text = "选择类别"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents FlTreeMult As dllEvrerel_cj.cjTreeMult
    Friend WithEvents labTitle As System.Windows.Forms.Label
End Class
