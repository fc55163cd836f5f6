'上传文件（夹）到网络信息库，显示进度
Public Class forUploadWin
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' This is public so the caller can read it after the form closes. It holds the failing file
    ''' path and the error message.
    ''' </summary>
    Public zc_ErrMess As String = ""        '出错信息，成功时为 ""
    Private zc_XxkMm As String, zc_ConnPara_jh As String, zc_WebUrl As String, zc_RelaF As String, zc_SourceF As String
    Private zl_IsFolder As Boolean, zc_RelaChild_jh As String, zl_IsAutoClose As Boolean

    Public Sub New(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWebUrl As String, ByVal cRelaF As String, _
                   ByVal cSourceF As String, ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_XxkMm = cXxkMm : zc_ConnPara_jh = cConnPara_jh : zc_WebUrl = cWebUrl : zc_RelaF = cRelaF : zc_SourceF = cSourceF
        zl_IsFolder = IsFolder : zc_RelaChild_jh = cRelaChild_jh : zl_IsAutoClose = IsAutoClose
        ' The upload itself runs in the Shown handler.
        labNote.Text = "上传：" & cSourceF
    End Sub

    ''' <summary>
    ''' 上传 zc_SourceF 到网站 zc_WebUrl 的 zc_RelaF（HTTP PUT 到该文件的网址）。清单 zc_RelaChild_jh 的第一行为
    ''' 文件夹名，其后为其中文件的相对路径：上传文件夹时为该文件夹中的文件；上传文件时为网页的附属文件夹
    ''' </summary>
    Private Sub forUploadWin_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim lisFile As New List(Of String), lisRela As New List(Of String)
        ' In aChild, entry 0 is a folder name and the entries after it are relative paths.
        Dim aChild() As String = dllCommon_cj.namArrays.StrToArr(zc_RelaChild_jh, False)
        Dim cDir As String = zc_SourceF, cRelaDir As String = zc_RelaF
        ' For a single file, that file is uploaded first. Its companion folder, aChild(0), is
        ' looked for next to both the source file and zc_RelaF. For a folder upload, cDir and
        ' cRelaDir stay as the folder and its target.
        If Not zl_IsFolder Then
            lisFile.Add(zc_SourceF) : lisRela.Add(zc_RelaF)
            If aChild IsNot Nothing Then
                cDir = IO.Path.GetDirectoryName(forDownloadWin.z_Path(zc_SourceF)) & "\" & aChild(0)
                cRelaDir = dllCommon_cj.namStrings.GetLastFgfLeft(zc_RelaF, "\") & "\" & aChild(0)
            End If
        End If
        If aChild IsNot Nothing Then
            ' Counting starts at 1 to skip the folder name. With {"imgs","a.png","b.png"},
            ' cDir\a.png and cDir\b.png are uploaded.
            For i As Integer = 1 To aChild.Length - 1
                lisFile.Add(cDir & "\" & aChild(i)) : lisRela.Add(cRelaDir & "\" & aChild(i))
            Next
        End If
        ' Max keeps the maximum at least 1, even when there are no files.
        ProgressBar1.Maximum = Math.Max(lisFile.Count, 1)
        Using oClient As New Net.WebClient
            For i As Integer = 0 To lisFile.Count - 1
                labNote.Text = "上传：" & lisFile(i)
                ' The uploads run synchronously on the UI thread, so DoEvents lets the label
                ' repaint between them.
                Application.DoEvents()
                Try
                    ' Backslashes become URL slashes. Each file is read whole and sent with PUT.
                    oClient.UploadData(zc_WebUrl & "/" & lisRela(i).Replace("\", "/"), "PUT", IO.File.ReadAllBytes(forDownloadWin.z_Path(lisFile(i))))
                Catch ex As Exception
                    ' The first failure stops all later uploads, and the progress bar stays at the
                    ' number finished.
                    zc_ErrMess = lisFile(i) & vbCrLf & ex.Message
                    Exit For
                End Try
                ProgressBar1.Value = i + 1
            Next
        End Using
        ' With auto-close on, the caller learns the outcome only from zc_ErrMess.
        If zl_IsAutoClose Then
            Me.Close()
        Else
            labNote.Text = If(zc_ErrMess = "", "上传完毕。", zc_ErrMess)
        End If
    End Sub
End Class
