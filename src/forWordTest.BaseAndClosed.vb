' Partial form that, when closed, runs an open-file check and then disposes itself.
Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1
    '窗体控制项定义
#Region " 窗体控制项定义 "
  
#End Region

#Region " 项目扩展 "

    '----------跳转到窗体关闭事件---------
    Private Sub forWordTest_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs before Dispose, while the form still exists.
        Call modCheckOpenFj.CheckOpenFj()
        '关闭窗体,释放所有资源
        Me.Dispose()

    End Sub
#End Region

End Class
