<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forItemsSele
    Inherits dllEvrerel_cj2.for_Mod1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.chePingyu = New System.Windows.Forms.CheckBox()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.SpliForm.Panel1.Controls.Add(Me.CheckedListBox1)
        '
        'chePingyu
        '
        Me.chePingyu.Text = "评语"
        Me.chePingyu.Location = New System.Drawing.Point(8, 12)
        Me.chePingyu.AutoSize = True
        Me.chePingyu.Name = "chePingyu"
        Me.SpliBottom.Panel1.Controls.Add(Me.chePingyu)
        '
        'forItemsSele
        '
        Me.ClientSize = New System.Drawing.Size(320, 400)
        Me.Name = "forItemsSele"
        Me.Text = "选择"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents chePingyu As System.Windows.Forms.CheckBox
End Class
