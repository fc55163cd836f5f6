' Manages an information library's attachment folders and attachment files, whether the library is
' on the local file system or reached through a web service. SplitXxkLj splits the library row
' into paths, and its cUrl or cUrlDatumFile decides between the two modes. Folder paths are built
' as BmcToLjwjPath(cXxkPath, cBmc) plus "\" plus cRqsj. Copy and cut routines pick a local copy,
' an upload, a download or a server-side transfer from which sides are web. After a copy succeeds,
' a local target is recorded with modAutoBackup_s.FjOperate, description rows are copied with
' Wj1cAdd, and a cut deletes its source only after that. Wj1cUpdate keeps the wj1_ table text in
' step with changed files, and OpenLjwj opens attachments, downloading web ones to a local copy
' first.
Imports System.IO

Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2
Imports dllEvrerel_cj2.modBmc_Xmml
Imports dllEvrerel_cj2.claExtractTex
Imports dllEvrerel_cj2.modOpenFile
Imports dllEvrerel_cj2.modRepeatCheck

Imports dllCommon_cj
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namArrays

Partial Public Class claDatumBusi

#Region "模块内部方法 "
    ''' <summary>
    ''' Returns 0 when nothing is written, the result of Wj1cAddFromFile for a new record, or 1 when
    ''' ChangeTable reports success. A row is looked up by rqsj_1c and by file name without regard
    ''' to case. If no row matches, a record is added only when the extracted text is not blank. If
    ''' a row matches, both the stored size and the stored time are compared with the file, and a
    ''' difference in either one rewrites the row.
    ''' </summary>
    Public Shared Function Wj1cUpdate(ByVal oWj8RowV As System.Data.DataRowView, _
                                    ByVal cBmc As String, ByVal cRqsj As String, _
                                    ByVal cFile As String, _
                                    ByVal oExtractTex As dllEvrerel_cj2.claExtractTex _
                                    ) As Integer
        '功能：讯息库内文件夹中，已有文件，判定是否修改，若需修改，写入数据库
        Wj1cUpdate = 0

        ' A missing file returns 0 before any text extraction or database query.
        If File.Exists(cFile) = False Then
            Exit Function
        End If

        Dim oWj1Row As System.Data.DataRowView
        Dim cWHERE As String
        Dim cTableName As String
        Dim cWbnr As String:               Dim cFileName As String
        Dim cFileK As String:              Dim cUniquekey As String
        Dim nWjcc As Integer:              Dim nWjcc_1c As Integer
        Dim dXgrq_1c As Date
        Dim dFileXgrq As Date:             Dim dFileXgrq_s As Date
        Dim cSqls() As String:             Dim cValus() As String

        cWbnr = oExtractTex.ExtractTex(cFile)
        ' Nothing from the extractor stops with 0. An empty string goes on: it adds no new row,
        ' but an existing row is still rewritten with empty text.
        If cWbnr Is Nothing Then Exit Function

        ' The table name is derived from cBmc, so cBmc "A1" gives table wj1_A1c.
        cTableName = "wj1_" & cBmc & "c"
        cFileName = Path.GetFileName(cFile)
        cFileK = cFileName.ToUpper

        ' Single quotes are doubled so that a quote inside rqsj or the file name stays inside its
        ' literal. Both sides are upper-cased, so "a.DOC" matches a stored "A.doc".
        cWHERE = "Select Uniquekey, xgrq_1c, wjcc_1c From " & cTableName _
            & " Where rqsj_1c='" & Replace(cRqsj, "'", "''") & "' and UPPER(wjmc_1c)='" & Replace(cFileK, "'", "''") & "'"
        Dim oView As System.Data.DataView
        ' GetXmTbView returning Nothing, for example when the table cannot be read, leaves the
        ' result at 0.
        oView = GetXmTbView(cTableName, oWj8RowV, cWHERE)
        If oView Is Nothing Then Exit Function

        If oView.Count = 0 Then
            '这是新增
            If cWbnr.Trim <> "" Then
                cUniquekey = UniqueStr()
                Wj1cUpdate = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFileName, cFile, cUniquekey, cWbnr)
            End If
            Exit Function
        End If


        '文件已解析过
        oWj1Row = oView.Item(0)
        cUniquekey = oWj1Row("uniquekey").ToString.Trim
        nWjcc_1c = oWj1Row("wjcc_1c")
        dXgrq_1c = oWj1Row("xgrq_1c")
        ' The size is passed through z_ByteToKB, so it is compared in the same unit that is
        ' written back into wjcc_1c below.
        nWjcc = z_ByteToKB(My.Computer.FileSystem.GetFileInfo(cFile).Length)
        dFileXgrq = File.GetLastWriteTime(cFile)
        ' The write time is passed through DateToStr_s, the same form the update writes into
        ' xgrq_1c, so an unchanged file compares equal to its stored value.
        dFileXgrq_s = DateToStr_s(dFileXgrq)

        If nWjcc_1c <> nWjcc OrElse dXgrq_1c <> dFileXgrq_s Then
            '文件已修改，要更新。文件大小 与 修改时间 
            If cFileK = "题.doc".ToUpper Then
                Dim cSy As String
                cSy = z_GetDocKeys_sy(cWbnr)
                ' This first statement clears wbnr_1c. The new text is written by a second
                ' statement that uses a ? placeholder, so the text itself is never placed inside
                ' the SQL string.
                cWHERE = "Update " & cTableName & " Set xgrq_1c='" & DateToStr_s(dFileXgrq) _
                        & "', wjcc_1c=" & nWjcc.ToString & ", wbnr_1c='', wbnr_sy='" _
                        & Replace(cSy, "'", "''") & "' Where uniquekey='" & cUniquekey & "'"
            Else
                cWHERE = "Update " & cTableName & " Set xgrq_1c='" & DateToStr_s(dFileXgrq) _
                        & "', wjcc_1c=" & nWjcc.ToString & ", wbnr_1c='' Where uniquekey='" & cUniquekey & "'"
            End If

            ' cSqls and cValus are matched by index. "--NO--NO" goes with the statement that has
            ' no ? placeholder.
            ReDim cSqls(0): ReDim cValus(0)
            cSqls(0) = cWHERE: cValus(0) = "--NO--NO"

            ' When the extracted text is empty, no second statement is added, and wbnr_1c keeps
            ' the '' set by the first statement.
            If cWbnr IsNot Nothing AndAlso cWbnr.Length > 0 Then
                cWHERE = "Update " & cTableName & " Set wbnr_1c= ? Where uniquekey='" & cUniquekey & "'"
                ReDim Preserve cSqls(1): ReDim Preserve cValus(1)
                cSqls(1) = cWHERE: cValus(1) = cWbnr
            End If

            Dim cTsBh As String
            cTsBh = ChangeTable(oWj8RowV, cSqls, cValus, DatumOperDetail.Update)
            ' Only an empty string from ChangeTable counts as success. Nothing or error text
            ' leaves the result at 0.
            If cTsBh IsNot Nothing AndAlso cTsBh = "" Then Wj1cUpdate = 1
        End If
    End Function

#Region "小信息库口令更改 "
    ''' <summary>
    ''' Sends the current password, the connection parameters and the new password to DatumDealOper.
    ''' The result is returned as it comes. Only a positive result also passes the new password on
    ''' to modAutoBackup_s.YhCodeChangeMm.
    ''' </summary>
    Public Shared Function YhCodeChangeMm(ByVal oWj8RowV As DataRowView, ByVal cAccessMm_new As String) As Integer
        YhCodeChangeMm = 0

        Dim cAccessMm_current As String = z_GetXxkMM(oWj8RowV)
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnWinXxk As String = XxkConnPara_jh(oWj8RowV)

        Dim oDatumBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)

        YhCodeChangeMm = oDatumBusin.DatumDealOper(cAccessMm_current, cConnWinXxk, cAccessMm_new, DatumOperDetail.Manage_YhCodeChangeMm)
        If YhCodeChangeMm > 0 Then modAutoBackup_s.YhCodeChangeMm(oWj8RowV, cAccessMm_new)
    End Function

#End Region

    ''' <summary>
    ''' The project folder is BmcToLjwjPath applied to the library's cXxkPath and cBmc. This is the
    ''' local, backslash form of the path.
    ''' </summary>
    Private Shared Function GetXmLj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        '功能：获取项目的路径
        Dim cXmLj As String
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cXmLj = BmcToLjwjPath(oStruXxkLj.cXxkPath, cBmc)

        GetXmLj = cXmLj
    End Function

    ''' <summary>
    ''' For a project folder P and cRqsj "R", the result is "P\R". The web form of the same folder
    ''' comes from GetLjwjJ_url.
    ''' </summary>
    Public Shared Function GetLjwjJ(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String) As String
        '功能：获取文件夹全路径
        Dim cXmLj, cLjwjJ As String
        cXmLj = GetXmLj(oWj8RowV, cBmc)
        cLjwjJ = cXmLj & "\" & cRqsj
        GetLjwjJ = cLjwjJ
    End Function

    ''' <summary>
    ''' Reads the bmc and rqsj columns, trimmed, and builds the same path as the string overload.
    ''' </summary>
    Public Shared Function GetLjwjJ(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As String
        '功能：获取文件夹全路径
        Dim cLjwjJ As String
        Dim cBmc, cRqsj As String

        cBmc = oWj1Row("bmc").ToString.Trim
        cRqsj = oWj1Row("rqsj").ToString.Trim

        cLjwjJ = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
        GetLjwjJ = cLjwjJ
    End Function

    ''' <summary>
    ''' Runs as the type initializer, so the delegate in modAppData is set once any shared member of
    ''' this class has been used.
    ''' </summary>
    Shared Sub New()
        modAppData.zo_LjwjJ_url = AddressOf GetLjwjJ_url     '附件预览 (modAppData.z_GetPreviewFile) 下载 Web 信息库的附件
    End Sub

    ''' <summary>
    ''' Builds the URL form of a folder: cUrl "/" cXxkPath goes through BmcToLjwjPath, then "/"
    ''' cRqsj1 is appended. An empty cUrl returns "", which marks the library as local.
    ''' </summary>
    Public Shared Function GetLjwjJ_url(ByVal oWj8RowV As DataRowView, ByVal cBmc1 As String, ByVal cRqsj1 As String) As String
        Dim cUrl1 As String
        Dim cLjwjJ As String

        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        If oStruXxkLj.cUrl = "" Then
            cLjwjJ = ""
            Return cLjwjJ
        Else
            cUrl1 = oStruXxkLj.cUrl & "/" & oStruXxkLj.cXxkPath
        End If

        cLjwjJ = BmcToLjwjPath(cUrl1, cBmc1) & "/" & cRqsj1

        Return cLjwjJ
    End Function

#Region "打开或关闭文件 "
    '文件夹上 快速访问工具条 打开文件
    '单击附件 打开文件

    Public Shared Sub OpenLjwj(ByVal oWj1Row As System.Data.DataRow, _
                                    ByVal oWj8RowV As System.Data.DataRowView)

        Dim cFjlist() As String: Dim cFileName As String
        Dim nFjCount As Integer: Dim cFjlist_k As String

        ' filenames holds every attachment of the row. When it is missing or empty, an error box
        ' is shown and nothing is opened.
        cFjlist = FilenamesToNameArr(oWj1Row("filenames"))
        If cFjlist Is Nothing OrElse cFjlist.Length <= 0 Then
            MessageBox.Show("没有附件！", "claDatumBusi.OpenLjwj", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        cFileName = cFjlist(0): nFjCount = cFjlist.Length
        cFjlist_k = "~,~"

        ' With a single attachment, it is opened directly. With several, a claLjwjCMStrip built
        ' from the list is shown at the mouse position instead.
        If nFjCount = 1 Then
            If cFileName.Length > 0 Then OpenLjwj(oWj1Row, oWj8RowV, cFileName)
        Else
            Dim oCMenuStrip As claLjwjCMStrip
            Dim oPoint As System.Drawing.Point

            oCMenuStrip = New claLjwjCMStrip(oWj1Row, oWj8RowV, claPubunit.cjFontSize, cFjlist)
            oPoint = New System.Drawing.Point(Cursor.Position)
            oCMenuStrip.Show(oPoint)
            oCMenuStrip.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Web addresses and mailto: links are handed to Process.Start, which uses the shell's default
    ''' handler. They return 0 without touching the library.
    ''' </summary>
    Public Shared Function OpenLjwj(ByVal oWj1Row As System.Data.DataRow, _
                                    ByVal oWj8RowV As System.Data.DataRowView, _
                                    ByVal cFileName As String) As Integer
        '返回值：无操作=0，打开文件时出错=-1，成功打开=文件ID

        If IsWebPath(cFileName) OrElse cFileName.StartsWith("mailto:") Then
            Process.Start(cFileName)
            Return 0
        End If

        Dim nId As Integer: Dim lReadonly As Boolean
        Dim cXxkMM As String: Dim cBmc As String:              Dim cRqsj As String
        Dim cLjwjJ As String: Dim cUrlDatumFile As String

        ' Clears the attachment text window of the current file manager, but only when a file
        ' manager is open and has a wj5 row.
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            If forFileMana_.zo_FileMana_cur.wj5RowV IsNot Nothing Then forFileMana_.zo_FileMana_cur.zo_FjTextView.z_FjWindowClea2()
        End If

        cXxkMM = z_GetXxkMM(oWj8RowV)
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)

        cUrlDatumFile = oStruXxkLj.cUrlDatumFile
        cBmc = oWj1Row("bmc").ToString.Trim
        cRqsj = oWj1Row("rqsj").ToString.Trim
        cLjwjJ = GetLjwjJ(oWj8RowV, cBmc, cRqsj)

        '判定文件是否可修改
        lReadonly = True
        ' lReadonly starts True, and only a web library (non-empty cUrlDatumFile) can clear it.
        ' Access levels at or below 一级项目组长 clear it outright. 二级项目管理员 clears it only when WJ1_C99
        ' exists, is not blank and differs from the row's yhname.
        If cUrlDatumFile.Length > 0 Then
            Dim nQx As XmAccessQx
            nQx = modXxkCMStripAcce.GetXmQx(oWj8RowV.Item("xxkbh"), oWj1Row("bmc").ToString.Trim)

            Select Case nQx
                Case Is <= XmAccessQx.一级项目组长
                    lReadonly = False
                Case XmAccessQx.二级项目管理员
                    If oWj1Row.Table.Columns.Contains("WJ1_C99") _
                        AndAlso oWj1Row("WJ1_C99").ToString.Trim <> "" _
                        AndAlso oWj1Row("WJ1_C99").ToString.Trim <> oWj8RowV("yhname").ToString.Trim Then
                        lReadonly = False
                    End If
            End Select
        End If

        nId = OpenLjwj_a(cXxkMM, cUrlDatumFile, cLjwjJ, cFileName, lReadonly, oWj8RowV.Item("xxkbh").ToString)
        ' OpenFjAdd runs for any result other than -1, which includes 0, and only while lReadonly
        ' is still True.
        If nId <> -1 AndAlso lReadonly Then
            OpenFjAdd(oWj1Row, oWj8RowV, cFileName)
        End If
        Return nId
    End Function
    ''' <summary>
    ''' Joins the folder and the file name; an empty name opens the folder itself. A local library
    ''' opens that path directly. For a web library, the path is turned into a URL. An MDB file is
    ''' opened by that URL. Any other file is first downloaded through z_WebModiFile after a notice,
    ''' and an empty local path from that step returns -1.
    ''' </summary>
    Private Shared Function OpenLjwj_a(ByVal cXxkMM As String, _
                                       ByVal cUrlDatumFile As String, _
                                       ByVal cLjwjPath As String, _
                                       ByVal cFileName As String, _
                                       ByVal lCanModify As Boolean, ByVal cXxkbh As String) As Integer
        '返回值：无操作=0，打开文件时出错=-1，成功打开=文件ID

        Dim cPath_1 As String
        Dim nId As Integer

        nId = -1

        cPath_1 = ""
        If cFileName.Length = 0 Then
            cPath_1 = cLjwjPath
        Else
            cPath_1 = cLjwjPath & "\" & cFileName
        End If

        If cUrlDatumFile.Length > 0 Then
            Dim cPath_1c As String
            Dim cFjExt As String
            ' Example: a relative path "P\R\a.doc" becomes GetWebPath(...) + "/P/R/a.doc", because
            ' every backslash is turned into a slash.
            cPath_1c = GetWebPath(cUrlDatumFile) + "\" + cPath_1
            cPath_1c = cPath_1c.Replace("\", "/")

            cFjExt = Path.GetExtension(cFileName)
            If GetFileType(cFjExt) = FileType.Microsoft_MDB Then
                cPath_1 = cPath_1c
            Else
                Dim cPsMsg As String
                cPsMsg = "打开网络信息库内的附件时，会将该文件下载到本地后打开，" _
                    & "若用户有修改编辑权限，当修改文件并关闭文件后，" _
                    & "按‘刷新’键、或变更查询数据、或关闭‘数据管理器’时，会自动上传修改过的文件。"
                z_ShowMsgBox(zen_TsBh.提醒_用户输入文本, cPsMsg, True)
                cPath_1 = z_WebModiFile(cUrlDatumFile, cPath_1c, cXxkbh)

                If cPath_1 Is Nothing OrElse cPath_1 = "" Then Return nId
            End If
        End If

        ' The ID that OpenFileID returns is passed back to the caller unchanged.
        nId = OpenFileID(cPath_1)
        Return nId
    End Function

    ''' <summary>
    ''' Maps a file URL to a per-library local copy and returns its path, or "" when the download
    ''' fails. cXmTep is the last folder name in the URL, which is the rqsj folder.
    ''' </summary>
    Private Shared Function z_WebModiFile(ByVal cUrlDatumFile As String, ByVal cUrlFile As String, ByVal cXxkbh As String) As String
        Dim cErr1 As String
        Dim cFileName As String
        Dim cXmTep As String:    Dim cLjwjJ As String
        Dim cTemp As String

        cFileName = Path.GetFileName(cUrlFile)
        cLjwjJ = Path.GetDirectoryName(cUrlFile)
        cXmTep = Path.GetFileName(cLjwjJ)

        ' Example: for a URL ending in ".../R/a.doc" of library 5, the local copy is
        ' shaDataConllPath\TempWebModify\5\R\a.doc.
        cTemp = shaDataConllPath & "\TempWebModify\" & cXxkbh & "\" & cXmTep & "\" & cFileName
        ' An existing local copy of the same library is reused without downloading again, so edits
        ' made in it since the last open are not overwritten by a fresh copy from the server.
        If File.Exists(cTemp) Then Return cTemp

        ' Only a non-empty error text from DownLoad_win counts as failure. It is shown to the
        ' user, and "" is returned so the caller gives up.
        cErr1 = DownLoad_win(cUrlDatumFile, cUrlFile, cTemp, False, "", True)
        If cErr1 IsNot Nothing AndAlso cErr1 <> "" Then
            System.Windows.Forms.MessageBox.Show("下载文件有误：" & cUrlFile & vbCrLf & vbCrLf _
                 & cErr1, "提示", MessageBoxButtons.OK)
            cTemp = ""
        End If
        Return cTemp
    End Function

#End Region

    ''' <summary>
    ''' Turns both bmc/rqsj pairs into folder paths with GetLjwjJ, then hands the work to the
    ''' private overload. The result is "" on success or an error text.
    ''' </summary>
    Public Shared Function OperLjwjJ(ByVal oWj8RowV_1 As DataRowView, ByVal cBmc_1 As String, ByVal cRqsj_1 As String, _
                        ByVal oWj8RowV_2 As DataRowView, ByVal cBmc_2 As String, ByVal cRqsj_2 As String, _
                        ByVal nDetail As DatumOperDetail, ByVal hasWj1c As Boolean) As String
        '输入：含cBmc_1，cRqsj_1的文夹，复制、剪切到cBmc_2，cRqsj_2的文件夹
        '输出：返回空字符串=成功，有出错信息=发生意外错误
        '本过程的功能是根据不同情况分别调用不同的其它过程实现上述功能

        Dim cLjwjJ_1 As String: Dim cLjwjJ_2 As String

        cLjwjJ_1 = GetLjwjJ(oWj8RowV_1, cBmc_1, cRqsj_1)
        cLjwjJ_2 = GetLjwjJ(oWj8RowV_2, cBmc_2, cRqsj_2)

        OperLjwjJ = OperLjwjJ(oWj8RowV_1, cLjwjJ_1, oWj8RowV_2, cLjwjJ_2, nDetail, hasWj1c)
    End Function
    ''' <summary>
    ''' Chooses the transfer from the cUrl of each side. Local to local always does a folder copy,
    ''' even for a cut, and the cut is finished by the delete further down. Local to web uploads,
    ''' and web to local downloads. Web to web uses a server-side transfer only when both
    ''' cUrlDatumFile values match without regard to case; otherwise it returns an error text.
    ''' </summary>
    Private Shared Function OperLjwjJ(ByVal oWj8RowV_1 As System.Data.DataRowView, ByVal cLjwjJPath_1 As String, _
                        ByVal oWj8RowV_2 As System.Data.DataRowView, ByVal cLjwjJPath_2 As String, _
                        ByVal nDetail As DatumOperDetail, ByVal hasWj1c As Boolean) As String

        OperLjwjJ = ""
        Select Case nDetail

            Case DatumOperDetail.Copy_FileFolder_24, DatumOperDetail.Cut_FileFolder_26
                Dim oStruLjwjJ_1 As struLjwjJ, oStruLjwjJ_2 As struLjwjJ
                Dim oStruXxkLj_1 As struXxkLj, oStruXxkLj_2 As struXxkLj
                Dim lUpDownFile As Boolean

                oStruLjwjJ_1 = SplitLjwjJ(cLjwjJPath_1)
                oStruLjwjJ_2 = SplitLjwjJ(cLjwjJPath_2)
                oStruXxkLj_1 = SplitXxkLj(oWj8RowV_1)
                oStruXxkLj_2 = SplitXxkLj(oWj8RowV_2)

                lUpDownFile = False
                If oStruXxkLj_1.cUrl.Length = 0 AndAlso oStruXxkLj_2.cUrl.Length = 0 Then
                    OperLjwjJ = FileSysOperation(cLjwjJPath_1, cLjwjJPath_2, DatumOperDetail.Copy_FileFolder_24, True)
                ElseIf oStruXxkLj_1.cUrl.Length = 0 AndAlso oStruXxkLj_2.cUrl.Length > 0 Then
                    OperLjwjJ = UpLoadDir(cLjwjJPath_1, oWj8RowV_2, cLjwjJPath_2)
                ElseIf oStruXxkLj_1.cUrl.Length > 0 AndAlso oStruXxkLj_2.cUrl.Length = 0 Then
                    lUpDownFile = True
                    OperLjwjJ = DownLoadDir(oWj8RowV_1, cLjwjJPath_1, cLjwjJPath_2)
                ElseIf oStruXxkLj_1.cUrl.Length > 0 AndAlso oStruXxkLj_2.cUrl.Length > 0 Then
                    If oStruXxkLj_1.cUrlDatumFile.ToUpper = oStruXxkLj_2.cUrlDatumFile.ToUpper Then
                        OperLjwjJ = OperLjwjJ_a(oWj8RowV_1, cLjwjJPath_1, oWj8RowV_2, cLjwjJPath_2, nDetail)
                    Else
                        OperLjwjJ = "不支持两个不同的Web服务站之间传送文件（附件）"
                    End If
                End If

                ' This block runs after any download, even one that returned error text, and after
                ' any other successful path. The backup record is written only for a local target.
                ' Description rows are copied only when hasWj1c is set. The source is deleted only
                ' for a cut whose result is still empty.
                If lUpDownFile OrElse OperLjwjJ.Length = 0 Then
                    '上传或下载过程，在其内部要维护结构化数据。
                    '直接本地复制不维护结构化，要在此维护。
                    If oStruXxkLj_2.cUrl.Length = 0 Then modAutoBackup_s.FjOperate(oWj8RowV_2, cLjwjJPath_2, DatumOperDetail.Copy_FileFolder_24)

                    Dim nWj1cAdd As Integer
                    If hasWj1c Then nWj1cAdd = Wj1cAdd(oWj8RowV_1, oStruLjwjJ_1.cBmc, oStruLjwjJ_1.cRqsj, _
                                            oWj8RowV_2, oStruLjwjJ_2.cBmc, oStruLjwjJ_2.cRqsj)
                    If nDetail = DatumOperDetail.Cut_FileFolder_26 AndAlso OperLjwjJ.Length = 0 Then FjOperate1(oWj8RowV_1, cLjwjJPath_1, "", DatumOperDetail.Delete_FileFolder_22, hasWj1c)
                End If

            ' Any nDetail other than the two folder operations returns an error text and also
            ' shows it in a message box.
            Case Else
                OperLjwjJ = "OperLjwjJ --本过程调用参数nDetail有误！"
                MessageBox.Show(OperLjwjJ, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Function
    ''' <summary>
    ''' Accepts nDetail values from Copy_File_23 through Cut_FileFolder_26 in enum order; any other
    ''' value returns "OperLjwjJ_a__No". The service object is built from the first library's
    ''' cUrlDatumFile. Callers reach this only when both libraries share that value. Both libraries'
    ''' passwords and connection strings go to DatumFjToFj together with the original nDetail.
    ''' </summary>
    Private Shared Function OperLjwjJ_a(ByVal oWj8RowV1 As System.Data.DataRowView, ByVal cSourceF As String, _
                         ByVal oWj8RowV2 As System.Data.DataRowView, ByVal cTargetF As String, _
                         ByVal nDetail As DatumOperDetail) As String
        OperLjwjJ_a = "OperLjwjJ_a__No"

        If nDetail >= DatumOperDetail.Copy_File_23 AndAlso nDetail <= DatumOperDetail.Cut_FileFolder_26 Then
            Dim oStruXxkLj As struXxkLj
            Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
            Dim cMima1 As String:        Dim cMima2 As String
            Dim cConnStrW1 As String:    Dim cConnStrW2 As String

            oStruXxkLj = SplitXxkLj(oWj8RowV1)
            cMima1 = z_GetXxkMM(oWj8RowV1)
            cConnStrW1 = XxkConnPara_jh(oWj8RowV1)

            cMima2 = z_GetXxkMM(oWj8RowV2)
            cConnStrW2 = XxkConnPara_jh(oWj8RowV2)

            oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
            OperLjwjJ_a = oDatumBusin.DatumFjToFj(cMima1, cConnStrW1, cSourceF, cMima2, cConnStrW2, cTargetF, nDetail)
        End If
    End Function

    ''' <summary>
    ''' Reads the bmc and rqsj columns, trimmed, and delegates to the path-based overload.
    ''' </summary>
    Public Shared Function LjwjJtoLocal(ByVal oWj1Row As DataRow, _
                                        ByVal oWj8RowV As DataRowView, _
                                        ByVal cTargetPath As String) As String
        Dim cBmc As String, cRqsj As String

        cBmc = oWj1Row("bmc").ToString.Trim
        cRqsj = oWj1Row("rqsj").ToString.Trim

        LjwjJtoLocal = LjwjJtoLocal(oWj8RowV, cBmc, cRqsj, cTargetPath)
    End Function
    ''' <summary>
    ''' Copies a whole folder to cTargetPath. An empty cUrlDatumFile means a local library and a
    ''' plain folder copy; otherwise the folder is downloaded with DownLoadDir.
    ''' </summary>
    Public Shared Function LjwjJtoLocal(ByVal oWj8RowV As DataRowView, _
                                        ByVal cBmc As String, _
                                        ByVal cRqsj As String, _
                                        ByVal cTargetPath As String) As String
        Dim cErr As String = ""

        Dim cLjwjJ As String
        Dim oStruXxkLj As struXxkLj

        oStruXxkLj = SplitXxkLj(oWj8RowV)

        cLjwjJ = BmcToLjwjPath(oStruXxkLj.cXxkPath, cBmc) & "\" & cRqsj

        If oStruXxkLj.cUrlDatumFile.Length = 0 Then
            cErr = FileSysOperation(cLjwjJ, cTargetPath, DatumOperDetail.Copy_FileFolder_24, True)
        Else
            cErr = DownLoadDir(oWj8RowV, cLjwjJ, cTargetPath)
        End If
        LjwjJtoLocal = cErr
    End Function

    ''' <summary>
    ''' Returns "" when the service returns no entries. Each entry has the form "name~,~time" and
    ''' lists an attachment under cXxkPath\Slwl_fj. A progress note is added before the private
    ''' overload does the copying.
    ''' </summary>
    Public Shared Function LjwjJtoLocal(ByVal oWj8RowV As DataRowView, _
                                        ByVal cTargetPath As String, _
                                        ByVal tFTime As DateTime) As String
        '功能：根据所有文件的上次修改时间，比较后，下载比指定时间更新的文件。

        LjwjJtoLocal = ""

        Dim cFjListAll As String     '数据库内所有附件文件的信息："文件理论名~,~修改时间"
        Dim cXxkMM As String:        Dim cConnStrW As String
        Dim cLjwjJ_Xmlj As String    'Slwl_Fj文件夹的相对工程途径
        Dim oStruXxkLj As struXxkLj: Dim cUrlDatumFile As String
        Dim arrFjFileTime() As String


        '创建数据管理器对象：
        cXxkMM = z_GetXxkMM(oWj8RowV)
        Dim oDatumBusin As DatumBusin.DatumBusin
        oStruXxkLj = SplitXxkLj(oWj8RowV)
        cConnStrW = XxkConnPara_jh(oWj8RowV): cLjwjJ_Xmlj = oStruXxkLj.cXxkPath & "\Slwl_fj"
        cUrlDatumFile = oStruXxkLj.cUrlDatumFile
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(cUrlDatumFile)

        cFjListAll = oDatumBusin.DatumDealOper(cXxkMM, cConnStrW, cLjwjJ_Xmlj, DatumOperDetail.Maintain_AllFjFileTime_42)
        arrFjFileTime = StrToArr(cFjListAll, False)
        If arrFjFileTime Is Nothing OrElse arrFjFileTime.Length = 0 Then Exit Function

        Dim cTsXx As String
        cTsXx = vbCrLf & "复制或下载附件 …"
        forThreadMdi.z_AddNote(cTsXx, True)

        LjwjJtoLocal = LjwjJtoLocal(oWj8RowV, cTargetPath, tFTime, cLjwjJ_Xmlj, arrFjFileTime)
    End Function
    ''' <summary>
    ''' Copies only the entries whose time is later than tFTime. Any exception, including a time
    ''' text that cannot convert to Date, is returned as an error message instead of being thrown.
    ''' Whether the library is local or web is decided here by IsWebPath on the xxklj column.
    ''' </summary>
    Private Shared Function LjwjJtoLocal(ByVal oWj8RowV As System.Data.DataRowView, _
                                         ByVal cTargetPath As String, _
                                         ByVal tFTime As System.DateTime, _
                                         ByVal cFjRootPath1 As String, _
                                         ByVal aSourFileTimes() As String _
                                         ) As String
        LjwjJtoLocal = ""
        Try
            '文件时间转换
            Dim nLength As Integer
            Dim cFile_i As String
            Dim cFileSourse_i As String: Dim cFileTarget_i As String
            Dim dTime_i As Date: Dim nIndex As Integer, i As Integer

            nLength = aSourFileTimes.Length
            Dim cFgf As String: cFgf = "~,~"
            If modEvrerelJudge.IsWebPath(oWj8RowV("xxklj")) = False Then
                For i = 0 To nLength - 1
                    cFile_i = GetFgfLeft(aSourFileTimes(i), cFgf)
                    dTime_i = GetFgfRight(aSourFileTimes(i), cFgf)
                    If dTime_i > tFTime Then
                        '下载文件
                        cFileSourse_i = cFjRootPath1 & "\" & cFile_i
                        cFileTarget_i = cTargetPath & "\" & cFile_i
                        ' The overwrite flag is True, so a target that is already there is
                        ' replaced by the newer source.
                        My.Computer.FileSystem.CopyFile(cFileSourse_i, cFileTarget_i, True)
                    End If
                Next
            Else
                ' On the web path, matching names are collected first, so every newer file is
                ' fetched in one z_DownloadFj_arr call. When no file matches, the result stays "".
                Dim aFiles() As String = Nothing: nIndex = 0
                For i = 0 To nLength - 1
                    cFile_i = GetFgfLeft(aSourFileTimes(i), cFgf)
                    dTime_i = GetFgfRight(aSourFileTimes(i), cFgf)
                    If dTime_i > tFTime Then
                        '下载文件
                        cFileSourse_i = cFjRootPath1 & "\" & cFile_i
                        cFileTarget_i = cTargetPath & "\" & cFile_i
                        ' The array grows by one slot for each match. nIndex is both the count of
                        ' matches and the next free slot.
                        ReDim Preserve aFiles(nIndex): aFiles(nIndex) = cFile_i: nIndex += 1
                    End If
                Next

                If nIndex > 0 Then LjwjJtoLocal = z_DownloadFj_arr(oWj8RowV, cFjRootPath1, cTargetPath, aFiles)
            End If
        Catch ex As Exception
            LjwjJtoLocal = "LjwjJtoLocal --意外错误" & vbCrLf & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' For a local target, the folder is copied and modAutoBackup_s.FjOperate records it only when
    ''' the copy returned "". For a web target, UpLoadDir is left to handle its own recording.
    ''' </summary>
    Public Shared Function LocaltoLjwjJ(ByVal cSourcePath As String, _
                                            ByVal oWj8RowV_2 As System.Data.DataRowView, _
                                            ByVal cBmc_2 As String, ByVal cRqsj_2 As String) As String
        '输入：本地文件夹cSourcePath，复制到cBmc_2，cRqsj_2的文件夹
        '输出：返回空字符串=成功，有出错信息=发生意外错误
        '本过程的功能是根据不同情况分别调用不同的其它过程实现上述功能

        Dim cErr As String = ""

        Dim cLjwjJ_2 As String

        Dim oStruXxkLj_2 As struXxkLj

        oStruXxkLj_2 = SplitXxkLj(oWj8RowV_2)


        cLjwjJ_2 = BmcToLjwjPath(oStruXxkLj_2.cXxkPath, cBmc_2) & "\" & cRqsj_2

        If oStruXxkLj_2.cUrlDatumFile.Length = 0 Then
            cErr = FileSysOperation(cSourcePath, cLjwjJ_2, DatumOperDetail.Copy_FileFolder_24, True)
            If cErr = "" Then modAutoBackup_s.FjOperate(oWj8RowV_2, cLjwjJ_2, DatumOperDetail.Copy_FileFolder_24)
        Else
            cErr = UpLoadDir(cSourcePath, oWj8RowV_2, cLjwjJ_2)
        End If
        LocaltoLjwjJ = cErr
    End Function

#Region "处理文件 "
    ''' <summary>
    ''' Copies or cuts a single file, with the same four local/web cases as the folder version. Web
    ''' to web on different servers goes through a temporary file. Example: a target ending in
    ''' "\a.doc" is downloaded to the system temp path as a.doc, uploaded from there, then deleted.
    ''' </summary>
    Public Shared Function OperLjwjFile(ByVal oWj8RowV_1 As DataRowView, ByVal cLjwjFile_1 As String, _
                    ByVal oWj8RowV_2 As DataRowView, ByVal cLjwjFile_2 As String, _
                    ByVal nDetail As DatumOperDetail) As String
        '输入：文件cLjwjFile_1，复制、剪切到文件cLjwjFile_2
        '输出：返回空字符串=成功，有出错信息=发生意外错误
        '本过程的功能是根据不同情况分别调用不同的其它过程实现上述功能

        OperLjwjFile = ""
        Select Case nDetail

            Case DatumOperDetail.Copy_File_23, DatumOperDetail.Cut_File_25
                Dim oStruXxkLj_1 As struXxkLj
                Dim oStruXxkLj_2 As struXxkLj

                oStruXxkLj_1 = SplitXxkLj(oWj8RowV_1)
                oStruXxkLj_2 = SplitXxkLj(oWj8RowV_2)

                If oStruXxkLj_1.cUrl.Length = 0 AndAlso oStruXxkLj_2.cUrl.Length = 0 Then
                    OperLjwjFile = FileSysOperation(cLjwjFile_1, cLjwjFile_2, DatumOperDetail.Copy_File_23, True)
                ElseIf oStruXxkLj_1.cUrl.Length = 0 AndAlso oStruXxkLj_2.cUrl.Length > 0 Then
                    Dim cFolder_2 As String
                    Dim cFileName2 As String

                    cFolder_2 = Path.GetDirectoryName(cLjwjFile_2)
                    cFileName2 = Path.GetFileName(cLjwjFile_2)

                    OperLjwjFile = z_UpLoadFil2(oWj8RowV_2, cFolder_2, cLjwjFile_1, cFileName2, True)
                ElseIf oStruXxkLj_1.cUrl.Length > 0 AndAlso oStruXxkLj_2.cUrl.Length = 0 Then
                    OperLjwjFile = z_DownFile(oWj8RowV_1, cLjwjFile_1, cLjwjFile_2, True)
                ElseIf oStruXxkLj_1.cUrl.Length > 0 AndAlso oStruXxkLj_2.cUrl.Length > 0 Then
                    If oStruXxkLj_1.cUrlDatumFile.ToUpper = oStruXxkLj_2.cUrlDatumFile.ToUpper Then
                        OperLjwjFile = OperLjwjJ_a(oWj8RowV_1, cLjwjFile_1, oWj8RowV_2, cLjwjFile_2, nDetail)
                    Else
                        Dim cFolder_2 As String
                        Dim cFileName2 As String

                        cFolder_2 = Path.GetDirectoryName(cLjwjFile_2)
                        cFileName2 = Path.GetFileName(cLjwjFile_2)

                        Dim cTemp As String
                        cTemp = Path.GetTempPath & cFileName2
                        OperLjwjFile = z_DownFile(oWj8RowV_1, cLjwjFile_1, cTemp, True)
                        If OperLjwjFile = "" Then
                            ' The upload result replaces the download result. The temp file is
                            ' deleted whether or not the upload succeeded.
                            OperLjwjFile = z_UpLoadFil2(oWj8RowV_2, cFolder_2, cTemp, cFileName2, True)
                            FileSysOperation(cTemp, "", DatumOperDetail.Delete_File_21, True)
                        End If
                    End If
                End If

                ' Runs only on success. When SplitLjwjJ finds no file name in the source, it is
                ' not treated as an attachment: a cut just deletes the source file. For an
                ' attachment, description rows are copied with Wj1cAdd before a cut removes the
                ' source through FjOperate1.
                If OperLjwjFile.Length = 0 Then
                    '上传或下载过程，在其内部要维护结构化数据。
                    '直接本地复制不维护结构化，要在此维护。
                    If oStruXxkLj_2.cUrl.Length = 0 Then modAutoBackup_s.FjOperate(oWj8RowV_2, cLjwjFile_2, DatumOperDetail.Copy_File_23)

                    Dim nWj1cAdd As Integer
                    Dim oStruLjwjJ_1 As struLjwjJ: Dim oStruLjwjJ_2 As struLjwjJ
                    oStruLjwjJ_1 = SplitLjwjJ(cLjwjFile_1): oStruLjwjJ_2 = SplitLjwjJ(cLjwjFile_2)

                    If oStruLjwjJ_1.cFileName = "" Then
                        '目标不是附件，不处理
                        If nDetail = DatumOperDetail.Cut_File_25 Then FileSysOperation(cLjwjFile_1, "", DatumOperDetail.Delete_File_21, True)
                    Else
                        nWj1cAdd = Wj1cAdd(oWj8RowV_1, oStruLjwjJ_1.cBmc, oStruLjwjJ_1.cRqsj, _
                                            oWj8RowV_2, oStruLjwjJ_2.cBmc, oStruLjwjJ_2.cRqsj)
                        If nDetail = DatumOperDetail.Cut_File_25 Then _
                            FjOperate1(oWj8RowV_1, cLjwjFile_1, "", DatumOperDetail.Delete_File_21)
                    End If
                End If
            Case Else
                OperLjwjFile = "OperLjwjFile --本过程调用参数nDetail有误！"
                MessageBox.Show(OperLjwjFile, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
    End Function
    ''' <summary>
    ''' Handles one attachment named by bmc, rqsj and file name. Copy and cut go to a local target
    ''' through FjToLocal; every other nDetail, such as delete, goes through FjOperate1 with
    ''' cTarget.
    ''' </summary>
    Public Shared Function OperLjwjFile(ByVal oWj8RowV As DataRowView, _
                        ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, _
                        ByVal cTarget As String, ByVal nDetail As DatumOperDetail) As String
        '功能：对一个附件的复制、剪切（到本地）、删除

        OperLjwjFile = ""

        Dim cLjwjJ As String: Dim cFjLjwj As String

        cLjwjJ = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
        cFjLjwj = cLjwjJ & "\" & cFileName

        If nDetail = DatumOperDetail.Copy_File_23 OrElse nDetail = DatumOperDetail.Cut_File_25 Then
            OperLjwjFile = FjToLocal(oWj8RowV, cFjLjwj, cTarget, nDetail)
        Else
            OperLjwjFile = FjOperate1(oWj8RowV, cFjLjwj, cTarget, nDetail)
        End If
    End Function

    ''' <summary>
    ''' arrRqsj is read with the same index as arrFiles, so it must have at least as many entries. A
    ''' local library copies each file into its folder and records it; a web library uploads it. A
    ''' failed file is blanked in the caller's own arrFiles array and its error appended. The array,
    ''' blanks included, then goes to Wj1cAddFromFiles.
    ''' </summary>
    Public Shared Function AddFilesBatch(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal arrRqsj() As String, _
                            ByVal arrFiles() As String, _
                            ByVal oExtractTex As claExtractTex) As String
        If arrFiles Is Nothing OrElse arrFiles.Length <= 0 Then Return ""
        Dim cErr As String = ""

        Dim cErr_1c As String
        Dim cXxkMM As String, nDetail As Integer, cFolder As String, cErr_2 As String, cFjTarget2 As String
        Dim oStruXxkLj As struXxkLj
        cXxkMM = z_GetXxkMM(oWj8RowV)

        oStruXxkLj = SplitXxkLj(oWj8RowV)
        '复制文件到工程文件夹中
        If oStruXxkLj.cUrlDatumFile.Length = 0 Then
            nDetail = DatumOperDetail.Copy_File_23

            For i As Integer = 0 To arrFiles.Length - 1
                cFolder = GetLjwjJ(oWj8RowV, cBmc, arrRqsj(i))
                cFjTarget2 = cFolder & "\" & Path.GetFileName(arrFiles(i))
                cErr_2 = FileSysOperation(arrFiles(i), cFjTarget2, nDetail, True)
                If cErr_2 <> "" Then
                    ' The blank entry is what Wj1cAddFromFiles receives for this file. The error
                    ' is collected, and the loop goes on with the remaining files.
                    arrFiles(i) = "": cErr = cErr & cErr_2 & vbCrLf
                Else
                    modAutoBackup_s.FjOperate(oWj8RowV, cFjTarget2, nDetail)
                End If
            Next
        Else
            For i As Integer = 0 To arrFiles.Length - 1
                Dim cLjwjJ As String
                Dim cTemp As String
                cLjwjJ = GetLjwjJ(oWj8RowV, cBmc, arrRqsj(i))
                cTemp = z_UpLoadFil2(oWj8RowV, cLjwjJ, arrFiles(i), Path.GetFileName(arrFiles(i)), True)
                If cTemp <> "" Then arrFiles(i) = "" : cErr &= cTemp & vbCrLf

            Next
        End If

        '添加附件文件说明信息
        cErr_1c = Wj1cAddFromFiles(oWj8RowV, cBmc, arrRqsj, arrFiles, oExtractTex)
        ' Errors from the copy or upload step and from the description step are joined with line
        ' breaks. An empty result means every step succeeded.
        If cErr_1c <> "" Then cErr &= cErr_1c & vbCrLf

        AddFilesBatch = cErr
    End Function
#End Region

#End Region


End Class
