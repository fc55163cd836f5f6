' Moves files between the local disk and an information library's file folders, choosing per call
' between direct file-system copies and calls to a DatumBusin object. The choice rests on whether
' SplitXxkLj gives the row an empty cUrlDatumFile, except in AddFileToXmlj, which tests the xxklj
' column with IsWebPath. Each method starts from the oWj8RowV row and derives the password with
' z_GetXxkMM, the connection data with XxkConnPara_jh and a folder with GetLjwjJ, GetXmLj or
' BmcToLjwjPath. After a successful transfer, several paths call FjOperate, Wj1cOper or
' Wj1cAddFromFile to bring the records in line. Errors come back as strings, where an empty string
' means success. Remote batches are packed on the server and then fetched with z_DownloadEvrerel.
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namFiles
Imports System.Data.SqlServerCe
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modEvrerelJudge
Imports dllEvrerel_cj.modFileSystem
Imports dllEvrerel_cj2.modBmc_Xmml

Partial Public Class claDatumBusi

    ''' <summary>
    ''' Copies cSourceFile under the name cFileName into the Ljwj folder for cBmc and cRqsj and
    ''' returns an empty string on success or the error text. A local library gets a file-system
    ''' copy followed by FjOperate on the new path; a remote one gets an upload through
    ''' z_UpLoadFil2, and FjOperate is not called here.
    ''' </summary>
    Public Shared Function AddFileToLjwj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, _
                           ByVal cRqsj As String, ByVal cFileName As String, ByVal cSourceFile As String) As String
        '向Ljwj文件系统中添加文件和附件
        Dim cErr As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        ' An empty cUrlDatumFile marks a library that is reached through the file system; most
        ' methods below use the same test.
        If SplitXxkLj(oWj8RowV).cUrlDatumFile.Length = 0 Then   ' 本地信息库
            Dim cLjwjJ As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            Dim cTargetFile As String = cLjwjJ & "\" & cFileName
            cErr = FileSysOperation(cSourceFile, cTargetFile, DatumOperDetail.OpenSourceFile_use, True)
            ' FjOperate runs only after the copy succeeded, so a failed copy leaves the records as
            ' they were.
            If cErr = "" Then FjOperate(oWj8RowV, cTargetFile, DatumOperDetail.OpenSourceFile_use)

        Else            '远程信息库
            Dim cLjwjJ As String = GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            ' The upload receives the folder path and the target name separately, not a joined
            ' file path.
            cErr = z_UpLoadFil2(oWj8RowV, cLjwjJ, cSourceFile, cFileName, True)
        End If
        Return cErr
    End Function
    ''' <summary>
    ''' Adds the file as above and then, only if that succeeded, registers it through
    ''' Wj1cAddFromFile with cUniqueKey and the text extractor. The returned string reflects the
    ''' file transfer alone; the Wj1cAddFromFile result does not change it.
    ''' </summary>
    Private Shared Function AddFileToLjwj(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName As String, ByVal cSourceFile As String,
                                          ByVal cUniqueKey As String, ByVal oExtractTex As dllEvrerel_cj2.claExtractTex) As String

        Dim cErr = AddFileToLjwj(oWj8RowV, cBmc, cRqsj, cFileName, cSourceFile)
        If cErr = "" Then
            Dim nResu As Integer = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFileName, cSourceFile, cUniqueKey, oExtractTex)
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Copies cSourceFile into the Xmlj folder of cBmc and keeps its own file name. lCheckBak
    ''' decides whether FjOperate follows a successful local copy; the remote branch does not read
    ''' it.
    ''' </summary>
    Public Shared Function AddFileToXmlj(ByVal cSourceFile As String, ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal lCheckBak As Boolean) As String
        Dim cErr As String = ""
        Dim cXmLj As String = GetXmLj(oWj8RowV, cBmc)
        Dim cTargetFileName As String = System.IO.Path.GetFileName(cSourceFile)
        If Not IsWebPath(oWj8RowV("xxklj")) Then        '本地
            Dim cTargetFile As String = cXmLj & "\" & cTargetFileName
            Dim DetailSe As DatumOperDetail = DatumOperDetail.OpenSourceFile_use
            cErr = FileSysOperation(cSourceFile, cTargetFile, DetailSe, True)
            If cErr = "" Then
                If lCheckBak Then
                    FjOperate(oWj8RowV, cTargetFile, DetailSe)
                End If
            End If
        Else
            ' In the remote branch the Xmlj folder path serves as the destination folder of the
            ' upload.
            Dim cSourceFile_d As String = cXmLj
            cErr = z_UpLoadFil2(oWj8RowV, cSourceFile_d, cSourceFile, cTargetFileName, True)
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Uploads one file through the wjtransfer table in three round trips: claim a free row, write
    ''' its name fields, then send the Base64 content as a parameter. A free row is one whose rqsj
    ''' is empty, and its bh keys both updates. Returns an empty string on success or a message that
    ''' names the failing step.
    ''' </summary>
    Public Shared Function UpLoadFileToFj_bak(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cRqsj As String, _
                           ByVal cFileName As String, ByVal cSourceFile As String) As String
        '向Web服务器上传文件
        Dim cErr As String = ""

        Dim cSQL As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim nResu, nBh As Integer
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        ' The whole file is read into memory as Base64 before any server call, so a read failure
        ' returns before a row is claimed.
        Dim cBinary As String = dllCommon_cj.namFiles.FileToBase64(cSourceFile)     '将源Word文件内容转码到cBinary
        If cBinary Is Nothing Then Return "claDatumBusi.UpLoadFileToFj --提取源文件内容为Base64字符串时有误！"
        Dim cConnPara As String = XxkConnPara_jh(oWj8RowV)

        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        cSQL = "Select bh From wjtransfer Where rqsj=''"
        nBh = oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cSQL, DatumOperDetail.GetIniFolderRecord)
        ' DatumDealOper must return the bh of a free row here; zero or a negative value aborts.
        If nBh <= 0 Then Return "claDatumBusi.UpLoadFileToFj --获取wjtransfer表空闲记录的bh字段值时有误！"

        ' datein comes from the server's network time, not the local clock; Nothing is reported as
        ' no network.
        Dim cDateIn As String = GetServPara(oWj8RowV.Item("xxklj").ToString.Trim, ServerPara.NetTime)
        If cDateIn Is Nothing Then Return "网络不通！"

        ' Single quotes in every value are doubled before the values go into the SQL literals. A
        ' non-empty cRqsj also means the row no longer matches the free-row query above.
        cSQL = "Update wjtransfer Set bmc='" & Replace(cBmc, "'", "''") & "', rqsj='" & Replace(cRqsj, "'", "''") & "', " &
               "wjname='" & Replace(cFileName, "'", "''") & "', datein='" & Replace(cDateIn, "'", "''") & "' Where bh=" & nBh.ToString
        nResu = oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cSQL, DatumOperDetail.UpWJinfor)

        If nResu > 0 Then
            ' The content goes in a separate parameterised statement, and only when the name
            ' update reported at least one row.
            cSQL = "Update wjtransfer Set wjContent= ? Where bh=" & nBh.ToString
            nResu = oDatumBusin.DatumDealPara(cXxkMM, cConnPara, cSQL, cBinary, nBh)
        End If

        If nResu <= 0 Then cErr = "claDatumBusi.UpLoadFileToFj --向wjtransfer表传送数据时有误！"

        Return cErr
    End Function

    ''' <summary>
    ''' Same as the full overload, with the wj1c follow-up switched on.
    ''' </summary>
    Private Shared Function FjOperate1(ByVal oWj8RowV As DataRowView, cSourceF As String, ByVal cTargetF As String,
                                       ByVal nDetail As DatumOperDetail) As String
        Dim lHasWj1c As Boolean = True
        Return FjOperate1(oWj8RowV, cSourceF, cTargetF, nDetail, lHasWj1c)
    End Function
    ''' <summary>
    ''' Runs a delete or rename-type operation on the library through DatumBusin, then mirrors it
    ''' with FjOperate and, when hasWj1c is set, with Wj1cOper. An nDetail outside the two enum
    ''' ranges does nothing and returns the marker "FjOperate1__No", which callers that test for an
    ''' empty string treat as not done.
    ''' </summary>
    Private Shared Function FjOperate1(ByVal oWj8RowV As DataRowView, cSourceF As String, ByVal cTargetF As String,
                                       ByVal nDetail As DatumOperDetail, ByVal hasWj1c As Boolean) As String
        Dim cErr As String = "FjOperate1__No"

        Dim cSQL As String
        Dim cXxkMM As String
        Dim cConnString As String
        Dim oDatumBusin As DatumBusin.DatumBusin

        Dim cOperPara As String

        ' These range checks depend on the numeric order of the DatumOperDetail members:
        ' Delete_File_21 through Delete_FileFolder_22, and RenameFile through ChangeItemKey.
        If (nDetail >= DatumOperDetail.Delete_File_21 AndAlso nDetail <= DatumOperDetail.Delete_FileFolder_22) OrElse
           (nDetail >= DatumOperDetail.RenameFile AndAlso nDetail <= DatumOperDetail.ChangeItemKey) Then   '复制Ljwj文件夹下的wj8<到wj8d>或删除、重命名一个文件(目的是服务器操作)

            cXxkMM = z_GetXxkMM(oWj8RowV)                        '获取信息库对象的登录密码
            oDatumBusin = New DatumBusin.DatumBusin(SplitXxkLj(oWj8RowV).cUrlDatumFile)    '信息库登录网站DatumBusin对象
            cConnString = XxkConnPara_jh(oWj8RowV)

            ' Delete operations send only the source path. The other range sends source and target
            ' joined by "~,~", for example "p\x.doc~,~p\y.doc".
            If nDetail >= DatumOperDetail.Delete_File_21 AndAlso nDetail <= DatumOperDetail.Delete_FileFolder_22 Then
                cOperPara = cSourceF
            Else                '含内容中重命名
                cOperPara = cSourceF & "~,~" & cTargetF
            End If
            cErr = oDatumBusin.DatumDealOper(cXxkMM, cConnString, cOperPara, nDetail)       '登录网站对象处理文件的增加与删除！
            ' Only an empty, non-null result counts as success; anything else skips every
            ' follow-up update.
            If cErr IsNot Nothing AndAlso cErr.Length = 0 Then
                FjOperate(oWj8RowV, cOperPara, nDetail)
                If hasWj1c Then
                    Dim oStruLjwjJ = SplitLjwjJ(cSourceF)
                    ' Wj1cOper runs only when the source path splits into both a bmc and an rqsj;
                    ' other paths leave wj1c untouched.
                    If oStruLjwjJ.cBmc.Length > 0 AndAlso oStruLjwjJ.cRqsj.Length > 0 Then
                        Dim nResu = Wj1cOper(oWj8RowV, oStruLjwjJ.cBmc, oStruLjwjJ.cRqsj, oStruLjwjJ.cFileName, cTargetF, nDetail)
                    End If
                End If
            End If
        End If
        Return cErr
    End Function
    ''' <summary>
    ''' Copies a library file to a local path for OpenSourceFile_use and GetWJ4 only; any other
    ''' nDetail returns "FjToLocal__No" and does nothing. The user is asked before an existing
    ''' target is overwritten, and declining returns a non-empty message.
    ''' </summary>
    Private Shared Function FjToLocal(ByVal oWj8RowV As DataRowView, cSourceF As String, ByVal cTargetF As String, ByVal nDetail As DatumOperDetail) As String
        Dim cErr As String = "FjToLocal__No"

        ''当前版支持的操作
        If nDetail = DatumOperDetail.OpenSourceFile_use OrElse nDetail = DatumOperDetail.GetWJ4 Then
            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
            Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim nResu As Integer

            If System.IO.File.Exists(cTargetF) Then
                Dim oDr = MessageBox.Show("目标：" + cTargetF + vbCrLf + vbCrLf + "‘目标’已有同名文件，是否执行覆盖操作？",
                                          "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If oDr <> Windows.Forms.DialogResult.Yes Then Return "没有覆盖同名文件"
            End If

            If oStruXxkLj.cUrlDatumFile.Length = 0 Then     '本地信息库
                cErr = FileSysOperation(cSourceF, cTargetF, nDetail, True)

                If cErr.Length = 0 Then     '重新添加WJ1C
                    ' For GetWJ4 on a local library, Wj1cOper is called with an empty target for
                    ' the bmc, rqsj and file name split from the source path.
                    If nDetail = DatumOperDetail.GetWJ4 Then
                        Dim oStruLjwjJ = SplitLjwjJ(cSourceF)
                        If oStruLjwjJ.cBmc.Length > 0 Then
                            nResu = Wj1cOper(oWj8RowV, oStruLjwjJ.cBmc, oStruLjwjJ.cRqsj, oStruLjwjJ.cFileName, "", nDetail)
                        End If
                    End If
                End If
            Else        '远程信息库的文件操作
                ' Remote libraries download through z_DownFile, which takes the same source and
                ' target paths as the local copy.
                cErr = z_DownFile(oWj8RowV, cSourceF, cTargetF, True)
                If cErr.Length = 0 Then
                    If nDetail = DatumOperDetail.GetWJ4 Then    '粘贴操作时必须更新sdf中的wj1c表！
                        ' For GetWJ4 the wj1c records are removed through FjOperate1 with DeleFj.
                        ' Its result replaces cErr, so it decides whether the FjOperate step below
                        ' runs.
                        cErr = FjOperate1(oWj8RowV, cSourceF, "", DatumOperDetail.DeleFj)       '先删除wj1c、wj2，(因文件已下载，只能删除wj1c)
                    End If
                End If
            End If

            ' Only a successful GetWJ4 updates the record through FjOperate with DeleFj;
            ' OpenSourceFile_use leaves the records alone.
            If nDetail = DatumOperDetail.GetWJ4 AndAlso cErr.Length = 0 Then               '只有粘贴笔记文件时，才更新BakFile对象中的数据库文件
                FjOperate(oWj8RowV, cSourceF, DatumOperDetail.DeleFj)
            End If
        End If

        Return cErr
    End Function

    ''' <summary>
    ''' Asks DatumBusin to perform DeleLjwj_jh on the path that BmcToLjwjPath builds from the
    ''' library path without a bmc. The result string is returned unchanged.
    ''' </summary>
    Public Shared Function DeleFjFolder(ByVal oWj8RowV As DataRowView) As String
        Dim cXxkMM As String
        Dim cConnPara As String
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim cXxkPath As String
        Dim nDetail As DatumOperDetail = DatumOperDetail.DeleLjwj_jh

        cXxkMM = z_GetXxkMM(oWj8RowV)
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        cConnPara = XxkConnPara_jh(oWj8RowV)

        cXxkPath = BmcToLjwjPath(oStruXxkLj.cXxkPath)
        Return oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cXxkPath, nDetail)
    End Function

    ''' <summary>
    ''' Copies a batch of rqsj-named items from one bmc into the folder cXmml_tar. Each array entry
    ''' is either "src" or "src,tar", where the part after the comma renames the target; for
    ''' example, "a1,b7" reads a1 and writes cXmml_tar\b7. A local library copies item by item,
    ''' while a remote one hands the whole array to z_DownloadFj_rqsj as one packed download.
    ''' </summary>
    Public Shared Function z_OperFj_jh(ByVal oWj8RowV_sou As DataRowView,
                                        ByVal cBmc_sou As String, ByVal cXmml_tar As String, ByVal arrRqsj_jh() As String) As String
        '注意：不支持不同服务器的操作！！！
        '从一个源文件夹中打包一批文件，下载到目标文件夹(专用于删除时转入回收站-也可以是不同文件夹)
        Dim cSQL_pack, cErr As String
        Dim cErr_pack As String = ""
        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无附件数组"
        Dim oStruXxkLj_sou As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cSQL_pack = BmcToLjwjPath(oStruXxkLj_sou.cXxkPath, cBmc_sou)

        If oStruXxkLj_sou.cUrlDatumFile = "" Then   '本地信息库
            For Each cRqsj_jh_sou As String In arrRqsj_jh
                Dim cRqsj_sou, cRqsj_tar, cFn_tar As String
                If cRqsj_jh_sou.IndexOf(",") >= 0 Then
                    cRqsj_sou = GetFgfLeft(cRqsj_jh_sou, ",")
                    cRqsj_tar = GetFgfRight(cRqsj_jh_sou, ",")
                Else
                    cRqsj_sou = cRqsj_jh_sou
                    cRqsj_tar = cRqsj_jh_sou
                End If
                cFn_tar = cXmml_tar & "\" & cRqsj_tar
                cErr = LjwjJtoLocal(oWj8RowV_sou, cBmc_sou, cRqsj_sou, cFn_tar)
                ' A failing item does not stop the loop; the errors accumulate, one per line.
                If cErr <> "" Then
                    If cErr_pack = "" Then
                        cErr_pack = cErr
                    Else
                        cErr_pack = cErr_pack & vbCrLf & cErr
                    End If
                End If
            Next

        Else 'web信息库————打包下载
            cErr_pack = z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, cXmml_tar, arrRqsj_jh)
        End If

        Return cErr_pack
    End Function
    '不同服一个bmc操作多个附件--要用于不同服的操作
    Public Shared Function z_OperFj_jh(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String,
                                       ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String, ByVal arrRqsj_jh() As String) As String
        '从一个服的rqsj组成的bmc到另一个服的bmc(若同服，也与Copy方式一致)复制一批文件
        '若都为web服，缓存服务器上打包下载及上传；若一个是web信息库，先下载到本地，再打包上传到另一个服的的web服务器
        Dim cSql_sou, cSql_tar, cErr, cErr_pack As String
        cErr_pack = ""
        ' This overload copies the items from one row's bmc to another row's bmc and accepts the
        ' same "src" or "src,tar" entries.
        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无附件数组"
        Dim oStruXxkLj_sou As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cSql_sou = BmcToLjwjPath(oStruXxkLj_sou.cXxkPath, cBmc_sou)
        cSql_tar = BmcToLjwjPath(oWj8RowV_tar("xxklj").Trim, cBmc_tar)

        Dim cRqsj_sou, cRqsj_tar, cRqsj_jh_sou As String
        Dim oStruXxkLj_tar As struXxkLj = SplitXxkLj(oWj8RowV_tar)
        '以上结构内容已生成，除非两个相同服务器的信息库，否则[oWj8RowV_tar为目标记录]不能做账号操作，只能本地操作！
        If oStruXxkLj_sou.cUrlDatumFile = "" OrElse oStruXxkLj_sou.cUrl.ToUpper = oStruXxkLj_tar.cUrl.ToUpper Then   '本地信息库
            For Each cRqsj_jh_sou In arrRqsj_jh
                If cRqsj_jh_sou.IndexOf(",") >= 0 Then
                    cRqsj_sou = GetFgfLeft(cRqsj_jh_sou, ",")
                    cRqsj_tar = GetFgfRight(cRqsj_jh_sou, ",")
                Else
                    cRqsj_sou = cRqsj_jh_sou
                    cRqsj_tar = cRqsj_jh_sou
                End If
                ' Each entry becomes one CopyLjwj_jh call from the source bmc and rqsj to the
                ' target bmc and rqsj.
                cErr = OperLjwjJ(oWj8RowV_sou, cBmc_sou, cRqsj_sou, oWj8RowV_tar, cBmc_tar, cRqsj_tar,
                                           DatumOperDetail.CopyLjwj_jh, False)
                '此时，不操作源记录和记录文件夹，故lCheckBak是否更改无关！(所以用false)
                If cErr <> "" Then
                    If cErr_pack = "" Then
                        cErr_pack = cErr
                    Else
                        cErr_pack = cErr_pack & vbCrLf & cErr
                    End If
                End If
            Next
        Else        'web信息库
            ' The packed download goes straight into the target row's Ljwj folder for cBmc_tar,
            ' which is built from the target's xxklj column.
            cErr_pack = z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, oWj8RowV_tar, cBmc_tar, arrRqsj_jh)
            If cErr_pack = "" Then
                ' arrMem holds the target name of each entry ("a1,b7" gives "b7" and "c3" stays
                ' "c3") for modAutoBackup_s.z_OperFj_jh. That call happens only after the download
                ' succeeded, and its result is not added to the returned errors.
                Dim arrMem(arrRqsj_jh.Length - 1) As String
                For l As Integer = 0 To arrRqsj_jh.Length - 1
                    If arrRqsj_jh(l).IndexOf(",") >= 0 Then
                        arrMem(l) = dllCommon_cj.namStrings.GetFgfRight(arrRqsj_jh(l), ",")
                    Else
                        arrMem(l) = arrRqsj_jh(l)
                    End If
                Next
                modAutoBackup_s.z_OperFj_jh(oWj8RowV_tar, cBmc_tar, arrMem, DatumOperDetail.CopyLjwj_jh)
            End If
        End If
        Return cErr_pack
    End Function
    '下载到web上信息库的同服
    Public Shared Function YbwjDownLoad(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String, ByVal cTargetFile As String) As String
        Dim cErr As String = ""
        Dim cSourceFile As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cSourceFile = BmcToLjwjPath(oStruXxkLj.cXxkPath, cBmc) & "\" & cYbName

        If oStruXxkLj.cUrlDatumFile.Length = 0 Then   ' 本地信息库
            If Not System.IO.File.Exists(cSourceFile) Then Return cErr     '新样板尚未设计，没有样板文件可下载
            cErr = FileSysOperation(cSourceFile, cTargetFile, DatumOperDetail.OpenSourceFile_use, True)
        Else            '远程信息库
            cErr = z_DownFile(oWj8RowV, cSourceFile, cTargetFile, True)
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Sends a locally edited template back to the library and, after success, passes the
    ''' library-relative path to ReportOper. Nothing happens, and the result is empty, when the
    ''' local file is missing, is a new empty file or was last written before tOldTime.
    ''' </summary>
    Public Shared Function YbwjUpLoad(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String, ByVal cLocalFile As String, ByVal tOldTime As DateTime) As String
        '上传：单文件操作(记录要更新wj1、wj1c、wj2i表) ——改变bz1中bmc的wjszsj需掌握好！
        Dim cErr As String = ""
        If System.IO.File.Exists(cLocalFile) = False Then Return cErr

        Dim cXxkMM As String
        Dim oStruXxkLj As struXxkLj
        Dim tFileWrite, tNowCrea As DateTime

        tFileWrite = System.IO.File.GetLastWriteTime(cLocalFile)
        tNowCrea = System.IO.File.GetCreationTime(cLocalFile)
        ' A write time equal to the creation time, at DateToStr_s precision, and no content mark a
        ' newly created file never edited, so nothing is uploaded. (Under Mono the creation time is
        ' the time of the last change, so the times alone would keep every edited file back.)
        If DateToStr_s(tFileWrite) = DateToStr_s(tNowCrea) AndAlso New System.IO.FileInfo(cLocalFile).Length = 0 Then Return cErr     '为新建的空文件
        ' A write time strictly earlier than tOldTime is skipped; for example, a file written at
        ' 10:00 with a tOldTime of 10:05 is not uploaded.
        If DateTime.Compare(tFileWrite, tOldTime) < 0 Then Return cErr    '本地文件的操作时间比运行时的时间还早，不执行操作

        cXxkMM = z_GetXxkMM(oWj8RowV)
        oStruXxkLj = SplitXxkLj(oWj8RowV)

        Dim cWj8Folder As String = BmcToLjwjPath(oStruXxkLj.cXxkPath, cBmc)
        If oStruXxkLj.cUrlDatumFile.Length = 0 Then   ' 本地信息库
            Dim cAttachFile As String = cWj8Folder & "\" & cYbName
            cErr = FileSysOperation(cLocalFile, cAttachFile, DatumOperDetail.OpenSourceFile_use, True)
        Else            '远程信息库
            cErr = z_UpLoadFil2(oWj8RowV, cWj8Folder, cLocalFile, cYbName, True)
        End If
        If cErr = "" Then           '上传文件成功，开始提取内容及构建有关表 
            ' ReportOper receives the path relative to the library (BmcToLjwjPath with an empty
            ' root), not the absolute target path.
            Dim cLjwjPath As String = BmcToLjwjPath("", cBmc) & "\" & cYbName
            ReportOper(oWj8RowV, cLocalFile, cLjwjPath)
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Deletes one template file through DatumBusin with DeleFj, with no local or remote branch,
    ''' and ignores the result of the call.
    ''' </summary>
    Public Shared Sub YbwjDelete(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cYbName As String)
        '删除：单文件操作
        Dim cSQL As String
        Dim cXxkMM As String
        Dim cConnPara As String
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim oStruXxkLj As struXxkLj

        cXxkMM = z_GetXxkMM(oWj8RowV)
        oStruXxkLj = SplitXxkLj(oWj8RowV)
        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        cConnPara = XxkConnPara_jh(oWj8RowV)

        cSQL = BmcToLjwjPath(oStruXxkLj.cXxkPath, cBmc) & "\" & cYbName   '此处此值为未加密信息库的路径！
        oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cSQL, DatumOperDetail.DeleFj)
    End Sub

    ''' <summary>
    ''' Reads the wj1d rows of cBmc_mod, re-keys them to cBmc_new with ModiTableKey, then copies the
    ''' template file of each row into the new bmc's Xmlj folder. The re-keying must come first,
    ''' because the next overload takes the target bmc from the first row of the table.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBmc_new As String)
        Dim cSQL_yb As String
        Dim cTableName As String = "wj1d"
        Dim nResu As Long
        ' Single quotes in the bmc are doubled before it goes into the SQL literal.
        cSQL_yb = "Select * From " & cTableName & " Where bmc='" & Replace(cBmc_mod, "'", "''") & "'"
        Dim oWj8Table = GetXxkTable(cTableName, oWj8RowV, cSQL_yb)
        If oWj8Table IsNot Nothing AndAlso oWj8Table.Rows.Count > 0 Then
            DatumDea_.ModiTableKey(cTableName, oWj8Table, cBmc_new, nResu)
            ' The same row is passed as source and target, so the copy stays within one library.
            z_CopyExcelMod(oWj8Table, oWj8RowV, oWj8RowV, cBmc_mod)
        End If
    End Sub
    ''' <summary>
    ''' Each wj1d row gives a file name through z_GetYbName on ybbh. OperLjwjFile copies that file
    ''' from the Xmlj folder of cBmc_mod to the folder of the bmc read from the first table row.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj1dTable As DataTable, ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_mod As DataRowView, ByVal cBmc_mod As String)
        If oWj1dTable Is Nothing OrElse oWj1dTable.Rows.Count <= 0 Then Return
        Dim cBmc As String = oWj1dTable.Rows(0)("bmc").ToString.Trim
        Dim cLjwjPath As String = GetXmLj(oWj8RowV_new, cBmc)
        Dim cLjwjPath_mod As String = GetXmLj(oWj8RowV_mod, cBmc_mod)
        Dim cFileName As String
        Dim cSourceF, cTargetF As String
        For Each oWj1dRowV As DataRow In oWj1dTable.Rows
            cFileName = z_GetYbName(oWj1dRowV("ybbh"))
            cSourceF = cLjwjPath_mod & "\" & cFileName
            cTargetF = cLjwjPath & "\" & cFileName
            OperLjwjFile(oWj8RowV_mod, cSourceF, oWj8RowV_new, cTargetF, DatumOperDetail.OpenSourceFile_use)
        Next
    End Sub
    ''' <summary>
    ''' Copies the templates of cBmc into the local tree cLocaXxklj\Slwl_fj\Ljwj_&lt;cBmc&gt;
    ''' through FjToLocal; for example, root "D:\x" with bmc "12" gives "D:\x\Slwl_fj\Ljwj_12".
    ''' FjToLocal may ask before overwriting each file, and the results per file are not collected.
    ''' </summary>
    Private Shared Sub z_CopyExcelMod(ByVal oWj1dTable As DataTable, ByVal oWj8RowV_mod As DataRowView, ByVal cBmc As String, ByVal cLocaXxklj As String)
        If oWj1dTable Is Nothing OrElse oWj1dTable.Rows.Count <= 0 Then Return
        Dim cLjwjPath_mod As String = GetXmLj(oWj8RowV_mod, cBmc)
        Dim cLjwjPath As String = cLocaXxklj & "\Slwl_fj\Ljwj_" & cBmc
        Dim cFileName As String
        Dim cSourceF, cTargetF As String
        For Each oWj1dRowV As DataRow In oWj1dTable.Rows
            cFileName = z_GetYbName(oWj1dRowV("ybbh"))
            cSourceF = cLjwjPath_mod & "\" & cFileName
            cTargetF = cLjwjPath & "\" & cFileName
            FjToLocal(oWj8RowV_mod, cSourceF, cTargetF, DatumOperDetail.OpenSourceFile_use)
        Next
    End Sub

    ''' <summary>
    ''' Asks the server to pack the listed rqsj items of cBmc_sou (PackDownFj through DatumOpera2),
    ''' then fetches that pack into cXmml_tar with z_DownloadEvrerel. An empty or missing array
    ''' returns an error before any server call.
    ''' </summary>
    Private Shared Function z_DownloadFj_rqsj(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String, ByVal cXmml_tar As String, ByVal arrRqsj_jh() As String) As String
        Dim cConnPara, cNote, cPackFile As String
        Dim cErr As String = ""
        If arrRqsj_jh Is Nothing OrElse arrRqsj_jh.Length <= 0 Then Return "无RQSJ数组"
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_sou)
        cConnPara = XxkConnPara_jh(oWj8RowV_sou)
        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        ' A progress note is posted to forThreadMdi before the server starts packing.
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera2(cBmc_sou, cConnPara, arrRqsj_jh, DatumOperDetail.PackDownFj)
        cErr = z_DownloadEvrerel(oWj8RowV_sou, oDatumBusin, cPackFile, cXmml_tar)
        Return cErr
    End Function
    ''' <summary>
    ''' Resolves the target row's Ljwj folder for cBmc_tar from its xxklj column and delegates to
    ''' the folder overload.
    ''' </summary>
    Private Shared Function z_DownloadFj_rqsj(ByVal oWj8RowV_sou As DataRowView, ByVal cBmc_sou As String,
                                              ByVal oWj8RowV_tar As DataRowView, ByVal cBmc_tar As String, ByVal arrRqsj_jh() As String) As String
        Dim cXmml_tar As String = BmcToLjwjPath(oWj8RowV_tar("xxklj").Trim, cBmc_tar)
        Return z_DownloadFj_rqsj(oWj8RowV_sou, cBmc_sou, cXmml_tar, arrRqsj_jh)
    End Function

    ''' <summary>
    ''' Uses the same names for source and target.
    ''' </summary>
    Private Shared Function z_DownloadFj_arr(ByVal oWj8RowV As DataRowView, ByVal cRelaXxkPath As String, ByVal cTargetPath As String, ByVal aRelaXxkFj() As String) As String
        Return z_DownloadFj_arr(oWj8RowV, cRelaXxkPath, cTargetPath, aRelaXxkFj, aRelaXxkFj)
    End Function
    ''' <summary>
    ''' Prefixes each source name with cRelaXxkPath (for example, "p" and "a.doc" give "p\a.doc")
    ''' and sends these, together with the unchanged target names, to DatumOpera3. Both arrays must
    ''' have the same length, which is checked before any server call.
    ''' </summary>
    Private Shared Function z_DownloadFj_arr(ByVal oWj8RowV As DataRowView, ByVal cRelaXxkPath As String, ByVal cTargetPath As String,
                                             ByVal aRelaXxkFj_sou() As String, ByVal aRelaXxkFj_tar() As String) As String
        Dim aXxkFj() As String
        Dim cConnPara, cNote, cPackFile As String
        Dim cErr As String = ""
        If aRelaXxkFj_sou Is Nothing OrElse aRelaXxkFj_sou.Length <= 0 Then Return "无附件数组"
        If aRelaXxkFj_tar Is Nothing OrElse aRelaXxkFj_tar.Length <> aRelaXxkFj_sou.Length Then Return "目标附件数组与源附件数组不匹配"
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim nCount As Integer
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        nCount = aRelaXxkFj_sou.Length
        ReDim aXxkFj(nCount - 1)
        For i As Integer = 0 To nCount - 1
            aXxkFj(i) = cRelaXxkPath & "\" & aRelaXxkFj_sou(i)
        Next
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera3(cXxkMM, cConnPara, aXxkFj, aRelaXxkFj_tar, DatumOperDetail.PackDownFj)
        cErr = z_DownloadEvrerel(oWj8RowV, oDatumBusin, cPackFile, cTargetPath)
        Return cErr
    End Function

    ''' <summary>
    ''' Downloads the Ljwj folders listed in the wj1 rows in batches, with a size for each row taken
    ''' from FilenamesToWjcc on its FileNames. Rows with an empty FileNames are skipped. The first
    ''' failing batch ends the run, and earlier batches stay downloaded.
    ''' </summary>
    Private Shared Function z_DownloadLjwjJ_wj1(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal cTargPath As String) As String
        Dim aRqsj(), aRelaFjPath() As String
        Dim cErr As String = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then Return cErr
        Dim nCount As Integer
        Dim nSize As Integer = 0
        aRqsj = Nothing
        aRelaFjPath = Nothing
        nCount = 0
        For Each oWj1Row As DataRow In oWj1Table.Rows
            Dim cBmc, cFileNames, cRelaFjPath, cRqsj As String
            cFileNames = oWj1Row("FileNames").Trim
            If cFileNames = "" Then Continue For
            nSize += modEvrerelFunc.FilenamesToWjcc(cFileNames)
            ' When the running total passes 300000 and the batch already holds rows, the batch is
            ' sent before the current row joins it, and the total restarts at this row's size. For
            ' example, sizes 200000, 150000 and 50000 send the first row alone, then the other two
            ' together. A single row above the limit still forms a batch of its own.
            If nSize > 300000 AndAlso nCount > 0 Then
                Dim cErr_part As String = z_DownloadLjwjJ_arr(oWj8RowV, aRelaFjPath, aRqsj, cTargPath)
                If cErr_part <> "" Then Return cErr_part
                nSize = modEvrerelFunc.FilenamesToWjcc(cFileNames)
                aRqsj = Nothing
                aRelaFjPath = Nothing
                nCount = 0
            End If
            cRqsj = oWj1Row("rqsj").Trim
            ' The bmc comes from cTargPath, not from the row, so every relative path is built
            ' under that bmc.
            cBmc = DatumDea_.z_GetBmc(cTargPath)
            cRelaFjPath = BmcToLjwjPath("", cBmc) & "\" & cRqsj
            ' Both arrays grow together, which keeps each rqsj at the same index as its relative
            ' path. The paths then serve as source names and the bare rqsj values as target names.
            ReDim Preserve aRqsj(nCount)
            aRqsj(nCount) = cRqsj
            ReDim Preserve aRelaFjPath(nCount)
            aRelaFjPath(nCount) = cRelaFjPath
            nCount += 1
        Next
        If nCount > 0 Then
            cErr = z_DownloadLjwjJ_arr(oWj8RowV, aRelaFjPath, aRqsj, cTargPath)
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Uses the same names for source and target.
    ''' </summary>
    Public Shared Function z_DownloadLjwjJ_arr(ByVal oWj8RowV As DataRowView, ByVal aRelaFjPath() As String, ByVal cTargPath As String) As String
        Return z_DownloadLjwjJ_arr(oWj8RowV, aRelaFjPath, aRelaFjPath, cTargPath)
    End Function
    ''' <summary>
    ''' Works only for web libraries; a local one returns an error at once. Each source path is
    ''' prefixed with the library path cXxkPath, and the server packs the files under the target
    ''' names (PackDownLjwjJ) before z_DownloadEvrerel fetches them into cTargPath.
    ''' </summary>
    Public Shared Function z_DownloadLjwjJ_arr(ByVal oWj8RowV As DataRowView, ByVal aRelaFjPath_sou() As String, ByVal aRelaFjPath_tar() As String, ByVal cTargPath As String) As String
        Dim aXxkFj() As String
        Dim cConnPara, cNote, cPackFile As String
        Dim cErr As String = ""
        If aRelaFjPath_sou Is Nothing OrElse aRelaFjPath_sou.Length <= 0 Then Return "z_DownloadLjwjJ_arr --无附件数组"
        If aRelaFjPath_tar Is Nothing OrElse aRelaFjPath_tar.Length <> aRelaFjPath_sou.Length Then Return "z_DownloadLjwjJ_arr --目标附件数组与源附件数组不匹配"
        Dim cXxkMM As String
        Dim oDatumBusin As DatumBusin.DatumBusin
        Dim oStruXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        If oStruXxkLj.cUrlDatumFile = "" Then Return "z_DownloadLjwjJ_arr --非Web信息库"
        ReDim aXxkFj(aRelaFjPath_sou.Length - 1)
        For i As Integer = 0 To aRelaFjPath_sou.Length - 1
            aXxkFj(i) = oStruXxkLj.cXxkPath & "\" & aRelaFjPath_sou(i)
        Next
        cXxkMM = z_GetXxkMM(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New DatumBusin.DatumBusin(oStruXxkLj.cUrlDatumFile)
        cNote = vbCrLf & "由网站打包要下载的附件 …"
        My.Forms.forThreadMdi.z_AddNote(cNote, True)
        cPackFile = oDatumBusin.DatumOpera3(cXxkMM, cConnPara, aXxkFj, aRelaFjPath_tar, DatumOperDetail.PackDownLjwjJ)
        cErr = z_DownloadEvrerel(oWj8RowV, oDatumBusin, cPackFile, cTargPath)
        Return cErr
    End Function

End Class
