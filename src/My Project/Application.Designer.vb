Option Strict On
Option Explicit On

Namespace My

    '应用程序框架: 主窗体为 MainMdiForm (My.Forms.MainMdiForm 即运行中的主窗口)
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SchoolAll.MainMdiForm
            '主窗体关闭即结束程序 (AfterMainFormCloses)：Mono 在 Load/Shown 中关闭主窗体时不结束消息循环
            AddHandler Me.MainForm.FormClosed, Sub(sender As Object, e As Global.System.Windows.Forms.FormClosedEventArgs) Global.System.Windows.Forms.Application.ExitThread()
        End Sub
    End Class
End Namespace
