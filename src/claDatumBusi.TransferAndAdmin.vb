' Moves attachment files between this machine and a remote web service, and manages local library
' databases and the tables behind each project code. Downloads build a forward-slash source URL
' from the row's split library path and run a modal forDownloadWin. Uploads go through UpLoadF,
' which runs a modal forUploadWin. Both dialogs report failure only through zc_ErrMess, which
' becomes the returned error string, and an empty string means success. Child-file lists are
' newline-joined strings whose first line is the folder's own name, so an HTML page travels with
' its companion folder.
Imports System.IO
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj
Imports dllEvrerel_cj.Enums

Partial Public Class claDatumBusi

    ''' <summary>
    ''' The package name has three cases. Nothing means the server failed to build the package and
    ''' yields an error. An empty string means there is nothing to fetch, so the method returns ""
    ''' and asks the server to delete nothing. Any other name is downloaded to a temp file, unpacked
    ''' into cTargetPath, and the temp file is removed. After that the server is asked to delete the
    ''' package whether or not unpacking worked.
    ''' </summary>
    Private Shared Function z_DownloadEvrerel(ByVal oWj8RowV As DataRowView, ByVal oDtBusiness As DatumBusin.DatumBusin, ByVal cRelaEvrerelFile1 As String _
        , ByVal cTargetPath As String) As String
        Dim cErr As String = ""

        If cRelaEvrerelFile1 IsNot Nothing AndAlso cRelaEvrerelFile1 <> "" Then

            Dim cNote As String = "   下载的附件 " & Path.GetFileName(cRelaEvrerelFile1)
            forThreadMdi.z_AddNote(cNote, True)

            ' A random file name under Temp keeps repeated or overlapping downloads from
            ' overwriting each other's archives.
            Dim cLocalEvrerelFile As String = shaDataConllPath & "\Temp\" & Path.GetRandomFileName & ".evrerel"
            cErr = z_DownFile(oWj8RowV, cRelaEvrerelFile1, cLocalEvrerelFile, False)

            ' Unpacking runs only after a clean download; DeCompress reports failure with a
            ' negative code, so zero or more counts as success.
            If cErr IsNot Nothing AndAlso cErr = "" Then
                cNote = "   解压缩已下载的附件 …"
                forThreadMdi.z_AddNote(cNote, True)
                Dim nCode As Integer = DeCompress(cLocalEvrerelFile, cTargetPath, 0)
                If nCode < 0 Then
                    cErr = "claDatumBusi.z_DownloadEvrerel --解压缩附件有误！"
                End If
            End If

            ' The temp archive is removed whether or not unpacking succeeded, so failed runs leave
            ' nothing in Temp.
            If IO.File.Exists(cLocalEvrerelFile) Then
                FileSysOperation(cLocalEvrerelFile, "", DatumOperDetail.删除, True)
            End If

        ElseIf cRelaEvrerelFile1 Is Nothing Then
            cErr = "网站打包附件有误！，可能是选择的记录过多，致使打包附件尺寸过大。"
        End If

        ' This empty Then branch inverts the test. The remote delete runs for every value except
        ' an empty string, including Nothing.
        If cRelaEvrerelFile1 IsNot Nothing AndAlso cRelaEvrerelFile1 = "" Then
        Else
            Dim aStr(0) As String
            aStr(0) = cRelaEvrerelFile1

            oDtBusiness.ServerOper("", "", aStr, DatumOperDetail.删除)
        End If

        Return cErr
    End Function

    ''' <summary>
    ''' Joins the library's base URL and the relative path, turning every backslash into a forward
    ''' slash for the web request. It also asks the server for an HTML page's companion files so the
    ''' dialog can fetch them together. Any thrown exception is turned into an error string rather
    ''' than propagating.
    ''' </summary>
    Private Shared Function z_DownFile(ByVal oWj8RowV As DataRowView, ByVal cRelaFile As String, ByVal cTargetFile As String _
                            , ByVal IsHtmFile As Boolean) As String

        Dim cErr As String = ""

        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cSourFile As String = oXxkLj.cUrl & "\" & cRelaFile
        Try
            cSourFile = cSourFile.Replace("\", "/")
            Dim cRelaChild_jh As String = z_DownChild_jh(oWj8RowV, cRelaFile, IsHtmFile)

            cErr = DownLoad_win(oXxkLj.cUrlDatumFile, cSourFile, cTargetFile, False, cRelaChild_jh, True)
        Catch ex As Exception
            cErr = "z_DownFile -- " & ex.Message
        End Try

        ' A partly written target file is removed whenever an error came back, so callers never
        ' see a truncated download as a finished one.
        If File.Exists(cTargetFile) AndAlso cErr.Length > 0 Then FileSysOperation(cTargetFile, "", DatumOperDetail.删除, False)

        Return cErr
    End Function

    ''' <summary>
    ''' ShowDialog blocks until the download window closes, and IsAutoClose is passed through so the
    ''' window can close itself. zc_ErrMess must be read before Dispose. The prefix wording depends
    ''' only on IsFolder.
    ''' </summary>
    Private Shared Function DownLoad_win(ByVal cUrlDatumFile As String, ByVal cUrlF As String, ByVal cTargetF As String _
              , ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String, ByVal IsAutoClose As Boolean) As String
        Dim cErr As String = ""

        Dim cDescript As String
        Dim oDialog As New forDownloadWin(cUrlDatumFile, cUrlF, cTargetF, IsFolder, cRelaChild_jh, IsAutoClose)
        oDialog.StartPosition = FormStartPosition.CenterParent
        oDialog.ShowDialog()
        cDescript = Nothing
        If oDialog.zc_ErrMess <> "" Then
            If Not IsFolder Then
                cDescript = "下载文件有误："
            Else
                cDescript = "下载文件夹有误："
            End If
            cErr = cDescript & vbCrLf & oDialog.zc_ErrMess
        End If
        oDialog.Dispose()

        Return cErr
    End Function

    ''' <summary>
    ''' Downloads a whole remote folder only when the library has a web address and the server lists
    ''' at least one child file. Otherwise it returns "" without opening the dialog.
    ''' </summary>
    Private Shared Function DownLoadDir(ByVal oWj8RowV As DataRowView, ByVal cRelaPath As String, ByVal cTargetDir As String) As String

        Dim cErr As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oBusiness As DatumBusin.DatumBusin
        oBusiness = New DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)

        If oXxkLj.cUrlDatumFile.Length > 0 Then
            Dim cSourFile As String = oXxkLj.cUrl & "/" & cRelaPath
            cSourFile = cSourFile.Replace("\", "/")
            Dim cRelaChild_jh As String = z_DownChildFiles_jh(oWj8RowV, cRelaPath)

            If (cRelaChild_jh IsNot Nothing AndAlso cRelaChild_jh <> "") Then
                cErr = DownLoad_win(oXxkLj.cUrlDatumFile, cSourFile, cTargetDir, True, cRelaChild_jh, True)
            End If
        End If

        Return cErr
    End Function

    ''' <summary>
    ''' Used for update files that are not tied to a library row. The service address is derived
    ''' from the update URL itself, and Nothing is passed as the child list because an update is a
    ''' single file.
    ''' </summary>
    Public Shared Function z_DownUpdateFile(ByVal cUpdateFileUrl As String, ByVal cTargFile As String) As String
        Dim cErr As String = ""
        Dim cUrlDatumFile As String = z_GetUrlDatumFile(cUpdateFileUrl)
        If (cUrlDatumFile Is Nothing OrElse cUrlDatumFile = "") Then
            MessageBox.Show("‘利和Web服务’路径有误", "claDatumBusi.z_DownUpdateFile")
            Return "claDatumBusi.z_DownUpdateFile --‘利和Web服务’路径有误"
        End If

        cErr = DownLoad_win(cUrlDatumFile, cUpdateFileUrl, cTargFile, False, Nothing, True)
        Return cErr
    End Function

    ''' <summary>
    ''' Keeps what namStrings.GetFgfLeft returns for the marker "/EvrerelUpdate_new" and appends
    ''' "/WebDatumDeal.asmx" to it.
    ''' </summary>
    Private Shared Function z_GetUrlDatumFile(ByVal cUpdateUrl As String) As String
        Dim cLeft As String = namStrings.GetFgfLeft(cUpdateUrl, "/EvrerelUpdate_new")
        Return cLeft & "/WebDatumDeal.asmx"
    End Function

    ''' <summary>
    ''' Returns Nothing unless IsHtmFile is set and the extension maps to FileType.Html. For a page
    ''' it tries two companion-folder names built from the path before the last dot: first with
    ''' "_files" appended, then with ".files". The first non-empty server listing wins.
    ''' </summary>
    Private Shared Function z_DownChild_jh(ByVal oWj8RowV As DataRowView _
                     , ByVal cRelaFile As String, ByVal IsHtmFile As Boolean) As String

        Dim cChildFiles As String = Nothing
        Dim aChildWjj() As String = {"_files", ".files"}
        Dim cChildFolder As String

        cRelaFile = cRelaFile.Replace("/", "\")
        Dim cExt As String = Path.GetExtension(cRelaFile)

        If IsHtmFile AndAlso GetFileType(cExt) = FileType.Html Then
            For Each cItem As String In aChildWjj
                cChildFolder = namStrings.GetLastFgfLeft(cRelaFile, ".") & cItem
                cChildFiles = z_DownChildFiles_jh(oWj8RowV, cChildFolder)
                If (cChildFiles IsNot Nothing AndAlso cChildFiles <> "") Then
                    Exit For
                End If
            Next

        End If

        Return cChildFiles
    End Function

    ''' <summary>
    ''' Pulls the credential, connection string and service address out of the row and delegates to
    ''' the string overload. Any exception yields Nothing, so callers treat failure the same as "no
    ''' child files".
    ''' </summary>
    Private Shared Function z_DownChildFiles_jh(ByVal oWj8RowV As DataRowView _
                                   , ByVal cRelaPath As String) As String

        Dim cFileJh As String = Nothing
        Try
            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
            Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

            cFileJh = z_DownChildFiles_jh(cXxkMM, cConnPara_jh, oXxkLj.cUrlDatumFile, cRelaPath)
        Catch ex As Exception

        End Try

        Return cFileJh
    End Function

    ''' <summary>
    ''' Returns Nothing when no service address is set or the call throws. The server query uses a
    ''' backslash path. A non-empty listing gets the folder name as its first line. For example,
    ''' path "a/b/page_files" with server result "x.png\r\ny.css" becomes
    ''' "page_files\r\nx.png\r\ny.css".
    ''' </summary>
    Public Shared Function z_DownChildFiles_jh(ByVal cXxkMM1 As String, ByVal cConnPara_jh1 As String _
                          , ByVal cUrlDatumFile As String, ByVal cRelaPath As String) As String
        Dim cFileJh As String = Nothing
        Try
            If cUrlDatumFile.Length > 0 Then
                Dim oBusiness As DatumBusin.DatumBusin = New DatumBusin.DatumBusin(cUrlDatumFile)
                cRelaPath = cRelaPath.Replace("/", "\")
                cFileJh = CStr(oBusiness.DatumDealOper(cXxkMM1, cConnPara_jh1, cRelaPath, DatumOperDetail.查询))
                If cFileJh IsNot Nothing AndAlso cFileJh <> "" Then
                    Dim cDirName As String = Path.GetFileName(cRelaPath)
                    cFileJh = cDirName & vbCrLf & cFileJh
                End If
            End If
        Catch ex As Exception

        End Try

        Return cFileJh
    End Function

    ''' <summary>
    ''' The target folder is the project's relative path from GetXmLj. A non-empty cRqsj adds one
    ''' more subfolder level beneath it.
    ''' </summary>
    Public Shared Function z_UpLoadFile(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String _
                        , ByVal cLocalFile As String, ByVal cFileName As String, ByVal IsHtmFile As Boolean) As String

        Dim cRelaPath As String = GetXmLj(oWj8RowV, cBmc)
        If (cRqsj IsNot Nothing AndAlso cRqsj <> "") Then
            cRelaPath = cRelaPath & "\" & cRqsj
        End If

        Return z_UpLoadFil2(oWj8RowV, cRelaPath, cLocalFile, cFileName, IsHtmFile)
    End Function

    ''' <summary>
    ''' The uploaded name is cFileName when it is given, otherwise the local file's own name. For
    ''' HTML uploads, a local companion folder found by GetHtmChildWjj has its file list prefixed
    ''' with the folder name. When no such folder exists, GetPrevAndChild supplies the list instead.
    ''' </summary>
    Public Shared Function z_UpLoadFil2(ByVal oWj8RowV As DataRowView, ByVal cRelaPath As String _
                         , ByVal cLocalFile As String, ByVal cFileName As String, ByVal IsHtmFile As Boolean) As String

        Dim cErr As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim cTargetFile As String
        If cFileName.Length > 0 Then
            cTargetFile = cRelaPath & "\" & cFileName
        Else
            cTargetFile = cRelaPath & "\" & Path.GetFileName(cLocalFile)
        End If
        Dim IsFolder As Boolean = False
        Dim IsAutoClose As Boolean = True
        Dim cChildFiles As String = Nothing
        If IsHtmFile Then
            Dim cChildWjj As String = GetHtmChildWjj(cLocalFile)
            If cChildWjj.Length > 0 Then
                Dim aRelaFile() As String = GetRelaFiles(cChildWjj)
                cChildFiles = namArrays.ArrToStr(aRelaFile, False)
                If cChildFiles IsNot Nothing AndAlso cChildFiles <> "" Then
                    Dim cDirName As String = Path.GetFileName(cChildWjj)
                    cChildFiles = cDirName & vbCrLf & cChildFiles
                End If

            Else
                cChildFiles = GetPrevAndChild(cLocalFile)
            End If
        End If

        ' Renaming a page that has child files is refused because the companion folder would keep
        ' the old name and the page would lose its links. The refusal happens before any dialog
        ' opens.
        If cChildFiles IsNot Nothing AndAlso cChildFiles <> "" _
            AndAlso cFileName <> "" AndAlso cFileName <> Path.GetFileName(cLocalFile) Then
            MessageBox.Show("上传文件包含子文件夹，并且目标文件名与原文件名不同，此时上传后的子文件夹将失去关联，故取消上传。" & vbCrLf _
                            & "原文件：" & cLocalFile & vbCrLf _
                            & "目标文件名：" & cFileName & vbCrLf, "claDatumBusi.z_UpLoadFil2 --意外错误！", MessageBoxButtons.OK)
            Return "claDatumBusi.z_UpLoadFil2 --意外错误！"
        End If

        ' Uploads are sent to the plain base URL (cUrl), not the service address that downloads
        ' use, together with the library credential and connection string.
        cErr = UpLoadF(cXxkMM, cConnPara_jh, oXxkLj.cUrl, cTargetFile _
                               , cLocalFile, IsFolder, cChildFiles, IsAutoClose)

        Return cErr
    End Function

    ''' <summary>
    ''' Uploads a whole local folder into the project's relative path.
    ''' </summary>
    Public Shared Function z_UpLoadDir(ByVal cLocalPath As String, ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        Dim cRelaPath As String = GetXmLj(oWj8RowV, cBmc)
        Return UpLoadDir(cLocalPath, oWj8RowV, cRelaPath)
    End Function

    ''' <summary>
    ''' The relative file list of the local folder is sent with the folder's own name as its first
    ''' line, mirroring the format the server returns for downloads.
    ''' </summary>
    Private Shared Function UpLoadDir(ByVal cLocalPath As String, ByVal oWj8RowV As DataRowView, ByVal cRelaPath As String) As String
        Dim cErr As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim IsFolder As Boolean = True
        Dim IsAutoClose As Boolean = True
        Dim aLocalFile() As String = GetRelaFiles(cLocalPath)
        Dim cLocalFj As String = namArrays.ArrToStr(aLocalFile, False)
        If cLocalFj IsNot Nothing AndAlso cLocalFj <> "" Then
            Dim cDirName As String = Path.GetFileName(cLocalPath)
            cLocalFj = cDirName & vbCrLf & cLocalFj
        End If
        cErr = UpLoadF(cXxkMM, cConnPara_jh, oXxkLj.cUrl, cRelaPath _
                       , cLocalPath, IsFolder, cLocalFj, IsAutoClose)

        Return cErr
    End Function

    ''' <summary>
    ''' Mirrors DownLoad_win for uploads: it runs a modal dialog, reads zc_ErrMess before Dispose,
    ''' and words the prefix by IsFolder.
    ''' </summary>
    Private Shared Function UpLoadF(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWebUrl As String _
            , ByVal cRelaF As String, ByVal cSourceF As String, ByVal IsFolder As Boolean, ByVal cRelaChild_jh As String _
            , ByVal IsAutoClose As Boolean) As String

        Dim cErr As String = ""
        Dim cDescript As String
        Dim oDialog As New forUploadWin(cXxkMm, cConnPara_jh, cWebUrl, cRelaF, cSourceF, IsFolder, cRelaChild_jh, IsAutoClose)
        oDialog.StartPosition = FormStartPosition.CenterParent
        oDialog.ShowDialog()
        cDescript = Nothing
        If oDialog.zc_ErrMess <> "" Then
            If Not IsFolder Then
                cDescript = "上传文件有误："
            Else
                cDescript = "上传文件夹有误："
            End If
            cErr = cDescript & vbCrLf & oDialog.zc_ErrMess
        End If
        oDialog.Dispose()

        Return cErr
    End Function

    ''' <summary>
    ''' Packs several files into one archive and uploads it. A Nothing or empty source array returns
    ''' "" without creating anything. aRelaFiles goes to Compress alongside the sources.
    ''' </summary>
    Public Shared Function z_UpLoadFj_arr(ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String _
                                          , ByVal aSourFiles() As String, ByVal aRelaFiles() As String) As String
        Dim cErr As String = ""
        If aSourFiles Is Nothing OrElse aSourFiles.Length <= 0 Then
            Return ""
        End If

        Dim cLocalFile As String = shaDataConllPath & "\Temp\" & Path.GetRandomFileName & ".evrerel"
        Try
            Dim cNote As String = vbCrLf & "打包压缩要上载的附件 …"
            forThreadMdi.z_AddNote(cNote, True)

            Dim cErr1 As String = ""
            ' Unlike DeCompress, Compress signals failure with zero as well as negative values.
            Dim nCode As Integer = Compress(cLocalFile, aSourFiles, aRelaFiles, cErr1)
            If nCode <= 0 Then
                cErr = "压缩文件过程有误！" & vbCrLf & cLocalFile & vbCrLf & cErr1
                Return cErr
            End If

            cNote = vbCrLf & "上载附件 …"
            forThreadMdi.z_AddNote(cNote, True)

            ' The archive is stored in the project folder under the fixed name EvrerelCompre.
            cErr = z_UpLoadFile(oWj8RowV_tar, cBmc_tar, "", cLocalFile, "EvrerelCompre", False)
            FileSysOperation(cLocalFile, "", DatumOperDetail.删除, True)
        Catch ex As Exception
            cErr = "压缩文件过程有误！" & vbCrLf & cLocalFile & vbCrLf & ex.Message
        Finally
            ' Return and Catch paths both pass through Finally, so the temp archive is removed
            ' even after the early return on a compression failure.
            If IO.File.Exists(cLocalFile) Then
                FileSysOperation(cLocalFile, "", DatumOperDetail.删除, True)
            End If
        End Try

        Return cErr
    End Function

    ''' <summary>
    ''' Splits a local file into chunks of nBaseLen bytes in cTargetPath and returns the chunk
    ''' names. Each name is the last ten digits of UniqueLong plus the chunk index plus ".tmp". For
    ''' a 25-byte file and nBaseLen 10, the chunks are 10, 10 and 5 bytes, indexed 0 to 2. An empty
    ''' file still yields one empty chunk. An exception returns whatever names were collected so
    ''' far, possibly Nothing.
    ''' </summary>
    Private Shared Function UpLoadFSplid(ByVal cLocalFile As String, ByVal nBaseLen As Integer, ByVal cTargetPath As String) As String()

        Dim aFiles() As String = Nothing
        Dim oFileStr As FileStream = Nothing

        Try
            If Not Directory.Exists(cTargetPath) Then Directory.CreateDirectory(cTargetPath)
            Dim cRandom As String = namEnvironment.UniqueLong().ToString
            Dim cLast10 As String = cRandom.Substring(cRandom.Length - 10)

            Dim nn As Integer = -1
            oFileStr = New FileStream(cLocalFile, FileMode.Open, FileAccess.Read)
            Dim oBr As BinaryReader = New BinaryReader(oFileStr)
            Dim nFsLen As Integer = CInt(oFileStr.Length)
            Dim cTargetFile As String
            Do
                nn = nn + 1
                ReDim Preserve aFiles(nn)
                aFiles(nn) = cLast10 & nn.ToString & ".tmp"
                cTargetFile = cTargetPath & "\" & aFiles(nn)

                ' Uses a strict greater-than, so a length that is an exact multiple ends with a
                ' full chunk. For example, 20 bytes gives two chunks of 10, not a third empty
                ' chunk.
                If nFsLen > nBaseLen Then

                    Dim oBytes() As Byte = oBr.ReadBytes(nBaseLen)
                    Call namFiles.BinaryToFile(oBytes, cTargetFile)
                    nFsLen = nFsLen - nBaseLen
                Else
                    Dim oBytes() As Byte = oBr.ReadBytes(nFsLen)
                    Call namFiles.BinaryToFile(oBytes, cTargetFile)
                    Exit Do
                End If
            Loop
            oBr.Close()
            oFileStr.Close()

        Catch ex As Exception

        Finally
            If oFileStr IsNot Nothing Then oFileStr.Close()
        End Try

        Return aFiles
    End Function

    ''' <summary>
    ''' Detaches every library whose xxklj path starts with the data-collection folder, compared
    ''' case-insensitively. It does nothing if the library list or that folder is unset. An
    ''' exception outside DetachXxk stops the loop and is shown in a message box.
    ''' </summary>
    Public Shared Sub DetachSjj()
        Try
            If shaWJ8_v Is Nothing OrElse shaDataConllPath Is Nothing OrElse shaDataConllPath = "" Then Exit Sub
            Dim cSjj As String = shaDataConllPath
            Dim cWebUrl As String
            For Each oWj8Rv As DataRowView In shaWJ8_v
                cWebUrl = oWj8Rv("xxklj").ToString().Trim
                If cWebUrl.StartsWith(cSjj, StringComparison.CurrentCultureIgnoreCase) Then
                    Call DetachXxk(oWj8Rv)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "claDatumBusi.DetachSjj --错误")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on SQL Server libraries and returns "" for other types. Web libraries and missing
    ''' .mdf files produce error strings. The database is addressed by its full .mdf path used as
    ''' the name, with "]" doubled inside the brackets. The command runs from master because a
    ''' database cannot be detached by a connection that is using it. Exceptions are shown in a
    ''' message box, and "" is still returned.
    ''' </summary>
    Public Shared Function DetachXxk(ByVal oWj8RowV As DataRowView) As String
        Dim cErr As String = ""

        Try
            If Not oWj8RowV("DaType_n") = SjkTYpe.Sqlserver Then
                Return ""
            End If

            Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cDataFile As String = oXxkLj.cXxkPath & "\Slwl_wj.mdf"

            If oXxkLj.cUrlDatumFile <> "" Then
                cErr = "不能分离Web信息库！" & vbCrLf _
                    & oXxkLj.cUrl & "/" & oXxkLj.cXxkPath
                Return cErr
            End If

            If Not File.Exists(cDataFile) Then
                cErr = cDataFile & vbCrLf & "数据库文件不存在！"
                Return cErr
            End If

            Dim cSql As String = "USE master; " & vbCrLf _
                & "EXEC sp_detach_db [" & cDataFile.Replace("]", "]]") & "]"

            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
            Call DatumDea_m.ExeNonQuery(cConnPara_jh, cSql)
        Catch e As Exception
            MessageBox.Show(e.Message, "claDatumBusi.DetachXxk --错误")
        End Try

        Return cErr

    End Function

    ''' <summary>
    ''' Returns "" and does nothing when GetXmFlCMStrip finds nothing for the library number. Web
    ''' libraries are refused. The database is detached first so SQL Server releases its lock on the
    ''' .mdf. A .mdf or .sdf is chosen by library type. If deleting that file fails, the method
    ''' reports it as in use and stops before removing the folder.
    ''' </summary>
    Public Shared Function DeleteXxk(ByVal oWj8RowV As DataRowView) As String
        Dim cErr As String = ""

        Dim nXxkbh As Integer = oWj8RowV("xxkbh")
        Dim oCMStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oCMStrip Is Nothing Then Return cErr

        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        If oXxkLj.cUrlDatumFile <> "" Then
            cErr = "意外错误！，不能删除Web信息库。" & vbCrLf _
                & oXxkLj.cUrl & "/" & oXxkLj.cXxkPath
            MessageBox.Show(cErr, "claDatumBusi.DeleteXxk --提示：", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return cErr
        End If

        Call DetachXxk(oWj8RowV)

        Dim cDatabase As String
        If oWj8RowV("DaType_n") = SjkTYpe.Sqlserver Then
            cDatabase = oXxkLj.cXxkPath & "\Slwl_wj.mdf"
        Else
            cDatabase = oXxkLj.cXxkPath & "\Slwl_wj.sdf"
        End If
        Dim cConnPara As String = ""
        cErr = FileSysOperation(cDatabase, cConnPara, DatumOperDetail.删除, False)

        If cErr <> "" Then
            cErr = claPubuni2.cMc_Xxk & "路径：" & oXxkLj.cXxkPath _
                & vbCrLf & "该信息库正被系统占用，或他人共享使用，没有删除。需退出本软件后，手动删除！。"
            MessageBox.Show(cErr, "删除信息库  --提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return cErr
        End If

        Dim cLjwjPath As String = oXxkLj.cXxkPath
        cErr = FileSysOperation(cLjwjPath, cConnPara, DatumOperDetail.删除文件夹, False)

        Return cErr
    End Function

    ''' <summary>
    ''' Removes a project in three stages: its attachment folder, its rows in the shared tables,
    ''' then its own tables. A folder failure stops everything unless the user answers Yes, which
    ''' clears the error. Values use doubled single quotes, so "A'B" becomes 'A''B'. Table names use
    ''' doubled "]" inside brackets.
    ''' </summary>
    Public Shared Function DeleteXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cBmc_chi As String) As String
        Dim cErr As String = ""
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cLjwjPath As String = BmcToLjwjPath(oXxkLj.cXxkPath, cBmc)

        Dim nDatumOper As Integer = DatumOperDetail.删除文件夹
        cErr = FjOperate1(oWj8RowV, cLjwjPath, "", nDatumOper)

        If cErr.Length <> 0 Then
            Dim bReturn As DialogResult = MessageBox.Show(cLjwjPath & vbCrLf _
                  & "删除该文件夹操作有误！，" & cErr & vbCrLf _
                    & "提示：可退出本软件后，手动删除该文件夹。" & cErr & vbCrLf & vbCrLf _
                    & "是否继续删除数据表？", "提示", MessageBoxButtons.YesNo)
            If bReturn = Windows.Forms.DialogResult.Yes Then
                cErr = ""
            End If
        End If

        If cErr <> "" Then Return cErr

        Dim cBmc_wj1c As String = "wj1_" & cBmc & "c"
        Dim cBmc_wj1 As String = "wj1_" & cBmc
        Dim cBmc_sql As String = Replace(cBmc, "'", "''")

        Dim aSql(4) As String

        If cBmc_chi IsNot Nothing AndAlso cBmc_chi <> "" Then
            Dim cBmc_wj1Chi As String = "wj1_" & cBmc_chi
            ' The array is resized without Preserve before entries 0 to 4 are filled, so nothing
            ' is lost. The child table's rows are matched on bmc_p rather than bmc.
            ReDim aSql(5)
            aSql(5) = "Delete From [" & cBmc_wj1Chi.Replace("]", "]]") & "] Where bmc_p='" & cBmc_sql & "'"
        End If
        aSql(0) = "Delete From wj5 Where bmc='" & cBmc_sql & "'"
        aSql(1) = "Delete From wj1b Where bmc='" & cBmc_sql & "'"
        aSql(2) = "Delete From wj1d Where bmc='" & cBmc_sql & "'"
        aSql(3) = "Delete From wj2 Where bmc='" & cBmc_sql & "'"
        aSql(4) = "Delete From YhzFwqx Where bmc='" & cBmc_sql & "'"
        cErr = ChangeTable(oWj8RowV, aSql, DatumOperDetail.修改记录)
        ' The two tables are dropped only after every row delete succeeded. Drop results and
        ' exceptions are ignored, so a missing table does not change the returned value.
        If cErr = "" Then
            Dim cSql As String
            Try
                cSql = "Drop Table [" & cBmc_wj1.Replace("]", "]]") & "]"
                ChangeTable(oWj8RowV, cSql)
                cSql = "Drop Table [" & cBmc_wj1c.Replace("]", "]]") & "]"
                ChangeTable(oWj8RowV, cSql)
            Catch ex As Exception
                Dim n As Integer = 0
            End Try
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Sends both codes as one parameter, for example "001" and "010" become "001~,~010", with the
    ''' add operation. Only after the server reports success are the backup copy and the Excel model
    ''' copied.
    ''' </summary>
    Public Shared Function CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String) As String
        '将结构好的表wj1_xx,及wj1_xxc，wj2的样板表某项目，拷贝过来，但记录不拷贝
        Dim cErr As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim cBmcMod_new As String = cBmc_mod & "~,~" & cBmc_new
        Dim oBusiness As DatumBusin.DatumBusin
        oBusiness = New DatumBusin.DatumBusin(oXxkLj.cUrlDatumFile)
        cErr = CStr(oBusiness.DatumDealOper(cXxkMM, cConnPara_jh, cBmcMod_new, DatumOperDetail.添加))

        If cErr = "" Then
            Call modAutoBackup_s.CopyXmTb(oWj8RowV, cBmc_mod, cBmc_new)
            Call z_CopyExcelMod(oWj8RowV, cBmc_mod, cBmc_new)
        End If

        Return cErr
    End Function

    ''' <summary>
    ''' Copies within the same library through the overload above. Otherwise it finds the model
    ''' library row by number, falling back to the base model library and code "002" when none is
    ''' found. For wj2, wj1d and wj1b, any rows already under the new code are deleted first, then
    ''' the model rows are rekeyed and added. wj2 and wj1b are required, while wj1d is optional. A
    ''' later failure returns after earlier tables were already written, and nothing is rolled back.
    ''' </summary>
    Public Shared Function CopyXmTb(ByVal oWj8RowV As DataRowView, ByVal nModXxkbh As Integer _
                                    , ByVal cBmc_mod As String, ByVal cBmc_new As String) As String
        '将结构好的表wj1_xx,及wj1_xxc，wj2的样板表某项目，拷贝过来，但记录不拷贝
        If oWj8RowV("xxkbh") = nModXxkbh Then Return CopyXmTb(oWj8RowV, cBmc_mod, cBmc_new)

        Dim cErr As String = ""

        Dim aWj8Rows() As DataRow
        aWj8Rows = shaWJ8_v.Table.Select("xxkbh=" & nModXxkbh.ToString)
        Dim oWj8RowV_Mod As DataRowView
        If aWj8Rows Is Nothing OrElse aWj8Rows.Length <= 0 Then
            oWj8RowV_Mod = z_BaseWj8RowView()
            cBmc_mod = "002"
        Else
            oWj8RowV_Mod = DataBase.NewRowView(aWj8Rows(0))
        End If

        Dim cTableName As String = "wj2"
        Dim cSelect_wj2 As String = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc_mod, "'", "''") & "'"
        Dim tb_wj2 As DataTable = GetXxkTable(cTableName, oWj8RowV_Mod, cSelect_wj2)
        If tb_wj2 Is Nothing OrElse tb_wj2.Rows.Count <= 0 Then
            Return "claDatumBusi.CopyXmTb --调用样板数据源wj2表有误！"
        End If

        Dim cSql As String = "Delete From " & cTableName & " Where bmc='" & Replace(cBmc_new, "'", "''") & "'"
        Call ChangeTable(oWj8RowV, cSql)

        DatumDea_.ModiTableKey(cTableName, tb_wj2, cBmc_new, 0)

        cErr = AddFromTable(oWj8RowV, tb_wj2, cTableName, "")
        If cErr <> "" Then Return cErr

        cTableName = "wj1d"
        cSelect_wj2 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc_mod, "'", "''") & "'"
        tb_wj2 = GetXxkTable(cTableName, oWj8RowV_Mod, cSelect_wj2)
        If tb_wj2 IsNot Nothing AndAlso tb_wj2.Rows.Count > 0 Then
            cSql = "Delete From " & cTableName & " Where bmc='" & Replace(cBmc_new, "'", "''") & "'"
            Call ChangeTable(oWj8RowV, cSql)
            DatumDea_.ModiTableKey(cTableName, tb_wj2, cBmc_new, 0)
            cErr = AddFromTable(oWj8RowV, tb_wj2, cTableName, "")
            If cErr <> "" Then Return cErr

            ' This Excel model copy runs only when wj1d had model rows.
            Call z_CopyExcelMod(tb_wj2, oWj8RowV, oWj8RowV_Mod, cBmc_mod)
        End If


        cTableName = "wj1b"
        cSelect_wj2 = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc_mod, "'", "''") & "'"
        tb_wj2 = GetXxkTable(cTableName, oWj8RowV_Mod, cSelect_wj2)
        If tb_wj2 Is Nothing OrElse tb_wj2.Rows.Count <= 0 Then
            Return "调用样板数据源wj1b表有误！"
        End If
        cSql = "Delete From " & cTableName & " Where bmc='" & Replace(cBmc_new, "'", "''") & "'"
        Call ChangeTable(oWj8RowV, cSql)
        DatumDea_.ModiTableKey(cTableName, tb_wj2, cBmc_new, 0)
        cErr = AddFromTable(oWj8RowV, tb_wj2, cTableName, "")
        If cErr <> "" Then Return cErr

        ' The wj1 table's columns come from the copied wj1b rows. ChangeTable returning -1001
        ' marks a failed creation here and for wj1c below.
        If oWj8RowV("DaType_n") = SjkTYpe.Sqlserver Then
            cSql = DataBase.Wj1CreateStr(tb_wj2, cBmc_new)
        Else
            cSql = DataBase.Wj1CreateStr(tb_wj2, cBmc_new)
        End If

        Dim nCellHead As Integer = ChangeTable(oWj8RowV, cSql)
        If nCellHead = -1001 Then
            cErr = "创建新表wj1有误！"
            Return cErr
        End If

        If oWj8RowV("DaType_n") = SjkTYpe.Sqlserver Then
            cSql = DataBase.Wj1c_CreateStr(cBmc_new)
        Else
            cSql = DataBase.Wj1c_CreateStr(cBmc_new)
        End If

        nCellHead = ChangeTable(oWj8RowV, cSql)
        If nCellHead = -1001 Then
            cErr = "创建新表wj1c有误！"
            Return cErr
        End If

        Return cErr
    End Function

    ''' <summary>
    ''' Builds a row view pointing at the model library folder under shaDefaultPath. It is used as
    ''' the copy source when the requested model library is not in the list.
    ''' </summary>
    Private Shared Function z_BaseWj8RowView() As DataRowView
        Dim cXxkLjWj As String = shaDefaultPath & "\model_sdf\基本型信息库"
        Dim oWj8Row As DataRow = modXxkEdit.NewWj8Row(-1, "", cXxkLjWj)
        Return DataBase.NewRowView(oWj8Row)
    End Function

End Class
