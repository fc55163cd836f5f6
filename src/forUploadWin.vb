'上传文件（夹）到网络信息库，显示进度
Public Class forUploadWin
    Inherits dllEvrerel_cj2.for_Mod1

    Public zc_ErrMess As String = ""        '出错信息，成功时为 ""
    Private zc_XxkMm As String, zc_ConnPara_jh As String, zc_WebUrl As String, zc_RelaF As String, zc_SourceF As String
    Private zl_IsFolder As Boolean, zc_RelaChild_jh As String, zl_IsAutoClose As Boolean

    Public Sub New(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWebUrl As String, ByVal cRelaF As String, _
                   ByVal cSourceF As String, ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_XxkMm = cXxkMm : zc_ConnPara_jh = cConnPara_jh : zc_WebUrl = cWebUrl : zc_RelaF = cRelaF : zc_SourceF = cSourceF
        zl_IsFolder = IsFolder : zc_RelaChild_jh = cRelaChild_jh : zl_IsAutoClose = IsAutoClose
        labNote.Text = "上传：" & cSourceF
    End Sub

    Private Sub forUploadWin_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Throw New NotImplementedException()
    End Sub
End Class
