<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class forKeyFdGrid
    Inherits dllEvrerel_cj2.for_Mod1

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SpliForm.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Name = "DataGridView1"
        Me.SpliForm.Panel1.Controls.Add(Me.DataGridView1)
        '
        'forKeyFdGrid
        '
        Me.ClientSize = New System.Drawing.Size(480, 400)
        Me.Name = "forKeyFdGrid"
        Me.Text = "选择"
        Me.SpliForm.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
