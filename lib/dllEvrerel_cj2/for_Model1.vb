'基本对话框(固定布局): 底部横线 cjLine1, “确定”“取消”按钮
Public Class for_Model1
    Inherits Form

    ''' <summary>
    ''' WithEvents lets derived forms handle the buttons; this class attaches no click handlers.
    ''' </summary>
    Public WithEvents butConfirm As Button
    Public WithEvents butCancel As Button
    Public cjLine1 As Label
    Public ToolTip_Model1 As ToolTip
    Public HelpProvider1 As HelpProvider
    Private zo_components As System.ComponentModel.IContainer

    Public Sub New()
        zo_components = New System.ComponentModel.Container
        butConfirm = New Button
        butCancel = New Button
        cjLine1 = New Label
        ToolTip_Model1 = New ToolTip(zo_components)
        HelpProvider1 = New HelpProvider
        Me.SuspendLayout()
        cjLine1.Name = "cjLine1"
        ' A 3D border on a 2-pixel-high label draws the horizontal rule; its width and position,
        ' like the buttons' positions, are not set here.
        cjLine1.BorderStyle = BorderStyle.Fixed3D
        cjLine1.AutoSize = False
        cjLine1.Height = 2
        butConfirm.Name = "butConfirm"
        butConfirm.Text = "确定"
        butConfirm.Size = New Size(75, 23)
        butCancel.Name = "butCancel"
        butCancel.Text = "取消"
        butCancel.Size = New Size(75, 23)
        Me.Controls.Add(cjLine1)
        Me.Controls.Add(butConfirm)
        Me.Controls.Add(butCancel)
        ' Enter and Esc are routed to Confirm and Cancel.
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
        ' Only 1 gives OK; any other value gives Cancel.
        Me.DialogResult = If(nReturn = 1, DialogResult.OK, DialogResult.Cancel)
        Me.Close()
    End Sub
End Class
