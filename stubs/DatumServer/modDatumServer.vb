'替代品 (stand-in): 信息库网站. 本机 127.0.0.1 上的小 HTTP 服务器 (HttpListener), 代替厂家的 WebDatumDeal.asmx、
'在线登录网站 (Lh_RegiInfo) 及更新服务器. 启动: mono DatumServer.exe <端口> <服务器文件夹>
'- POST .../WebDatumDeal.asmx/<方法>: 用同一个本地引擎 (New DatumBusin("")) 在服务器文件夹 (asmx 所在的网址路径) 中的
'  信息库上执行 (表单与结果的格式见 DatumBusin.z_Web / WriteWebValue); 信息库路径、附件路径为相对于该文件夹的路径
'- GET <路径>: 文件夹中的文件 (Lh_RegiInfo/XxkLists.txt、附件、更新文件); PUT <路径>: 上传的文件写入文件夹
'- 登录网站的用户: Lh_RegiInfo\Users.txt (每行一个用户, 各项以 Tab 分隔: 用户名、密码、省、市 ...)
'- 更新: EvrerelUpdate_new\Update.txt 的第一行为最新更新文件 (同一文件夹中) 的文件名
'- 软件注册 (注册网站 Lh_RegiInfo 上的数据): 总是拒绝 (没有可用的软件密码)
Imports System.IO
Imports System.Net
Imports dllEvrerel_cj.DatumBusin
Imports dllEvrerel_cj.Enums

Module modDatumServer
    Private zc_Folder As String
    Private ReadOnly zo_Lock As New Object
    Private Const conRegiFolder As String = "Lh_RegiInfo"

    Sub Main(ByVal aArgs() As String)
        If aArgs.Length < 2 Then
            Console.WriteLine("用法: DatumServer.exe <端口> <服务器文件夹>")
            Environment.Exit(2)
        End If
        zc_Folder = Path.GetFullPath(aArgs(1))
        Directory.CreateDirectory(zc_Folder)
        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://127.0.0.1:" & CInt(aArgs(0)) & "/")
        oListener.Start()
        Console.WriteLine("DatumServer http://127.0.0.1:" & aArgs(0) & "/ -> " & zc_Folder)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() z_Handle(oContext))
        Loop
    End Sub

    '网址路径 (如 "/GaoZhong/a.txt") 对应的文件夹中的路径; cRela 中 "\" 与 "/" 都是分隔符
    Private Function z_Local(ByVal cBase As String, ByVal cRela As String) As String
        cRela = If(cRela, "").Replace("\"c, "/"c).Trim("/"c)
        If cRela = "" Then Return cBase
        Return Path.Combine(cBase, cRela.Replace("/"c, Path.DirectorySeparatorChar))
    End Function

    Private Sub z_Handle(ByVal oContext As HttpListenerContext)
        Dim oResponse As HttpListenerResponse = oContext.Response
        Try
            Dim cUrlPath As String = Uri.UnescapeDataString(oContext.Request.Url.AbsolutePath)
            Dim nPo As Integer = cUrlPath.IndexOf("/WebDatumDeal.asmx/", StringComparison.OrdinalIgnoreCase)
            If nPo >= 0 Then
                Dim cBase As String = z_Local(zc_Folder, cUrlPath.Substring(0, nPo))
                Dim cSite As String = oContext.Request.Url.GetLeftPart(UriPartial.Authority) & cUrlPath.Substring(0, nPo)
                Dim oForm As Dictionary(Of String, String)
                Using oReader As New StreamReader(oContext.Request.InputStream, Text.Encoding.UTF8)
                    oForm = z_ParseForm(oReader.ReadToEnd)
                End Using
                Dim oValue As Object
                Try
                    oValue = z_Call(cUrlPath.Substring(nPo + "/WebDatumDeal.asmx/".Length), oForm, cBase, cSite)
                Catch ex As Exception
                    Console.WriteLine(cUrlPath & ": " & ex.Message)
                    oValue = Nothing
                End Try
                oResponse.ContentType = "text/xml; charset=utf-8"
                Using oBuffer As New MemoryStream
                    DatumBusin.WriteWebValue(oBuffer, oValue)
                    oResponse.OutputStream.Write(oBuffer.ToArray, 0, CInt(oBuffer.Length))
                End Using
            ElseIf oContext.Request.HttpMethod = "PUT" Then
                Dim cFile As String = z_Local(zc_Folder, cUrlPath)
                Directory.CreateDirectory(Path.GetDirectoryName(cFile))
                Using oOut As FileStream = File.Create(cFile)
                    oContext.Request.InputStream.CopyTo(oOut)
                End Using
            Else
                Dim cFile As String = z_Local(zc_Folder, cUrlPath)
                If File.Exists(cFile) Then
                    Dim aBytes() As Byte = File.ReadAllBytes(cFile)
                    oResponse.ContentLength64 = aBytes.Length
                    oResponse.OutputStream.Write(aBytes, 0, aBytes.Length)
                Else
                    oResponse.StatusCode = 404
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            oResponse.StatusCode = 500
        End Try
        oResponse.Close()
    End Sub

    Private Function z_ParseForm(ByVal cBody As String) As Dictionary(Of String, String)
        Dim oForm As New Dictionary(Of String, String)
        For Each cPair As String In cBody.Split("&"c)
            Dim nPo As Integer = cPair.IndexOf("="c)
            If nPo > 0 Then oForm(cPair.Substring(0, nPo)) = Uri.UnescapeDataString(cPair.Substring(nPo + 1).Replace("+", " "))
        Next
        Return oForm
    End Function

    '第 i 个参数: 字符串 (没有时为 Nothing)、整数、字符串数组
    Private Function S(ByVal oForm As Dictionary(Of String, String), ByVal i As Integer) As String
        Dim cValue As String = Nothing
        oForm.TryGetValue("p" & i, cValue)
        Return cValue
    End Function

    Private Function N(ByVal oForm As Dictionary(Of String, String), ByVal i As Integer) As Integer
        Return CInt(Val(S(oForm, i)))
    End Function

    Private Function A(ByVal oForm As Dictionary(Of String, String), ByVal i As Integer) As String()
        Dim cCount As String = Nothing
        If Not oForm.TryGetValue("p" & i & ".n", cCount) Then Return Nothing
        Dim aStr(CInt(cCount) - 1) As String
        For j As Integer = 0 To aStr.Length - 1
            oForm.TryGetValue("p" & i & "." & j, aStr(j))
        Next
        Return aStr
    End Function

    '信息库的相对路径 (wj8 的子路径) 对应的信息库文件
    Private Function z_Conn(ByVal cBase As String, ByVal cConnPara As String) As String
        Dim cPath As String = z_Local(cBase, cConnPara)
        If cPath.EndsWith(".sdf", StringComparison.OrdinalIgnoreCase) OrElse cPath.EndsWith(".mdf", StringComparison.OrdinalIgnoreCase) Then Return cPath
        Return Path.Combine(cPath, "Slwl_wj.sdf")
    End Function

    Private Function z_Call(ByVal cMethod As String, ByVal F As Dictionary(Of String, String), ByVal cBase As String, ByVal cSite As String) As Object
        Dim oBusin As New DatumBusin("")
        If cMethod = "ServerPara" Then Return z_ServerPara(CType(N(F, 0), ServerPara), S(F, 1), cBase, cSite)
        If cMethod = "ServerOper" Then Return oBusin.ServerOper(S(F, 0), "", z_LocalArr(cBase, A(F, 2)), CType(N(F, 3), DatumOperDetail))
        '注册网站上没有可用的软件密码: 软件注册总是被拒绝
        If If(S(F, 1), "").Trim("\"c, "/"c).Equals(conRegiFolder, StringComparison.OrdinalIgnoreCase) Then
            If cMethod = "DatumDealAcce_ds" Then
                Dim oDs As New DataSet
                oDs.Tables.Add(New DataTable(S(F, 3)))
                Return oDs
            End If
            Return Nothing
        End If
        Dim cXxkMM As String = S(F, 0), cConn As String = z_Conn(cBase, S(F, 1))
        z_SiteUser(oBusin, cXxkMM, cConn, cBase)
        Select Case cMethod
            Case "DatumDealAcce_ds"
                Return oBusin.DatumDealAcce_ds(cXxkMM, cConn, S(F, 2), S(F, 3))
            Case "GetDataSet"
                Return oBusin.GetDataSet(cXxkMM, cConn, A(F, 2), N(F, 3))
            Case "GetXmDataSet"
                Return oBusin.GetXmDataSet(cXxkMM, cConn, S(F, 2), N(F, 3))
            Case "GetWj1DataSet"
                Return oBusin.GetWj1DataSet(cXxkMM, cConn, S(F, 2), S(F, 3), S(F, 4), S(F, 5), N(F, 6), N(F, 7))
            Case "GetHbjsCount"
                Return oBusin.GetHbjsCount(cXxkMM, cConn, S(F, 2))
            Case "DatumDealOper"
                Dim nDetail As DatumOperDetail = CType(N(F, 3), DatumOperDetail)
                Dim cPara As String = S(F, 2)
                Select Case nDetail
                    Case DatumOperDetail.查询, DatumOperDetail.GetAllFilenames, DatumOperDetail.Delete_File_21, DatumOperDetail.Delete_FileFolder_22
                        cPara = z_Local(cBase, cPara)
                    Case DatumOperDetail.RenameFile, DatumOperDetail.ChangeItemKey
                        cPara = z_Local(cBase, dllCommon_cj.namStrings.GetFgfLeft(cPara, "~,~")) & "~,~" & dllCommon_cj.namStrings.GetFgfRight(cPara, "~,~")
                End Select
                Return oBusin.DatumDealOper(cXxkMM, cConn, cPara, nDetail)
            Case "DatumDealPara"
                Return oBusin.DatumDealPara(cXxkMM, cConn, S(F, 2), S(F, 3), 0)
            Case "DatumOpera2"
                Dim nDetail As DatumOperDetail = CType(N(F, 3), DatumOperDetail)
                If nDetail = DatumOperDetail.Maintain_AllFjFileTime_42 Then Return oBusin.DatumOpera2(cXxkMM, cConn, z_LocalArr(cBase, A(F, 2)), nDetail)
                Return z_Rela(cBase, oBusin.DatumOpera2(cXxkMM, cConn, A(F, 2), nDetail), nDetail)
            Case "DatumOpera3"
                Dim nDetail As DatumOperDetail = CType(N(F, 4), DatumOperDetail)
                If nDetail = DatumOperDetail.PackDownFj OrElse nDetail = DatumOperDetail.PackDownLjwjJ Then
                    Return z_Rela(cBase, oBusin.DatumOpera3(cXxkMM, cConn, z_LocalArr(cBase, A(F, 2)), A(F, 3), nDetail), nDetail)
                End If
                Return oBusin.DatumOpera3(cXxkMM, cConn, A(F, 2), A(F, 3), nDetail)
            Case "DatumFjToFj"
                Return oBusin.DatumFjToFj(cXxkMM, cConn, z_Local(cBase, S(F, 2)), S(F, 3), z_Conn(cBase, S(F, 4)), z_Local(cBase, S(F, 5)), CType(N(F, 6), DatumOperDetail))
        End Select
        Return Nothing
    End Function

    '打包下载的结果 (包的路径) 改为相对于网站文件夹的路径
    Private Function z_Rela(ByVal cBase As String, ByVal cResult As String, ByVal nDetail As DatumOperDetail) As String
        If cResult Is Nothing OrElse (nDetail <> DatumOperDetail.PackDownFj AndAlso nDetail <> DatumOperDetail.PackDownLjwjJ) Then Return cResult
        Return cResult.Substring(cBase.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "\"c)
    End Function

    Private Function z_LocalArr(ByVal cBase As String, ByVal aRela() As String) As String()
        If aRela Is Nothing Then Return Nothing
        Return aRela.Select(Function(c) z_Local(cBase, c)).ToArray
    End Function

    '网站的参数: 登录网站的用户、更新链接、信息库相对路径; 其余 (服务器时间、识别码) 由本地引擎回答
    Private Function z_ServerPara(ByVal enPara As ServerPara, ByVal cPara1 As String, ByVal cBase As String, ByVal cSite As String) As Object
        Dim aPara() As String = Split(If(cPara1, ""), vbCrLf)
        Select Case enPara
            Case ServerPara.cRegiCheck
                Return If(z_FindUser(cBase, aPara(0)) Is Nothing, "0", "1")
            Case ServerPara.cLogin
                Dim aUser() As String = z_FindUser(cBase, aPara(0))
                If aUser Is Nothing OrElse aPara.Length < 2 OrElse aUser(1) <> aPara(1) Then Return ""
                Return String.Join(vbCrLf, aUser)
            Case ServerPara.cInsert, ServerPara.cUpdate
                SyncLock zo_Lock
                    Dim aUser() As String = z_FindUser(cBase, aPara(0))
                    If enPara = ServerPara.cInsert Then
                        If aUser IsNot Nothing Then Return "用户名‘" & aPara(0) & "’已被注册！"
                    Else
                        If aUser Is Nothing OrElse aPara.Length < 2 Then Return "没有用户‘" & aPara(0) & "’！"
                        '密码一项为 "原密码~,~新密码" (改密码时) 或密码
                        Dim aMm() As String = Split(aPara(1), "~,~")
                        If aUser(1) <> aMm(0) Then Return "原密码有误！"
                        aPara(1) = aMm(aMm.Length - 1)
                    End If
                    Dim cFile As String = z_UsersFile(cBase)
                    Dim aLines As List(Of String) = If(File.Exists(cFile), File.ReadAllLines(cFile).ToList, New List(Of String))
                    aLines.RemoveAll(Function(c) c.Split(vbTab(0))(0) = aPara(0))
                    aLines.Add(String.Join(vbTab, aPara))
                    File.WriteAllLines(cFile, aLines)
                End SyncLock
                Return ""
            Case ServerPara.LihgGzUpdt
                Dim cInfo As String = Path.Combine(z_Local(cBase, "EvrerelUpdate_new"), "Update.txt")
                If Not File.Exists(cInfo) Then Return ""
                Dim cName As String = File.ReadAllLines(cInfo).FirstOrDefault
                Return If(cName Is Nothing OrElse cName.Trim = "", "", cSite & "/EvrerelUpdate_new/" & cName.Trim)
            Case ServerPara.Xxk_RelaPath, ServerPara.XxkSyncBack, ServerPara.XkAddCon_Wj1b, ServerPara.Ls_XxkGdUrl, ServerPara.XxkYsZlJs
                Return ""    '没有缺省信息库子路径, 不同步回传, 没有附加设置
        End Select
        Return New DatumBusin("").ServerPara(enPara, cPara1)
    End Function

    Private Function z_UsersFile(ByVal cBase As String) As String
        Dim cDir As String = z_Local(cBase, conRegiFolder)
        Directory.CreateDirectory(cDir)
        Return Path.Combine(cDir, "Users.txt")
    End Function

    '登录网站的用户 cName 的各项 (用户名、密码、省 ...); 没有时为 Nothing
    Private Function z_FindUser(ByVal cBase As String, ByVal cName As String) As String()
        Dim cFile As String = z_UsersFile(cBase)
        If Not File.Exists(cFile) Then Return Nothing
        For Each cLine As String In File.ReadAllLines(cFile)
            Dim aUser() As String = cLine.Split(vbTab(0))
            If aUser(0) = cName Then Return aUser
        Next
        Return Nothing
    End Function

    '网站的用户即网站上各信息库的用户: 第一次以网站用户访问信息库时, 加入其 YhCode (用户组同信息库的内部用户 u--k)
    Private Sub z_SiteUser(ByVal oBusin As DatumBusin, ByVal cXxkMM As String, ByVal cConn As String, ByVal cBase As String)
        Dim cUser As String = "", cPwd As String = ""
        dllEvrerel_cj.DatumDea_.z_SplitXxkMm(cXxkMM, cUser, cPwd)
        Dim aUser() As String = z_FindUser(cBase, cUser)
        If aUser Is Nothing OrElse aUser.Length < 2 OrElse aUser(1) <> cPwd OrElse Not File.Exists(cConn) Then Exit Sub
        SyncLock zo_Lock
            Dim oCount As Object = oBusin.DatumOpera3(cXxkMM, cConn, {"Select Count(*) From YhCode Where Yhname='" & cUser.Replace("'", "''") & "'"}, Nothing, DatumOperDetail.datum_select_)
            If CStr(oCount) <> "0,0" Then Exit Sub
            oBusin.DatumOpera3(cXxkMM, cConn, {"Insert Into YhCode (Yhname, AccessMm, GroupId, Yhcan_i, IsForbid_i) Select ?, '', GroupId, 1, -1 From YhCode Where Yhname='u--k'",
                                               "Update YhCode Set AccessMm=? Where IsForbid_i=-1", "Update YhCode Set IsForbid_i=0 Where IsForbid_i=-1"},
                               {cUser, cPwd, "--NO--NO"}, DatumOperDetail.datum_changeNoBack_)
        End SyncLock
    End Sub
End Module
