<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forHzkm
    Inherits dllEvrerel_cj2.for_Mod1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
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
        'forHzkm
        '
        Me.ClientSize = New System.Drawing.Size(300, 360)
        Me.Name = "forHzkm"
        Me.Text = "汇总科目"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
End Class
