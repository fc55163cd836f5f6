'基本对话框: 上部 SpliForm.Panel1 放内容, 下部 SpliBottom.Panel2 放“确定”“取消”按钮
Public Class for_Mod1
    Inherits Form

    Public WithEvents SpliForm As SplitContainer
    Public WithEvents SpliBottom As SplitContainer
    Public WithEvents butConfirm As Button
    Public WithEvents butCancel As Button
    Public ToolTip1 As ToolTip
    Public HelpProvider1 As HelpProvider
    Private zo_components As System.ComponentModel.IContainer

    Public Sub New()
        zo_components = New System.ComponentModel.Container
        SpliForm = New SplitContainer
        SpliBottom = New SplitContainer
        butConfirm = New Button
        butCancel = New Button
        ToolTip1 = New ToolTip(zo_components)
        HelpProvider1 = New HelpProvider
        Me.SuspendLayout()
        SpliForm.Dock = DockStyle.Fill
        SpliForm.Orientation = Orientation.Horizontal
        SpliForm.FixedPanel = FixedPanel.Panel2
        SpliForm.IsSplitterFixed = True
        SpliForm.Name = "SpliForm"
        SpliBottom.Dock = DockStyle.Fill
        SpliBottom.FixedPanel = FixedPanel.Panel2
        SpliBottom.IsSplitterFixed = True
        SpliBottom.Name = "SpliBottom"
        SpliBottom.Size = New Size(400, 40) : SpliBottom.SplitterDistance = 260   '按钮所在的 Panel2 宽 136（FixedPanel，窗体变大后仍保持）
        butConfirm.Name = "butConfirm"
        butConfirm.Text = "确定"
        butConfirm.Location = New Point(3, 11)
        butConfirm.Size = New Size(60, 23)
        butCancel.Name = "butCancel"
        butCancel.Text = "取消"
        butCancel.Location = New Point(69, 11)
        butCancel.Size = New Size(60, 23)
        SpliBottom.Panel2.Controls.Add(butConfirm)
        SpliBottom.Panel2.Controls.Add(butCancel)
        SpliForm.Panel2.Controls.Add(SpliBottom)
        Me.Controls.Add(SpliForm)
        Me.AcceptButton = butConfirm
        Me.CancelButton = butCancel
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    '关闭对话框: 1 (成功) 为 OK, 其他为 Cancel
    Public Sub z_close(ByVal nReturn As Integer)
        Me.DialogResult = If(nReturn = 1, DialogResult.OK, DialogResult.Cancel)
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
        z_close(0)
    End Sub
End Class
