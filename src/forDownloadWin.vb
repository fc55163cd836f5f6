'从网络信息库下载文件（夹），显示进度
Public Class forDownloadWin
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Read by the caller after the form closes, because the form may close itself.
    ''' </summary>
    Public zc_ErrMess As String = ""        '出错信息，成功时为 ""
    Private zc_UrlDatumFile As String, zc_UrlF As String, zc_TargetF As String
    ''' <summary>
    ''' zc_RelaChild_jh is the manifest text: a folder name followed by relative file paths.
    ''' </summary>
    Private zl_IsFolder As Boolean, zc_RelaChild_jh As String, zl_IsAutoClose As Boolean

    Public Sub New(ByVal cUrlDatumFile As String, ByVal cUrlF As String, ByVal cTargetF As String, _
                   ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean)
        InitializeComponent()
        zc_UrlDatumFile = cUrlDatumFile : zc_UrlF = cUrlF : zc_TargetF = cTargetF
        zl_IsFolder = IsFolder : zc_RelaChild_jh = cRelaChild_jh : zl_IsAutoClose = IsAutoClose
        labNote.Text = "下载：" & cUrlF
    End Sub

    ''' <summary>
    ''' 下载 zc_UrlF 到 zc_TargetF。清单 zc_RelaChild_jh 的第一行为文件夹名，其后为其中文件的相对路径：
    ''' 下载文件夹时为该文件夹中要下载的文件；下载文件时为网页的附属文件夹（与文件在同一文件夹中）
    ''' </summary>
    Private Sub forDownloadWin_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim lisUrl As New List(Of String), lisFile As New List(Of String)
        ' A null aChild means there is no manifest, so only the main file, or nothing for a
        ' folder, is downloaded.
        Dim aChild() As String = dllCommon_cj.namArrays.StrToArr(zc_RelaChild_jh, False)
        Dim cUrlDir As String = zc_UrlF, cDir As String = zc_TargetF
        If Not zl_IsFolder Then
            lisUrl.Add(zc_UrlF) : lisFile.Add(zc_TargetF)
            If aChild IsNot Nothing Then
                cUrlDir = zc_UrlF.Substring(0, zc_UrlF.LastIndexOf("/")) & "/" & aChild(0)
                cDir = IO.Path.GetDirectoryName(z_Path(zc_TargetF)) & "\" & aChild(0)
            End If
        End If
        If aChild IsNot Nothing Then
            ' Starts at 1 because entry 0 is the folder name, not a file. For a folder download,
            ' the entries are relative to zc_UrlF and zc_TargetF.
            For i As Integer = 1 To aChild.Length - 1
                ' Example: img\x.png maps to cUrlDir/img/x.png and to cDir\img\x.png.
                lisUrl.Add(cUrlDir & "/" & aChild(i).Replace("\", "/")) : lisFile.Add(cDir & "\" & aChild(i))
            Next
        End If
        ' At least 1, so an empty list still gives a valid progress range.
        ProgressBar1.Maximum = Math.Max(lisUrl.Count, 1)
        Using oClient As New Net.WebClient
            For i As Integer = 0 To lisUrl.Count - 1
                labNote.Text = "下载：" & lisUrl(i)
                ' Lets the label repaint between the blocking synchronous downloads.
                Application.DoEvents()
                Try
                    Dim cFile As String = z_Path(lisFile(i))
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cFile))
                    oClient.DownloadFile(lisUrl(i), cFile)
                Catch ex As Exception
                    zc_ErrMess = lisUrl(i) & vbCrLf & ex.Message
                    ' Stops at the first failure. Files already downloaded stay on disk, and
                    ' zc_ErrMess keeps the failing URL.
                    Exit For
                End Try
                ProgressBar1.Value = i + 1
            Next
        End Using
        ' With auto-close, the caller must read zc_ErrMess to learn the outcome.
        If zl_IsAutoClose Then
            Me.Close()
        Else
            labNote.Text = If(zc_ErrMess = "", "下载完毕。", zc_ErrMess)
        End If
    End Sub

    '程序的路径用 "\"：换成本机的分隔符
    Friend Shared Function z_Path(ByVal cPath As String) As String
        ' On Windows the separator is already "\", so the path is unchanged.
        Return cPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function
End Class
