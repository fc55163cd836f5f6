Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

''' <summary>
''' 共用的启动：临时文件夹中的新数据集（DataConll.txt 指向它），以程序的默认主界面 My.Forms.MainMdiForm
''' 启动一次。My.Forms 的默认实例按线程各有一套，故主界面及各测试的操作都在这一个界面线程中进行（Ui）。
''' </summary>
Public Class AppFixture
    Implements IDisposable

    ''' <summary>
    ''' A random name gives each run its own data folder, so leftovers from an earlier run cannot
    ''' mix into this data set.
    ''' </summary>
    Public ReadOnly cDataPath As String = Path.Combine(Path.GetTempPath(), "SchoolAllTest_" & Path.GetRandomFileName())
    Public oMain As MainMdiForm
    Public a002() As String      '试题库 002 中的记录 A、B、C 的 rqsj
    Private ReadOnly cSetFile As String = Path.Combine(modGlobal.shaDefaultPath, "DataConll.txt")
    Private zo_Sync As Control
    Private ReadOnly zo_Thread As Thread

    Public Sub New()
        '程序从当前文件夹读 LiheUpdatePath.ini（更新服务器指向本机），同 README 的启动
        Directory.SetCurrentDirectory(modGlobal.shaDefaultPath)
        ' The program reads its data path from this file at startup, so the file must be written
        ' before GetDataConll runs; Dispose deletes it again.
        File.WriteAllText(cSetFile, cDataPath & vbCrLf)
        ' oReady is set once startup has either finished or failed, and exStart carries any
        ' startup exception back to the constructor's thread.
        Dim oReady As New ManualResetEvent(False), exStart As Exception = Nothing
        zo_Thread = New Thread(
            Sub()
                Try
                    ' This control is created on the UI thread, and CreateControl forces its
                    ' handle to exist, so BeginInvoke in Ui can later marshal work onto this
                    ' thread.
                    zo_Sync = New Control : zo_Sync.CreateControl()
                    If Not modMainMdi.GetDataConll() Then Throw New Exception("GetDataConll")
                    claPriPara.z_PutArr("Para_XxkWzRegi", {"1", "", ""})   '不弹出首次启动的在线登录
                    ' My.Forms is not public outside the program's assembly, so reflection fetches
                    ' it here, from this thread, so that the default MainMdiForm instance belongs
                    ' to this UI thread.
                    Dim oMy As Type = GetType(MainMdiForm).Assembly.GetType("SchoolAll.My.MyProject")
                    Dim oForms As Object = oMy.GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                    oMain = CType(oForms.GetType.GetProperty("MainMdiForm").GetValue(oForms), MainMdiForm)
                    oMain.Show()
                Catch ex As Exception
                    exStart = ex
                End Try
                oReady.Set()
                ' Application.Run without a form keeps the message loop alive until Dispose calls
                ' ExitThread; when startup failed, the thread simply ends.
                If exStart Is Nothing Then Application.Run()
            End Sub)
        ' WinForms and the clipboard, which Range.Copy uses, need a single-threaded apartment.
        zo_Thread.SetApartmentState(ApartmentState.STA)
        ' As a background thread it cannot keep the test process alive if Dispose's Join times
        ' out.
        zo_Thread.IsBackground = True
        zo_Thread.Start()
        If Not oReady.WaitOne(60000) Then Throw New TimeoutException("主界面没有启动")
        If exStart IsNot Nothing Then Throw New Exception("启动有误", exStart)
        '等待 Shown 中启动的连接线程（z_ShowXxkAddLink）结束
        Dim tEnd As Date = Now.AddSeconds(60)
        ' zo_AsyncThread is read on the UI thread through Ui; polling every 100 ms stops once it
        ' is set or after 60 seconds.
        While Ui(Function() oMain.zo_AsyncThread) Is Nothing AndAlso Now < tEnd
            Thread.Sleep(100)
        End While
        Dim oLink As Thread = Ui(Function() oMain.zo_AsyncThread)
        If oLink Is Nothing OrElse Not oLink.Join(60000) Then Throw New TimeoutException("信息库连接线程没有结束")
        '试题库的试题（002）：A、B 来源为课本；A 的标题含 50%'s，B 的含 50 与 's
        a002 = Ui(Function() AddRecords(1, "002", {"WJ1_C01", "甲 得分50%'s 题", "WJ1_C02", "课本"},
                                        {"WJ1_C01", "乙 得分50 分's 题", "WJ1_C02", "课本"}, {"WJ1_C01", "丙 题", "WJ1_C02", "练习册"}))
    End Sub

    ''' <summary>在界面线程中执行 f（最多 60 秒），其异常在调用线程中抛出</summary>
    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Dim oResult As T, exIn As Exception = Nothing
        ' The delegate runs on the UI thread; oResult and exIn are only read after the wait handle
        ' signals that it finished.
        Dim ar As IAsyncResult = zo_Sync.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    oResult = f()
                Catch ex As Exception
                    exIn = ex
                End Try
            End Sub))
        ' On a timeout the titles of all open forms go into the message, so a window blocking the
        ' UI thread can be identified.
        If Not ar.AsyncWaitHandle.WaitOne(60000) Then
            Dim cForms As String = ""
            For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                cForms &= " [" & oForm.Text & "]"
            Next
            Throw New TimeoutException("界面线程没有响应，打开的窗口:" & cForms)
        End If
        ' ExceptionDispatchInfo rethrows the UI thread's exception with its original stack trace
        ' instead of wrapping it.
        If exIn IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exIn).Throw()
        Return oResult
    End Function

    Public Sub Ui(ByVal a As Action)
        ' The Action form wraps a in a function returning a dummy 0, so one code path does the
        ' marshalling.
        Ui(Function()
               a()
               Return 0
           End Function)
    End Sub

    Public Function Wj8RowV(ByVal nXxkbh As Integer) As DataRowView
        Return claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)
    End Function

    ''' <summary>
    ''' 以程序的方式（DataBase.Wj1NewRow、claDatumBusi.Wj1AddFromTb）向信息库 nXxkbh 的数据表 cBmc 加记录：
    ''' aValues 每项为一个记录的 {字段, 值, 字段, 值 ...}；返回各记录的 rqsj
    ''' </summary>
    Public Function AddRecords(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal ParamArray aValues()() As Object) As String()
        Dim oWj8RowV As DataRowView = Wj8RowV(nXxkbh)
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_" & cBmc, oWj8RowV, "Select * From wj1_" & cBmc & " Where 1=2")
        Dim aRqsj As New List(Of String)
        For Each aRec As Object() In aValues
            Dim oRow As DataRow = DataBase.Wj1NewRow(oTable, "u--k")
            ' bmc, wjfl and rqsj are filled before the field pairs, so a pair can override them;
            ' for example, {"wjfl", "08r"} puts the record into category 08r.
            oRow("bmc") = cBmc : oRow("wjfl") = "" : oRow("rqsj") = modUniqueId.UniqueStr()
            ' Values come in field/value pairs, so an odd-length array fails at aRec(i + 1).
            For i As Integer = 0 To aRec.Length - 1 Step 2
                oRow(CStr(aRec(i))) = aRec(i + 1)
            Next
            ' Only a row that is not yet in the table is added, because adding a row that already
            ' belongs to it would throw.
            If oRow.RowState = DataRowState.Detached Then oTable.Rows.Add(oRow)
            aRqsj.Add(oRow("rqsj").ToString)
        Next
        ' Any non-empty error text from the library call fails the setup with that text.
        Dim cErr As String = claDatumBusi.Wj1AddFromTb(oWj8RowV, oTable, Nothing)
        If cErr <> "" Then Throw New Exception("Wj1AddFromTb: " & cErr)
        Return aRqsj.ToArray
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            '不经 FormClosing（其退出提示为模式对话框）：直接释放各窗口
            Ui(Sub()
                   ' Each open form is hidden and disposed directly, so no closing prompt can
                   ' block the UI thread during teardown.
                   For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                       oForm.Hide() : oForm.Dispose()
                   Next
                   If modGlobal.zo_JLConnObj IsNot Nothing Then modGlobal.zo_JLConnObj.Close()
                   ' ExitThread ends the Application.Run loop started in the constructor, which
                   ' lets the Join below return.
                   Application.ExitThread()
               End Sub)
            zo_Thread.Join(10000)
        Finally
            File.Delete(cSetFile)
            Try
                ' An IOException while deleting the data folder is swallowed so that Dispose still
                ' completes.
                Directory.Delete(cDataPath, True)
            Catch ex As IOException
            End Try
        End Try
    End Sub
End Class

''' <summary>
''' xUnit creates one AppFixture for every test class marked Collection("App") and runs those
''' classes one after another, which keeps them on one shared UI thread and data set.
''' </summary>
<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
