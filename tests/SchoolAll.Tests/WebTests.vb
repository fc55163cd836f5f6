Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

''' <summary>
''' 信息库网站的替代品 (stubs/DatumServer) 作为子进程在本机的空闲端口上; 服务器文件夹中有本机试题库的一份 (tk)
''' 及在线信息库列表 Lh_RegiInfo\XxkLists.txt
''' </summary>
Public Class DatumServerFixture
    Implements IDisposable

    ''' <summary>
    ''' Runs the online registration, login and network library features against a DatumServer.exe
    ''' process started under mono on a free loopback port. DatumServerFixture is created once for
    ''' the class: it writes the site's library list and starts the server, and the WebTests
    ''' constructor copies the local question library into the server folder as library tk. Tests
    ''' register users through z_Regi, add a library row to wj8 with z_AddWebRow and wait for the
    ''' main form's linking thread with z_WaitLink. z_CloseMsgBoxes runs UI actions while closing
    ''' any message box they raise. After each test, Dispose removes every http library from wj8;
    ''' the fixture's Dispose stops the server and deletes its folder.
    ''' </summary>
    Public ReadOnly cFolder As String = Path.Combine(Path.GetTempPath(), "DatumServer_" & Path.GetRandomFileName())
    ''' <summary>
    ''' Base address of the server; a library on it is addressed as this value plus a colon and a
    ''' folder name, as in cUrl &amp; ":tk".
    ''' </summary>
    Public ReadOnly cUrl As String
    Private ReadOnly zo_Process As Process

    Public Sub New()
        ' Binding to port 0 lets the system pick a free port, which is read and then released so
        ' the server can bind it.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        cUrl = "http://127.0.0.1:" & nPort
        Directory.CreateDirectory(Path.Combine(cFolder, "Lh_RegiInfo"))
        ' The list holds one category with one library at cUrl:tk, which is the single row the
        ' site list form shows.
        File.WriteAllText(Path.Combine(cFolder, "Lh_RegiInfo", "XxkLists.txt"), "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<BootNode><XxkFl FlName=""题库""><XxkPara XxkName=""网上试题库"" XxkUrl=""" & cUrl & ":tk"" /></XxkFl></BootNode>")
        ' The server runs from the test output directory and receives the port and the quoted
        ' folder path as arguments.
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DatumServer.exe") & """ " & nPort & " """ & cFolder & """")
        oStart.UseShellExecute = False : oStart.RedirectStandardOutput = True
        zo_Process = Process.Start(oStart)
        ' Reading this line blocks until the server is listening, so no test connects too early.
        zo_Process.StandardOutput.ReadLine()      '开始监听后输出一行; 其后的输出读掉 (管道满时服务器会停住)
        Dim oOut As StreamReader = zo_Process.StandardOutput
        Threading.Tasks.Task.Run(Sub() oOut.ReadToEnd())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed only if it is still running, and the wait for it to exit is capped
        ' at 5 seconds before its folder is deleted.
        If Not zo_Process.HasExited Then zo_Process.Kill()
        zo_Process.WaitForExit(5000)
        Directory.Delete(cFolder, True)
    End Sub
End Class

'在线登录与网络信息库: 经替代品网站
<Collection("App")>
Public Class WebTests
    Implements IClassFixture(Of DatumServerFixture), IDisposable

    Private ReadOnly F As AppFixture, S As DatumServerFixture

    Public Sub New(ByVal oApp As AppFixture, ByVal oServer As DatumServerFixture)
        F = oApp : S = oServer
        ' The class fixture is shared by all tests here, so the library file is copied only on
        ' first use, and later tests see changes earlier tests made to it.
        Dim cLib As String = Path.Combine(S.cFolder, "tk", "Slwl_wj.sdf")
        If Not File.Exists(cLib) Then
            Directory.CreateDirectory(Path.GetDirectoryName(cLib))
            File.Copy(Path.Combine(F.cDataPath, "自定义题库", "Slwl_wj.sdf"), cLib)
        End If
    End Sub

    '网站上的用户 cUser (密码 cPwd); 已注册时不变
    Private Sub z_Regi(ByVal cUser As String, ByVal cPwd As String)
        ' The fields are joined with CRLF; the empty last entry makes the text end with a line
        ' break.
        modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cInsert, String.Join(vbCrLf, {cUser, cPwd, "北京", "海淀", "张三", "zs@school.cn", "教师", "高一", "数学", ""}))
    End Sub

    '同 forXxkWzReg_a.z_Wj8Add: 网站上的试题库 (cXxk) 登记到 wj8, 主界面加上其名称标签并连接
    Private Function z_AddWebRow(ByVal cUser As String, ByVal cPwd As String, Optional ByVal cXxk As String = "tk") As Integer
        z_Regi(cUser, cPwd)
        ' Assigning to the function name sets the return value, so the library number is kept
        ' while z_WaitLink runs afterwards, outside the UI call.
        z_AddWebRow = F.Ui(Function()
                        Dim nXxkbh As Integer = modXxkEdit.z_GetNewXxkbh()
                        ' The display name takes cXxk from its third character on, so tk adds no
                        ' suffix and tk2 adds 2.
                        Dim oRow As DataRow = modXxkEdit.NewWj8Row(nXxkbh, "网上试题库" & cXxk.Substring(2), S.cUrl & ":" & cXxk)
                        ' The login, ConnState_n 1 and PageRecNu_n 100 are stored on the row,
                        ' which goes both into the shared in-memory wj8 table and into the Wj8
                        ' database table.
                        oRow("yhname") = cUser : oRow("AccessMm") = cPwd : oRow("ConnState_n") = 1 : oRow("PageRecNu_n") = 100
                        modGloba2.shaWJ8_v.Table.Rows.Add(oRow)
                        claDatumBusi.ChangeJlTable("Insert Into Wj8 " & DataBase.InsertFdValExpe(oRow, ",Tmp_nConn,Tmp_cXxkRelaPath,Tmp_nXxkFull,Tmp_nAcceKeepDays,"))
                        ' Rebuilds the main form's library tabs and starts the linking thread
                        ' waited on below.
                        F.oMain.z_ShowXxkNew()
                        Return nXxkbh
                    End Function)
        z_WaitLink()
    End Function

    '主界面连接各信息库的线程 (z_ShowXxkNew 启动) 结束
    Private Sub z_WaitLink()
        ' The thread reference is read on the UI thread but joined on the test thread, so the UI
        ' thread stays free while linking finishes; the wait is capped at 60 seconds and skipped
        ' when no thread exists.
        Dim oLink As Threading.Thread = F.Ui(Function() F.oMain.zo_AsyncThread)
        If oLink IsNot Nothing Then oLink.Join(60000)
    End Sub

    '测试加入的网络信息库从 wj8 中去掉 (有信息库名称标签时重建)
    Public Sub Dispose() Implements IDisposable.Dispose
        z_WaitLink()
        F.Ui(Sub()
                 ' Selecting by the http: prefix catches rows added both by z_AddWebRow and
                 ' through the site list form.
                 Dim aRows() As DataRow = modGloba2.shaWJ8_v.Table.Select("xxklj LIKE 'http:%'")
                 For Each oRow As DataRow In aRows
                     claDatumBusi.ChangeJlTable("Delete From Wj8 Where xxkbh=" & oRow("xxkbh").ToString)
                     oRow.Delete()
                 Next
                 ' AcceptChanges removes the rows marked deleted, so the view count below is the
                 ' number of remaining libraries.
                 modGloba2.shaWJ8_v.Table.AcceptChanges()
                 ' The main form is rebuilt only when rows were removed and the library menu still
                 ' has more items than libraries; rebuilding restarts linking, hence the final
                 ' wait.
                 If aRows.Length > 0 AndAlso modXxkCMStripCrea.shaXxkFlCMStrip.Items.Count > modGloba2.shaWJ8_v.Count Then F.oMain.z_ShowXxkNew()
             End Sub)
        z_WaitLink()
    End Sub

    Private Function z_CloseMsgBoxes(ByVal a As Action) As List(Of String)
        Return z_CloseMsgBoxes(F, a)
    End Function

    '在界面线程中执行 a, 其间弹出的消息框 (模式) 由计时器关闭; 返回各消息框的 "标题: 文字"
    Friend Shared Function z_CloseMsgBoxes(ByVal F As AppFixture, ByVal a As Action) As List(Of String)
        Dim lisText As New List(Of String)
        F.Ui(Sub()
                 ' The timer is created inside the UI call so its ticks run on the UI thread, also
                 ' while a() is inside a modal dialog; each tick records and closes every message
                 ' box it finds, as title and text.
                 Dim oTimer As New Timer With {.Interval = 200}
                 AddHandler oTimer.Tick, Sub()
                                             For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                                 If oForm.GetType.Name = "MessageBoxForm" Then
                                                     lisText.Add(oForm.Text & ": " & CStr(oForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)))
                                                     oForm.Close()
                                                 End If
                                             Next
                                         End Sub
                 oTimer.Start()
                 Try
                     a()
                 Finally
                     oTimer.Dispose()
                 End Try
             End Sub)
        ' lisText is filled only by ticks during a(), so it is complete once F.Ui returns.
        Return lisText
    End Function

    <Fact>
    Public Sub Login_RegisteredUserAndWrongPassword()
        z_Regi("wang", "pw1")
        ' The registration check returns 1 for a known user and 0 for an unknown one.
        Assert.Equal("1", modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cRegiCheck, "wang"))
        Assert.Equal("0", modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cRegiCheck, "nobody"))
        ' A successful login returns the stored user fields, the first three being user, password
        ' and the first location field; a wrong password returns an empty string.
        Dim aInfo() As String = dllCommon_cj.namArrays.StrToArr(modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cLogin, "wang" & vbCrLf & "pw1"), True)
        Assert.Equal({"wang", "pw1", "北京"}, aInfo.Take(3).ToArray)
        Assert.Equal("", modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cLogin, "wang" & vbCrLf & "bad"))
    End Sub

    <Fact>
    Public Sub SiteLibraryList_PickedIntoWj8()
        z_Regi("li", "pw2")
        Dim aInfo() As String = dllCommon_cj.namArrays.StrToArr(modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cLogin, "li" & vbCrLf & "pw2"), True)
        Dim aMess As List(Of String) = z_CloseMsgBoxes(
            Sub()
                Dim oForm As New forXxkWzReg_a(Enums.ServerPara.cUpdate, "本机网站", S.cUrl, aInfo)
                oForm.Show()
                Dim oGrid As DataGridView = CType(oForm.Controls.Find("DataGridView1", True)(0), DataGridView)
                ' The site list shows exactly one library, the one from XxkLists.txt.
                Assert.Equal(1, oGrid.Rows.Count)
                oGrid.Rows(0).Cells("Tmp_Check").Value = True
                ' Ending both the grid edit and the binding edit pushes the tick into the bound
                ' data before confirming.
                oGrid.EndEdit() : oForm.BindingContext(oGrid.DataSource).EndCurrentEdit()
                oForm.butConfirm.PerformClick()
                oForm.Dispose()
            End Sub)
        z_WaitLink()
        ' Single fails unless exactly one in-memory row has the address, and the database count
        ' must also be 1, so picking the library does not duplicate it.
        Assert.Contains(aMess, Function(c) c.Contains("提交信息上传完毕"))
        Dim oRow As DataRow = F.Ui(Function() modGloba2.shaWJ8_v.Table.Select("xxklj='" & S.cUrl & ":tk'").Single)
        Assert.Equal("li", oRow("YhName").ToString)
        Assert.Equal(1, CInt(claDatumBusi.GetJlScalar("Select Count(*) From wj8 Where xxklj='" & S.cUrl & ":tk'")))
    End Sub

    '网站在半秒内没有回应时，窗体照常打开，网上信息库列表为空
    <Fact>
    Public Sub SiteLibraryList_SlowSiteLeavesListEmpty()
        z_Regi("wu", "pw7")
        Dim aInfo() As String = dllCommon_cj.namArrays.StrToArr(modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cLogin, "wu" & vbCrLf & "pw7"), True)
        ' A listener that is started but never accepts or answers lets connections open at system
        ' level without any reply, so the form's request has to give up by itself.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)      '接受连接而不回应
        oListener.Start()
        ' Starting at -1 makes the assertion fail if the action never ran.
        Dim nRows As Integer = -1
        Try
            z_CloseMsgBoxes(Sub()
                                Dim oForm As New forXxkWzReg_a(Enums.ServerPara.cUpdate, "本机网站", "http://127.0.0.1:" & CType(oListener.LocalEndpoint, IPEndPoint).Port, aInfo)
                                oForm.Show()
                                nRows = CType(oForm.Controls.Find("DataGridView1", True)(0), DataGridView).Rows.Count
                                oForm.Dispose()
                            End Sub)
        Finally
            oListener.Stop()
        End Try
        Assert.Equal(0, nRows)
    End Sub

    '在‘信息库设置’页按类别筛选时所勾选的信息库也登记到 wj8
    <Fact>
    Public Sub SiteLibraryList_TickUnderCategoryFilterSaved()
        z_Regi("qian", "pw5")
        Dim aInfo() As String = dllCommon_cj.namArrays.StrToArr(modXxkWzRegi.z_ServPara(S.cUrl, Enums.ServerPara.cLogin, "qian" & vbCrLf & "pw5"), True)
        z_CloseMsgBoxes(Sub()
                            Dim oForm As New forXxkWzReg_a(Enums.ServerPara.cUpdate, "本机网站", S.cUrl, aInfo)
                            oForm.Show()
                            ' Index 1 of the category filter narrows the list before the row is
                            ' ticked.
                            CType(oForm.Controls.Find("comXxkFl", True)(0), ComboBox).SelectedIndex = 1
                            Dim oGrid As DataGridView = CType(oForm.Controls.Find("DataGridView1", True)(0), DataGridView)
                            oGrid.Rows(0).Cells("Tmp_Check").Value = True     '同点击：勾选进入该行的编辑，表格没有换行
                            oForm.butConfirm.PerformClick()
                            oForm.Dispose()
                        End Sub)
        z_WaitLink()
        ' Counting by both address and user shows that the tick made under the filter was saved
        ' for this user.
        Assert.Equal(1, CInt(claDatumBusi.GetJlScalar("Select Count(*) From wj8 Where xxklj='" & S.cUrl & ":tk' AND YhName='qian'")))
    End Sub

    <Fact>
    Public Sub WebLibrary_OpensInManagerAndTakesNewRecord()
        Dim nXxkbh As Integer = z_AddWebRow("zhao", "pw3")
        Dim aRqsj() As String = Nothing
        Dim aMess As List(Of String) = z_CloseMsgBoxes(
            Sub()
                ' Only the library number is restored in Finally; table and category keep the
                ' values set here.
                claPubuni2.CurXxkbh = nXxkbh : claPubuni2.CurBmc = "002" : claPubuni2.Curwjfl = ""
                modGlobal.shaSearUnique = "--NO"
                Try
                    modMainMdi.OpenWjglq()
                    Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
                    ' Rows are read only when the opened manager is on the new library; otherwise
                    ' aRqsj stays Nothing and the comparison below fails.
                    If oMana IsNot Nothing AndAlso oMana.Wj8RowV IsNot Nothing AndAlso CInt(oMana.Wj8RowV("xxkbh")) = nXxkbh Then
                        aRqsj = oMana.wj1View.Cast(Of DataRowView).Select(Function(o) o("rqsj").ToString.Trim).ToArray
                    End If
                    For Each oForm As forFileManager In Application.OpenForms.OfType(Of forFileManager).ToArray : oForm.Close() : Next
                Finally
                    claPubuni2.CurXxkbh = 1
                End Try
            End Sub)
        ' No message box may appear while the network library opens.
        Assert.Equal(New String() {}, aMess.ToArray)
        ' The server's library is a copy of the local one, so the record keys must match F.a002
        ' regardless of order.
        Assert.Equal(F.a002.OrderBy(Function(c) c), aRqsj.OrderBy(Function(c) c))
        F.Ui(Function() F.AddRecords(nXxkbh, "002", {"wjfl", "网上", "WJ1_C01", "网上新题"}))
        ' The new record is counted directly in the server's database file, which shows that the
        ' insert reached the site.
        Dim oCount As Object = New DatumBusin.DatumBusin("").DatumDealOper("", Path.Combine(S.cFolder, "tk", "Slwl_wj.sdf"),
                                                                            "Select Count(*) From wj1_002 Where WJ1_C01='网上新题' AND wjfl='网上'", Enums.DatumOperDetail.GetScalar)
        Assert.Equal(1, CInt(oCount))
    End Sub

    <Fact>
    Public Sub WebAttachment_UploadedAndDownloaded()
        Dim nXxkbh As Integer = z_AddWebRow("sun", "pw4")
        Dim cLocal As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(cLocal)
        Try
            File.WriteAllText(Path.Combine(cLocal, "src.txt"), "第一题 答案")
            ' An empty string from AddFileToLjwj means success; the file must land under the
            ' server folder in Slwl_fj\Ljwj_002\ and then the record's rqsj.
            Dim cErr As String = F.Ui(Function() claDatumBusi.AddFileToLjwj(F.Wj8RowV(nXxkbh), "002", F.a002(0), "题.txt", Path.Combine(cLocal, "src.txt")))
            Assert.Equal("", cErr)
            Assert.Equal("第一题 答案", File.ReadAllText(Path.Combine(S.cFolder, "tk", "Slwl_fj", "Ljwj_002", F.a002(0), "题.txt")))
            '附件预览 (数据管理器、组卷) 从网站下载附件
            Dim oWj1c As New DataTable
            ' An empty attachment table with the three expected columns is passed, so the preview
            ' text has to come from the site's copy.
            oWj1c.Columns.Add("rqsj_1c") : oWj1c.Columns.Add("wjmc_1c") : oWj1c.Columns.Add("wbnr_1c")
            Assert.Equal("第一题 答案", F.Ui(Function() modAppData.z_GetFjText(F.Wj8RowV(nXxkbh), Nothing, claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(nXxkbh),
                                                "Select * From wj1_002").Select("rqsj='" & F.a002(0) & "'")(0), oWj1c, "题.txt")))
            cErr = F.Ui(Function() claDatumBusi.LjwjJtoLocal(F.Wj8RowV(nXxkbh), "002", F.a002(0), Path.Combine(cLocal, "down")))
            Assert.Equal("", cErr)
            Assert.Equal("第一题 答案", File.ReadAllText(Path.Combine(cLocal, "down", "题.txt")))
            '打包下载 (服务器打包、下载后解开, 再删去服务器上的包)
            cErr = F.Ui(Function() claDatumBusi.z_DownloadLjwjJ_arr(F.Wj8RowV(nXxkbh), {modBmc_Xmml.BmcToLjwjPath("", "002") & "\" & F.a002(0)}, Path.Combine(cLocal, "pack")))
            Assert.Equal("", cErr)
            Assert.Equal("第一题 答案", File.ReadAllText(Path.Combine(cLocal, "pack", "Slwl_fj", "Ljwj_002", F.a002(0), "题.txt")))
            Assert.Empty(Directory.GetFiles(Path.Combine(S.cFolder, "tk", "Temp")))
        Finally
            F.Ui(Sub()
                     ' Any open forThreadMdi windows are closed before the local folder is
                     ' deleted.
                     For Each oForm As forThreadMdi In Application.OpenForms.OfType(Of forThreadMdi).ToArray : oForm.Close() : Next
                 End Sub)
            Directory.Delete(cLocal, True)
        End Try
    End Sub

    '两个网络信息库中同一记录 (复制来的记录 rqsj 相同) 的同名附件: 打开时各自下载到本地, 不用另一库的副本
    <Fact>
    Public Sub WebAttachment_SameRecordInTwoLibrariesKeepsOwnCopy()
        Dim cLib2 As String = Path.Combine(S.cFolder, "tk2", "Slwl_wj.sdf")
        Directory.CreateDirectory(Path.GetDirectoryName(cLib2))
        ' Overwrite is allowed; tk2 is a fresh copy of tk, so both libraries hold records with
        ' identical rqsj keys.
        File.Copy(Path.Combine(S.cFolder, "tk", "Slwl_wj.sdf"), cLib2, True)
        For Each cXxk As String In {"tk", "tk2"}
            Dim cFj As String = Path.Combine(S.cFolder, cXxk, "Slwl_fj", "Ljwj_002", F.a002(1), "同名.txt")
            Directory.CreateDirectory(Path.GetDirectoryName(cFj))
            ' Each library's same-named attachment holds that library's own folder name, so the
            ' contents show which copy was downloaded.
            File.WriteAllText(cFj, cXxk)
        Next
        ' Both libraries are added under the same user.
        Dim aXxkbh() As Integer = {z_AddWebRow("zhou", "pw6"), z_AddWebRow("zhou", "pw6", "tk2")}
        z_CloseMsgBoxes(Sub()
                            For Each nXxkbh As Integer In aXxkbh
                                Dim oRow As DataRow = claDatumBusi.GetXxkTable("wj1_002", F.Wj8RowV(nXxkbh), "Select * From wj1_002").Select("rqsj='" & F.a002(1) & "'")(0)
                                claDatumBusi.OpenLjwj(oRow, F.Wj8RowV(nXxkbh), "同名.txt")
                            Next
                        End Sub)
        ' Every downloaded copy under TempWebModify is read; sorted contents tk and tk2 mean each
        ' library downloaded its own file instead of reusing the other's.
        Dim aText() As String = Directory.GetFiles(Path.Combine(F.cDataPath, "TempWebModify"), "同名.txt", SearchOption.AllDirectories).Select(Function(c) File.ReadAllText(c)).ToArray
        Assert.Equal({"tk", "tk2"}, aText.OrderBy(Function(c) c))
    End Sub
End Class
