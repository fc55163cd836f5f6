Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports SchoolAll

'软件注册 (替代品网站总是拒绝) 与检查更新: 当前文件夹的 LiheUpdatePath.ini 指向替代品网站
<Collection("App")>
Public Class RegisterUpdateTests
    Implements IClassFixture(Of DatumServerFixture), IDisposable

    ''' <summary>
    ''' S serves the files under S.cFolder at S.cUrl. The tests write the update information into
    ''' that folder.
    ''' </summary>
    Private ReadOnly F As AppFixture, S As DatumServerFixture
    Private ReadOnly zc_OldDir As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' xUnit creates a new class instance for each test, so each test gets its own random temp
    ''' folder.
    ''' </summary>
    Private ReadOnly zc_Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New(ByVal oApp As AppFixture, ByVal oServer As DatumServerFixture)
        F = oApp : S = oServer
        Directory.CreateDirectory(zc_Dir)
        ' The ini file points the update path at the test server's GaoZhong folder.
        File.WriteAllText(Path.Combine(zc_Dir, "LiheUpdatePath.ini"), S.cUrl & "/GaoZhong:" & vbCrLf)
        ' The current directory is process-wide. Changing it relies on the App collection running
        ' its tests one after another.
        Directory.SetCurrentDirectory(zc_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The original directory is restored first, so the temp folder is no longer current when
        ' it is deleted recursively.
        Directory.SetCurrentDirectory(zc_OldDir)
        Directory.Delete(zc_Dir, True)
    End Sub

    '软件注册窗口中识别码为 cSbm、注册码为 cRjmm 时确认; 返回消息框的文字
    Private Function z_Register(ByVal cSbm As String, ByVal cRjmm As String) As String()
        ' WebTests.z_CloseMsgBoxes runs the action, closes each message box it raises and returns
        ' their texts.
        Return WebTests.z_CloseMsgBoxes(F,
            Sub()
                Using oForm As New forRegister
                    oForm.Show()
                    Dim aTex() As Control = {oForm.Controls.Find("texSbm", True)(0), oForm.Controls.Find("texRjmm", True)(0)}
                    ' Nothing leaves the identification code as the form shows it, while "" clears
                    ' it.
                    If cSbm IsNot Nothing Then aTex(0).Text = cSbm
                    aTex(1).Text = cRjmm
                    oForm.butConfirm.PerformClick()
                End Using
            End Sub).ToArray
    End Function

    <Fact>
    Public Sub Register_RefusedAndCopyStaysUnregistered()
        Assert.Equal({"软件注册: ‘软件密码’有误！"}, z_Register(Nothing, "12345678"))
        ' After the refusal, the Regi_Sbm server parameter still ends in "~,~False".
        Assert.EndsWith("~,~False", CStr(claDatumBusi.GetServPara("", Enums.ServerPara.Regi_Sbm)))
    End Sub

    <Fact>
    Public Sub Register_EmptyIdentificationCode()
        Assert.Equal({"软件注册: ‘识别码’不能为空值！"}, z_Register("", "12345678"))
    End Sub

    '检查更新窗口中按‘检查’; 返回其说明及消息框的文字
    Private Function z_Check() As String()
        Dim cNote As String = ""
        Dim aMess As List(Of String) = WebTests.z_CloseMsgBoxes(F,
            Sub()
                Using oForm As New forCheckUpdate
                    oForm.Show()
                    oForm.butConfirm.PerformClick()
                    ' The note is read inside the Using block, before the form is disposed.
                    cNote = oForm.Controls.Find("texNote", True)(0).Text
                End Using
            End Sub)
        ' The note goes first, followed by the message texts.
        aMess.Insert(0, cNote)
        Return aMess.ToArray
    End Function

    <Fact>
    Public Sub UpdateCheck_UpToDateThenNewerOffered()
        Dim cInfo As String = Path.Combine(S.cFolder, "GaoZhong", "EvrerelUpdate_new", "Update.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(cInfo))
        Dim oRun As Version = GetType(forCheckUpdate).Assembly.GetName().Version    '运行的版本 (程序的)
        ' Update.txt names the offered executable, with the version in the file name. Offering the
        ' running version must give no message box.
        File.WriteAllText(cInfo, "SchoolAll_" & oRun.ToString & ".exe")
        Assert.Equal({"当前版本（" & oRun.ToString & "）已是最新版本。"}, z_Check())
        Dim cNew As String = New Version(oRun.Major, oRun.Minor, oRun.Build + 1, 0).ToString
        File.WriteAllText(cInfo, "SchoolAll_" & cNew & ".exe")
        Dim aResult() As String = z_Check()
        Assert.StartsWith("有新版本：" & cNew, aResult(0))
        ' Besides the note, a second text is a message box asking to download.
        Assert.Contains("现在下载并更新吗", aResult(1))
    End Sub

    '启动后的后台检查 (MainMdiForm 启动的 z_AutoUpdate 线程): 有新版本时在主界面上提示
    <Fact>
    Public Sub UpdateCheck_BackgroundThreadOffersNewer()
        Dim cInfo As String = Path.Combine(S.cFolder, "GaoZhong", "EvrerelUpdate_new", "Update.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(cInfo))
        Dim oRun As Version = GetType(forCheckUpdate).Assembly.GetName().Version
        File.WriteAllText(cInfo, "SchoolAll_" & New Version(oRun.Major + 1, 0).ToString & ".exe")
        Dim aMess As List(Of String) = WebTests.z_CloseMsgBoxes(F,
            Sub()
                ' z_AutoUpdate runs on its own thread. This thread pumps messages until it ends,
                ' so the box it raises can appear and be closed.
                Dim oThread As New Threading.Thread(AddressOf modUpdate.z_AutoUpdate)
                oThread.Start()
                While oThread.IsAlive
                    Application.DoEvents() : Threading.Thread.Sleep(50)
                End While
            End Sub)
        ' Exactly one box is expected.
        Assert.Contains("软件更新: 有新版本", Assert.Single(aMess))
    End Sub

    <Fact>
    Public Sub UpdateCheck_ServerUnreachable()
        ' The relative path writes into the current directory, which is zc_Dir, and points the
        ' update path at port 1 on the local machine.
        File.WriteAllText("LiheUpdatePath.ini", "http://127.0.0.1:1/GaoZhong:")
        Assert.StartsWith("网络不通", z_Check()(0))
    End Sub

    <Fact>
    Public Sub LinkVersion_ComparedAsNumbers()
        Assert.True(modUpdate.z_IsNewer("http://127.0.0.1/a/EvrerelUpdate_new/SchoolAll_1.0.10.0.exe", "1.0.9.0"))
        Assert.False(modUpdate.z_IsNewer("http://127.0.0.1/a/EvrerelUpdate_new/SchoolAll_1.0.9.0.exe", "1.0.10.0"))
        ' A link with no version in its file name is never newer.
        Assert.False(modUpdate.z_IsNewer("http://127.0.0.1/a/EvrerelUpdate_new/SchoolAll.exe", "1.0.0.0"))
    End Sub
End Class
