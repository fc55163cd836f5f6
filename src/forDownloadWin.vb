'从网络信息库下载文件（夹），显示进度
Public Class forDownloadWin
    Inherits dllEvrerel_cj2.for_Mod1

    Public zc_ErrMess As String = ""        '出错信息，成功时为 ""
    Private zc_UrlDatumFile As String, zc_UrlF As String, zc_TargetF As String
    Private zl_IsFolder As Boolean, zc_RelaChild_jh As String, zl_IsAutoClose As Boolean

    Public Sub New(ByVal cUrlDatumFile As String, ByVal cUrlF As String, ByVal cTargetF As String, _
                   ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_UrlDatumFile = cUrlDatumFile : zc_UrlF = cUrlF : zc_TargetF = cTargetF
        zl_IsFolder = IsFolder : zc_RelaChild_jh = cRelaChild_jh : zl_IsAutoClose = IsAutoClose
        labNote.Text = "下载：" & cUrlF
    End Sub

    Private Sub forDownloadWin_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Throw New NotImplementedException()
    End Sub
End Class
