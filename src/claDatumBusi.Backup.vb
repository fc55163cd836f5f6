' Copies one information database, described by a Wj8 row, into a local SQL Server Compact backup
' file Slwl_wj.sdf, copies or downloads its attachment folders, and replays logged changes as a
' differential backup; it also finds an update download link by trying a list of server entries.
' BackupMdfSjk drives a full backup: it copies a template sdf, creates the table structures, then
' BackXxkData_s walks the Wj5 rows and calls z_BackupWj1Data for each wj1_ table. BackupAllLjwj
' and BackupFj_bmc then copy the attachments. All of these share the caller's arrBackLog array,
' which they update in place: element 1 holds the table being processed, element 2 the rows
' already done, and element 3 the phase ("0" for data, "1" for attachments). A later call can
' resume from that point instead of starting over. BackUpMdfDiff reads XxkModiLog rows newer than
' the last backup date and runs them against the same sdf.
Imports System.IO
Imports System.Data.SqlServerCe
Imports dllEvrerel_cj.Sjk_wj8
Imports dllEvrerel_cj.DatumDea_
Imports dllEvrerel_cj.DatumDea_2
Imports dllEvrerel_cj.DatumDea_s
Imports dllEvrerel_cj.namVersion
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.Sjk_dm
Imports dllEvrerel_cj.modEvrerelJudge
Imports dllEvrerel_cj2.modGloba2
Imports dllCommon_cj.namStrings
Imports dllCommon_cj.namDates
Imports dllCommon_cj.namArrays
Imports dllEvrerel_cj.modFileSystem
Imports dllEvrerel_cj.modGlobal
Imports dllCommon_cj.namLog
Imports dllEvrerel_cj.DatumBusin
Imports dllEvrerel_cj2.modBmc_Xmml
Imports dllEvrerel_cj.modCndOpers
Imports dllCommon_cj.namNumberConvert


Partial Public Class claDatumBusi

    ''' <summary>
    ''' 取得更新文件的下载链接
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function z_GetUpdateLink() As String
        Dim cZchm As String
        Dim arrUrlXxk() As String
        Dim cUrlXxk, cConnPara_jh, cInfo As String
        Dim oBusiness As DatumBusin
        ' The kind of server parameter that is asked of each candidate server.
        Dim oServerPara As ServerPara = ServerPara.LihgGzUpdt
        Dim arrXxkLj As struXxkLj
        Dim cLink As String = Nothing

        '机器码
        cZchm = dllEvrerel_cj.claZchm.GetZCHM1

        ' The request text has three lines: the machine code, then "2" & "5", which gives "25",
        ' then a fixed version string.
        cConnPara_jh = cZchm & vbCrLf & "2" & (5).ToString() & vbCrLf & "5.0.0.1"

        arrUrlXxk = Nothing

        ' The relative file name is resolved against the process's current directory, so the
        ' override list only counts when it sits there.
        cInfo = "LiheUpdatePath.ini"
        If System.IO.File.Exists(cInfo) Then
            arrUrlXxk = CType(dllCommon_cj.namArrays.FileToArr(cInfo, False), String())
        End If
        ' If the list file is missing or yields no entries, one built-in entry is used so the loop
        ' always runs at least once.
        If arrUrlXxk Is Nothing OrElse arrUrlXxk.Length <= 0 Then

            ReDim arrUrlXxk(0)
            arrUrlXxk(0) = "http://update.example/GaoZhong:"
        End If
        ' Entries are tried in order, and the first server that returns a non-Nothing link wins.
        ' If none answer, Nothing is returned.
        For Each cUrlXxk In arrUrlXxk
            arrXxkLj = claDatumBusi.SplitXxkLj_a(cUrlXxk)

            oBusiness = New DatumBusin(arrXxkLj.cUrlDatumFile)
            cLink = oBusiness.ServerPara(oServerPara, cConnPara_jh)
            If cLink IsNot Nothing Then
                Exit For
            End If
        Next

        Return cLink
    End Function

#Region "数据备份"

    ''' <summary>
    ''' 将Mdf文件中的源数据备份到移动硬盘的信息库中
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BackupMdfSjk(ByVal oWj8RowV As DataRowView, cBfklj As String, arrBackLog As String(), nFlag As Integer) As String
        ' arrBackLog carries resume state between calls. An empty element 1 means a fresh backup.
        ' Only nFlag = 0 goes on to the attachment phase. The result is "" on success and error
        ' text otherwise.
        Dim cLine As String = ""
        Dim cBackSjkFilePath As String
        Dim cConnPara_bf As String
        Dim ConnObj2 As SqlCeConnection
        Dim eX As Exception

        ' FileSysOperation returns "" on success, and any other text is treated as the error
        ' message throughout this code.
        cBackSjkFilePath = cBfklj & "\Slwl_wj.sdf"

        ' The template is copied only on a fresh run. On a resumed run the partly filled sdf must
        ' be kept, or rows already copied would be lost and the saved row offset would point at
        ' missing data.
        If arrBackLog(1) = "" Then
            '已在信息库中创建多媒体文件夹，未从模板信息库获取信息库结构及菜单信息

            '复制信息库模板生成移动硬盘信息库: _ModXxk\Slwl_wj.sdf
            Dim cSourPath As String
            cSourPath = Model_Path(SjkTYpe.Xxk) & "\_ModXxk\Slwl_wj.sdf"
            cLine = FileSysOperation(cSourPath, cBackSjkFilePath, DatumOperDetail.CopyFile, True)
            If cLine <> "" Then
                cLine = "复制模板信息库有误！" & vbCrLf _
                    & "  原文件：" & cSourPath & vbCrLf _
                    & "目标文件：" & cBackSjkFilePath & vbCrLf & vbCrLf _
                    & cLine
                Return cLine
            End If
        End If
        ' This connection string opens the local backup sdf, which is the target for every insert
        ' below.
        cConnPara_bf = LocaConnPara_jh(cBackSjkFilePath)

        '检查并复制源表结构，（其Wj5、Wj6、Wj7表的新记录根据Wj8表的“xxklj”、“xxkmm”、“xxkcfg”字段的值确定)
        ConnObj2 = DatumDea_s.GetConnectObj(cConnPara_bf)
        Try
            ' An open failure is turned into a message instead of being thrown. The later steps
            ' see a non-empty cLine and are skipped, and the Finally block still disposes the
            ' connection.
            Try
                ConnObj2.Open()
            Catch exOpen As Exception
                eX = exOpen
                cLine = "claDatumBusi.BackupMdfSjk --报错！" & vbCrLf & exOpen.Message

            End Try

            ' Table structure and menu data are created only on a fresh run, for the same reason
            ' the template is copied only then.
            If cLine = "" AndAlso arrBackLog(1) = "" Then
                '已在信息库中创建多媒体文件夹，未从模板信息库获取信息库结构及菜单信息
                cLine = CopyXxkSetTb_s(oWj8RowV, ConnObj2, 1)
            End If
            If cLine = "" Then
                cLine = BackXxkData_s(oWj8RowV, ConnObj2, arrBackLog)
            End If

        Finally
            ' Disposing in Finally releases the sdf file even when one of the copy steps throws.
            If ConnObj2 IsNot Nothing Then
                ConnObj2.Dispose()
            End If
        End Try

        ' Attachments are backed up only after every data table succeeded. Any nFlag other than 0
        ' stops after the data phase.
        If nFlag = 0 AndAlso cLine = "" Then
            '对Wj1、Wj1c、WjM、WjAs表进行附件的备份
            cLine = BackupAllLjwj(oWj8RowV, cBfklj, arrBackLog)

        End If

        Return cLine
    End Function

    ''' <summary>
    ''' 对Wj8信息库记录对于的各Wj1表的数据备份
    ''' </summary>
    ''' <param name="oWj8RowV_yb"></param>
    ''' <param name="ConnObj2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function BackXxkData_s(oWj8RowV_yb As DataRowView, ConnObj2 As SqlCeConnection, arrBackLog As String()) As String
        ' The data phase already finished on an earlier run (phase marker "1"), so only the
        ' attachment phase is left to the caller.
        If arrBackLog(1) <> "" AndAlso arrBackLog(3) = "1" Then
            '已完成这个Wj1之后的所有相关操作(包括表结构复制、数据备份，附件备份)
            Return ""
        End If

        Dim cBmc As String
        Dim cBackWj1, cBackLog As String
        Dim cLine As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV_yb)
        Dim bFlag, bFlagC As Boolean
        Dim nFlag As Integer
        Dim oDs2 As DataSet
        Dim oWj8Busin As DatumBusin
        Dim tbWj5 As DataTable
        Dim arrXxkLj As struXxkLj
        Dim cConnPara_jh As String

        ' The split path supplies cUrlDatumFile, the endpoint used to read the source database.
        arrXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV_yb)

        '使用Wj8表的xxkbh, xxkmm, xxkcfg值创建Wj5, Wj6, Wj7表
        cConnPara_jh = XxkConnPara_jh(oWj8RowV_yb)

        '读取网络信息库的Wj5表，分从表名、排号字段
        oWj8Busin = New DatumBusin(arrXxkLj.cUrlDatumFile)
        cBmc = "Wj5"
        ' Each Wj5 row's bmc value names a pair of tables, wj1_<bmc> and wj1_<bmc>c, which are
        ' backed up in that order.
        oDs2 = oWj8Busin.DatumDealAcce_ds(cXxkMM, cConnPara_jh, "", cBmc)

        If oDs2 Is Nothing Then
            tbWj5 = Nothing
        Else
            tbWj5 = oDs2.Tables(0)
        End If

        ' A missing or empty Wj5 means nothing can be enumerated, so the backup fails before any
        ' table is touched.
        If tbWj5 Is Nothing OrElse tbWj5.Rows.Count <= 0 Then
            Return "调用源信息库的" & cBmc & "表有误！"
        End If

        bFlagC = False

        '从排号字段中获得wj1_** 和 wj1_**c 
        '直接读取tbWj5表，逐条添加，以便出错时记录排号，尽早知道表被修改
        bFlag = (arrBackLog(1) <> "")
        cBackLog = ""
        Dim rowV As DataRow
        nFlag = 1

        '以下对Wj1、Wj1c表
        For Each rowV In tbWj5.Rows

            cBmc = rowV("bmc").ToString.Trim


            ' The bmc values "998" and "001" are left out of the data backup, and also out of the
            ' attachment backup.
            If cBmc = "998" Then

            ElseIf cBmc = "001" Then

            Else

                If bFlag Then
                    If Not arrBackLog(1).StartsWith("Wj1_" & cBmc, StringComparison.CurrentCultureIgnoreCase) Then
                        Continue For
                    End If
                    bFlag = False
                    If arrBackLog(1).ToUpper = ("WJ1_" & cBmc & "C") Then
                        '已完成Wj1_***表的数据备份
                        bFlagC = True
                    End If
                End If

                If bFlagC Then
                    '已作过此后面操作，直接继续处理后面的Wj1表
                    bFlagC = False
                Else
                    cBackWj1 = "wj1_" & cBmc

                    cBackLog = vbCrLf & "备份数据表 " & cBackWj1

                    '在后台日志记录表添加一条记录
                    forThreadMdi.z_AddNote(cBackLog, True)

                    ' z_BackupWj1Data decides its starting row by comparing arrBackLog(1) with
                    ' this table name.
                    cLine = z_BackupWj1Data(cXxkMM, cConnPara_jh, cBackWj1, oWj8Busin, ConnObj2, arrBackLog)

                    ' The loop stops at the first failing table. The callee has already recorded
                    ' where it stopped in arrBackLog.
                    If cLine <> "" Then
                        Exit For
                    End If

                End If

                '如果为'Wj1_**' 这种表，则处理其 'Wj1_**c' 表
                cBackWj1 = "wj1_" & cBmc & "c"

                cBackLog = vbCrLf & "备份数据表 " & cBackWj1

                forThreadMdi.z_AddNote(cBackLog, True)

                cLine = z_BackupWj1Data(cXxkMM, cConnPara_jh, cBackWj1, oWj8Busin, ConnObj2, arrBackLog)

                If cLine <> "" Then
                    Exit For
                End If

            End If
        Next

        ' An empty result means every wj1_ and wj1_c table was copied.
        Return cLine
    End Function

    '将Wj8记录指定的部门的Wj1表的数据添加到备份信息库中　
    Private Shared Function z_BackupWj1Data(cXxkMM1 As String, cConnPara_jh1 As String, cTbName1 As String,
        oDtBusiness1 As DatumBusin, ConnObj2 As SqlCeConnection, arrBackLog As String()) As String


        Dim cLine As String = ""
        Dim cSql As String
        Dim cBackLog2 As String
        Dim RowCount, nRowStart, nRowCount, nRows_add As Integer
        Dim nFlag, nRow As Integer
        Dim cOrderFields As String

        '建立命令，读记录
        cSql = "Select Count(*) From " & cTbName1
        ' The row count is read first. An empty source table returns "" at once, and nothing is
        ' inserted.
        RowCount = CInt(oDtBusiness1.DatumDealOper(cXxkMM1, cConnPara_jh1, cSql, DatumOperDetail.GetRowCount))
        If RowCount = 0 Then
            Return cLine
        End If
        cBackLog2 = ""

        Dim oDs As DataSet
        Dim tabDatum As DataTable = Nothing

        '最多一次读入的记录数,需要小于个数的数据添加用时才可避免30秒超时的问题
        nRowCount = 500
        nRowStart = 1
        ' Tables ending in C are paged by uniquekey and the others by rqsj, each ascending. A
        ' fixed order is needed so that a saved row offset still points at the same records on a
        ' later run.
        If cTbName1.Substring(cTbName1.Length - 1).ToUpper = "C" Then
            cOrderFields = "uniquekey_ASC"
        Else
            cOrderFields = "rqsj_ASC"
        End If

        ' A resume offset is used only when arrBackLog names this same table (ignoring case). Val
        ' turns the saved row count into the number of rows already added.
        If arrBackLog Is Nothing OrElse cTbName1.ToUpper <> arrBackLog(1).ToUpper Then
            nFlag = 0
        Else
            nFlag = CInt(Val(arrBackLog(2)))
        End If

        ' Example: with RowCount 1234 and offset 0, the pages are 1–500, 501–1000, then 1001–1234
        ' (the page size shrinks to 234). Start 1235 then ends the loop. With a saved offset of
        ' 500, copying starts at row 501.
        nRow = nFlag
        Do
            nRowStart = nRow + 1
            If nRowStart > RowCount Then
                Exit Do
            End If
            If nRowStart + nRowCount - 1 > RowCount Then
                nRowCount = RowCount - nRowStart + 1
            End If

            cBackLog2 = Space(4) & "添加数据记录 " & nRowStart.ToString & " ～ " & (nRowStart + nRowCount - 1).ToString

            '在后台日志记录表添加一条记录
            forThreadMdi.z_AddNote(cBackLog2, True)

            ' "1=1" applies no filter. The start row and count select one ordered page from the
            ' source.
            oDs = oDtBusiness1.GetWj1DataSet(cXxkMM1, cConnPara_jh1, cTbName1, "*", "1=1", cOrderFields, nRowStart, nRowCount)
            If oDs IsNot Nothing Then
                tabDatum = oDs.Tables(0)
            Else
                tabDatum = Nothing
            End If

            If tabDatum Is Nothing Then
                cLine = "调用源信息库的" & cTbName1 & "表有误！"

                Exit Do

            End If

            ' AddFromTable reports how many rows it added. Zero or less counts as a failure,
            ' because every page requested here holds at least one row.
            nRows_add = DatumDea_s.AddFromTable(ConnObj2, cTbName1, tabDatum)

            If nRows_add <= 0 Then
                cLine = "向" & cTbName1 & "表添加数据时有误！"

                Exit Do

            End If
            ' nRow advances only after a page is committed, so a failed page is retried in full
            ' next time.
            nRow = nRow + nRowCount
        Loop
        tabDatum = Nothing

        ' Arrays are passed by reference, so the caller sees the table, the committed row count
        ' and phase "0" (data), and the next call resumes here.
        If cLine <> "" AndAlso arrBackLog IsNot Nothing Then
            '到此位置的备份时出错了，将现备份到了那个wj1表的那一行，记录下来，以便下次重新进行数据复制
            arrBackLog(1) = cTbName1
            arrBackLog(2) = nRow.ToString()
            arrBackLog(3) = "0"

        End If

        Return cLine
    End Function

    ''' <summary>
    ''' 对于一个Wj8记录信息，将它的信息库中的对于每一个Wj1表，备份相应的文件夹中的所有附件
    ''' </summary>
    ''' <param name="oWj8RowV_yb"></param>
    ''' <param name="cBfklj"></param>
    ''' <param name="arrBackLog"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function BackupAllLjwj(oWj8RowV_yb As DataRowView, cBfklj As String, arrBackLog As String()) As String
        ' Walks the same Wj5 rows as the data phase and backs up each bmc's attachment folder,
        ' using arrBackLog to resume inside the attachment phase.
        Dim cLjwjPath As String
        Dim cBmc As String
        Dim cWj1 As String
        Dim cBackLog As String
        Dim cLine As String = ""
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV_yb)
        Dim bFlag As Boolean
        Dim nFlag As Integer
        Dim oDs2 As DataSet
        Dim oWj6Busin As DatumBusin
        Dim tbWj5 As DataTable
        Dim arrXxkLj As struXxkLj
        Dim cConnPara_jh As String
        Dim oTbFjMod As DataTable

        arrXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV_yb)

        cConnPara_jh = XxkConnPara_jh(oWj8RowV_yb)

        '读取网络信息库的Wj5表，分从表名、排号字段
        oWj6Busin = New DatumBusin(arrXxkLj.cUrlDatumFile)
        cBmc = "Wj5"
        ' Wj5 is read again here so this phase can run on its own after a resumed data phase.
        oDs2 = oWj6Busin.DatumDealAcce_ds(cXxkMM, cConnPara_jh, "", cBmc)

        If oDs2 Is Nothing Then
            tbWj5 = Nothing
        Else
            tbWj5 = oDs2.Tables(0)
        End If

        If tbWj5 Is Nothing OrElse tbWj5.Rows.Count <= 0 Then
            Return "调用源信息库的" & cBmc & "表有误！"
        End If

        ' Skipping to the saved table applies only when the last failure happened in the
        ' attachment phase (marker "1").
        If arrBackLog IsNot Nothing AndAlso arrBackLog(3) = "1" Then
            bFlag = True
        Else
            bFlag = False
        End If
        nFlag = 1

        '以下对Wj1、Wj1c表
        For Each rowV As DataRow In tbWj5.Rows

            cBmc = rowV("bmc").ToString.Trim

            If Not (cBmc = "998" OrElse cBmc = "001") Then

                ' The first bmc whose "Wj1_" name is a prefix of the saved table ends skip mode,
                ' and all later rows are processed.
                If bFlag Then
                    If Not arrBackLog(1).StartsWith("Wj1_" & cBmc, StringComparison.CurrentCultureIgnoreCase) Then
                        Continue For
                    End If
                    bFlag = False
                End If

                ' The target attachment folder is emptied before copying, except while the phase
                ' marker is "1". In that case the files already copied on an earlier run are kept.
                If arrBackLog Is Nothing OrElse arrBackLog(3) <> "1" Then
                    cLjwjPath = BmcToLjwjPath(cBfklj, cBmc)
                    cBackLog = vbCrLf & "清空备份库附件文件夹 " & cLjwjPath
                    forThreadMdi.z_AddNote(cBackLog, True)

                    FileSysOperation(cLjwjPath, "", DatumOperDetail.DeleteAllFilesInPath, True)
                End If

                ' Wj1d is read for every bmc and passed to z_CopyExcelMod with that bmc. When the
                ' read fails, Nothing is passed.
                oDs2 = oWj6Busin.DatumDealAcce_ds(cXxkMM, cConnPara_jh, "", "Wj1d")
                If oDs2 Is Nothing Then
                    oTbFjMod = Nothing
                Else
                    oTbFjMod = oDs2.Tables(0)
                End If

                '复制附件模板 复制 Wj1_*.xls  和  Wj1_*c.xls  到单位文件夹中
                z_CopyExcelMod(oTbFjMod, oWj8RowV_yb, cBmc, cBfklj)

                '备份全部附件
                cWj1 = "wj1_" & cBmc
                ' BackupFj_bmc does the actual copy or download and records its own resume point
                ' on failure.
                cLine = BackupFj_bmc(oWj8RowV_yb, cBmc, oWj6Busin, cBfklj, arrBackLog)

                ' The first failing bmc stops the attachment phase, and its error text is
                ' returned.
                If cLine <> "" Then
                    Exit For
                End If

            End If

        Next

        Return cLine
    End Function

    ''' <summary>
    ''' 对信息库中一个wj1_*表 相应附件文件夹的所有文件进行整体的附件备份
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBmc"></param>
    ''' <param name="oDtBusiness1"></param>
    ''' <param name="cBfklj"></param>
    ''' <param name="arrBackLog"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function BackupFj_bmc(oWj8RowV As DataRowView,
                             cBmc As String, oDtBusiness1 As DatumBusin,
                             cBfklj As String, arrBackLog As String()) As String
        ' Copies one bmc's attachment folder into the backup. A local source folder is copied
        ' whole, while a web source is downloaded page by page from the wj1_<bmc> rows.
        Dim cLine As String = ""
        Dim cLjwjPath2 As String
        Dim cSql As String
        Dim cBackWj1 As String
        Dim cXxkMM1, cConnPara_jh As String
        Dim nRowCount, RowCount, nRowStart, nFlag, nRow As Integer
        Dim tbDatum As DataTable
        Dim arrXxkLj As struXxkLj

        cLjwjPath2 = BmcToLjwjPath(cBfklj, cBmc)
        cBackWj1 = "wj1_" & cBmc

        ' IsWebPath on the stored xxklj selects the branch. The non-web branch handles the whole
        ' job and returns.
        If IsWebPath(CStr(oWj8RowV("xxklj"))) Then
        Else
            Dim cLjwjPath1 As String
            cLjwjPath1 = BmcToLjwjPath(CStr(oWj8RowV("xxklj")), cBmc)
            ' A missing source folder means there are no attachments for this bmc, which is not an
            ' error.
            If Not System.IO.Directory.Exists(cLjwjPath1) Then Return cLine
            cLine = FileSysOperation(cLjwjPath1, cLjwjPath2, DatumOperDetail.CopyAllFilesInPath, True)
            If cLine <> "" Then
                ' A folder copy cannot resume partway, so on failure offset "0" is recorded with
                ' phase "1", and the whole folder is copied again next time.
                If arrBackLog IsNot Nothing Then
                    '到此位置的备份时出错了，将现备份到了那个wj1表的那一行，记录下来，以便下次重新进行数据复制
                    arrBackLog(1) = cBackWj1
                    arrBackLog(2) = "0"
                    arrBackLog(3) = "1"
                End If
            End If
            Return cLine
        End If

        cXxkMM1 = z_GetXxkMM(oWj8RowV)
        arrXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)
        cSql = "Select Count(*) From " & cBackWj1

        ' The row count bounds the paging loop. An empty table needs no downloads.
        RowCount = CInt(oDtBusiness1.DatumDealOper(cXxkMM1, cConnPara_jh, cSql, DatumOperDetail.GetRowCount))
        If RowCount = 0 Then
            Return cLine
        End If

        Dim oDs As DataSet
        Dim cOrderFields As String
        Dim cFields As String

        tbDatum = Nothing

        '最多一次读入的记录数,需要小于个数的数据添加用时才可避免30秒超时的问题
        nRowCount = 500
        nRowStart = 1
        ' Only rqsj and filenames are fetched, which is enough to identify each row's attachment
        ' files.
        cFields = "rqsj, filenames"
        cOrderFields = "rqsj_ASC"

        ' The saved offset is used only when the same table failed during the attachment phase. A
        ' data-phase record (marker "0") starts at row 0.
        If arrBackLog IsNot Nothing AndAlso cBackWj1.ToUpper = arrBackLog(1).ToUpper AndAlso arrBackLog(3) = "1" Then
            nFlag = CInt(Val(arrBackLog(2)))
        Else
            nFlag = 0

        End If

        nRow = nFlag
        Do
            nRowStart = nRow + 1
            If nRowStart > RowCount Then
                Exit Do
            End If
            ' Each request asks for up to 500 rows starting after the rows already handled.
            oDs = oDtBusiness1.GetWj1DataSet(cXxkMM1, cConnPara_jh, cBackWj1, cFields, "1=1", cOrderFields, nRowStart, nRowCount)
            If oDs IsNot Nothing Then
                tbDatum = oDs.Tables(0)
            Else
                tbDatum = Nothing
            End If
            If tbDatum Is Nothing Then
                cLine = "调用源信息库的" & cBackWj1 & "表有误！"
                Exit Do
            End If

            ' z_DownloadLjwjJ_wj1 fetches the files named in this page into the backup folder. Any
            ' non-empty result stops the loop.
            cLine = z_DownloadLjwjJ_wj1(oWj8RowV, tbDatum, cLjwjPath2)
            If cLine <> "" Then
                Exit Do
            End If

            nRow = nRow + nRowCount
        Loop
        tbDatum = Nothing

        ' The table, the handled row count and phase "1" are stored so that the next run downloads
        ' from the failed page onward.
        If cLine <> "" AndAlso arrBackLog IsNot Nothing Then
            '到此位置的备份时出错了，将现备份到了那个wj1表的那一行，记录下来，以便下次重新进行数据复制
            arrBackLog(1) = cBackWj1
            arrBackLog(2) = nRow.ToString()
            arrBackLog(3) = "1"

        End If

        Return cLine
    End Function

    ''' <summary>
    ''' Empties cTargetPath and then fills it with every attachment file of the database. It copies
    ''' the folder when the database is local and downloads the files in groups of 2000 names
    ''' otherwise.
    ''' </summary>
    Public Shared Function BackupAllFj(oWj8RowV As DataRowView, cTargetPath As String, arrBackLog As String()) As String
        Dim arrFilenames As String()
        Dim cLine As String = ""
        Dim cSourceRoot As String
        Dim cXxkMM, cConnPara_jh, cLjwjPath2 As String
        Dim cBackLog As String
        Dim oWj6Busin As DatumBusin
        Dim arrXxkLj As struXxkLj
        Dim nCount1, nPosition1 As Integer
        Dim cBmc As String

        cXxkMM = z_GetXxkMM(oWj8RowV)
        arrXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)

        oWj6Busin = New DatumBusin(arrXxkLj.cUrlDatumFile)

        ' The one-argument BmcToLjwjPath gives the source attachment root. It is the copy source
        ' in the local case and the listing path sent to the server otherwise.
        cLjwjPath2 = BmcToLjwjPath(arrXxkLj.cXxkPath)

        cBackLog = vbCrLf & "清空备份库附件文件夹 …"
        forThreadMdi.z_AddNote(cBackLog, True)

        ' The target is cleared first, so files left from an older backup do not remain. The
        ' result of the delete is not checked.
        FileSysOperation(cTargetPath, "", DatumOperDetail.DeleteAllFilesInPath, True)

        cBackLog = vbCrLf & "复制（或下载）附件 …"
        forThreadMdi.z_AddNote(cBackLog, True)

        '获取信息库中的全部附件列表
        If arrXxkLj.cUrlDatumFile.Length = 0 Then

            If System.IO.Directory.Exists(cLjwjPath2) Then
                cLine = FileSysOperation(cLjwjPath2, cTargetPath, DatumOperDetail.CopyAllFilesInPath, True)

            End If

            Return cLine
        End If

        '计算当前信息库的物理位置
        cBmc = BmcToLjwjPath("")
        nPosition1 = cTargetPath.IndexOf("\" & cBmc, StringComparison.CurrentCultureIgnoreCase)
        If nPosition1 > 0 Then
            cSourceRoot = cTargetPath.Substring(0, nPosition1)

        Else
            cSourceRoot = cTargetPath

        End If

        Dim cAllLjwj As String
        ' The server returns every file name as one string. Nothing is treated as a failure and an
        ' empty string as no attachments.
        cAllLjwj = CStr(oWj6Busin.DatumDealOper(cXxkMM, cConnPara_jh, cLjwjPath2, DatumOperDetail.GetAllFilenames))
        If cAllLjwj Is Nothing Then
            cLine = "获取下载文件有误！"

            Return cLine
        ElseIf cAllLjwj.Length <= 0 Then
            '没有附件文件

            Return cLine
        End If

        arrFilenames = dllCommon_cj.namArrays.StrToArr(cAllLjwj, False)
        If arrFilenames Is Nothing OrElse arrFilenames.Length <= 0 Then
            Return cLine
        End If
        nCount1 = arrFilenames.Length

        Dim nGroupCount, nGroupFirst, nBaoCun, nCurrent As Integer
        Dim arrFilenames2 As String()

        ' Example: for 4500 names the groups are indexes 0–1999, 2000–3999 and 4000–4499 (500
        ' names), and the loop ends because 3 × 2000 ≥ 4500. Exactly 4000 names give two full
        ' groups.
        nGroupCount = 2000
        nCurrent = 0
        Do
            nCurrent = nCurrent + 1
            nGroupFirst = (nCurrent - 1) * nGroupCount
            If nCurrent * nGroupCount >= nCount1 Then
                nBaoCun = nCount1 - nGroupFirst
            Else
                nBaoCun = nGroupCount
            End If

            ReDim arrFilenames2(nBaoCun - 1)
            Array.Copy(arrFilenames, nGroupFirst, arrFilenames2, 0, nBaoCun)

            cLine = z_DownloadFj_arr(oWj8RowV, cLjwjPath2, cTargetPath, arrFilenames2)

            ' The last group ends the loop whatever its result. Earlier groups stop the loop on a
            ' Nothing result or on error text.
            If nCurrent * nGroupCount >= nCount1 Then
                Exit Do
            End If

            If cLine Is Nothing Then
                Exit Do
            End If

            If cLine <> "" Then
                Exit Do
            End If
        Loop

        Return cLine
    End Function

    '附件备份日志文件的路径
    Private Shared Function z_GetBackLogFile2(oWj8RowV As DataRowView) As String
        ' The per-database log file sits under the data folder's PriPara directory and is named
        ' with the Wj8 row's xxkbh and the suffix "_fj.txt".
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\PriPara\BackLog_" & oWj8RowV("xxkbh").ToString & "_fj.txt"
    End Function

#Region "差异备份"
    '从XxkModiLog表中读取差异记录，进行差异恢复,备份Wj2文件夹中位于备份时间以来的文件
    Public Shared Function BackUpMdfDiff(oWj8RowV As DataRowView, cBfklj As String) As String
        Dim cLine As String = ""
        Dim arrCommand, arrCommand2 As String()
        Dim cXxkLjPath As String
        Dim cCaoZuoJL As DatumOperDetail
        Dim cLineCount, cBackLog2 As String
        Dim dtBfrq As DateTime
        Dim nCount As Integer
        Dim tabDiff As DataTable

        ' bfrq is the time of the previous backup. Only changes logged after it are replayed.
        dtBfrq = CType(oWj8RowV("bfrq"), DateTime)

        cLineCount = "XxkModiLog"

        ' Rows are ordered by RowNumber_i so that statements replay in the order they were first
        ' run. DateToStr_s supplies the date text for the comparison.
        cBackLog2 = "Select * From " & cLineCount & " Where CreaTime_t > '" & DateToStr_s(dtBfrq) & "' Order By RowNumber_i"
        tabDiff = GetXxkTable(cLineCount, oWj8RowV, cBackLog2)

        ' "--NO" tells the caller the log could not be read, while "" means nothing changed since
        ' bfrq.
        If tabDiff Is Nothing Then
            Return "--NO"

        ElseIf tabDiff.Rows.Count <= 0 Then
            Return ""
        End If

        cBackLog2 = vbCrLf & "差异备份数据记录 …"
        forThreadMdi.z_AddNote(cBackLog2, True)

        Dim arrName As String()
        Dim arrTime As String()
        Dim arrDiff As String()
        Dim nFjNo, nLine As Integer

        arrName = Nothing
        arrTime = Nothing
        arrDiff = Nothing
        nFjNo = 0

        ' Changes are applied to the Slwl_wj.sdf in the backup folder, the file that BackupMdfSjk
        ' creates.
        cXxkLjPath = cBfklj & "\Slwl_wj.sdf"

        Dim cConnPara_bf As String
        Dim bFlagXinjianWj2 As Boolean
        Dim dtFirstWj2 As DateTime

        cConnPara_bf = LocaConnPara_jh(cXxkLjPath)
        bFlagXinjianWj2 = False

        ' bFlagXinjianWj2 opens a window after a successful Wj2 folder copy. It closes once
        ' TimesMinus, in mode 5, reports more than 60 between a row's CreaTime_t and the copy
        ' row's time. While it is open, statements that z_ChecWj2Oper matches are skipped because
        ' the folder copy already covered them.
        dtFirstWj2 = Now
        cBackLog2 = ""
        Dim rowV As DataRow

        For Each rowV In tabDiff.Rows

            If bFlagXinjianWj2 Then
                If TimesMinus(CDate(rowV("CreaTime_t")), dtFirstWj2, 5) > 60 Then
                    bFlagXinjianWj2 = False
                End If
            End If

            ' CommStr_m can hold several statements separated by "~,~" lines. Rows that yield no
            ' statements are skipped entirely.
            arrCommand = z_CommStrToArr(CStr(rowV("CommStr_m")))

            If arrCommand IsNot Nothing AndAlso arrCommand.Length > 0 Then
                '将 CommStr_m 字段的命令存储到 arrCommand 数组中

                cCaoZuoJL = CType(rowV("Detail_i"), DatumOperDetail)

                ' For a table-creation row, the text right of the first "~,~" is the list of new
                ' table names that z_CopyNewXm builds in the backup.
                If cCaoZuoJL = DatumOperDetail.CreatPath Then
                    '创建Wj*数据表
                    Dim cXinjianBiaoNames As String
                    cXinjianBiaoNames = dllCommon_cj.namStrings.GetFgfRight(CStr(rowV("CommStr_m")), "~,~")
                    '新建了一批Wj1表
                    cBackLog2 = z_CopyNewXm(oWj8RowV, cConnPara_bf, cXinjianBiaoNames)

                ElseIf cCaoZuoJL = DatumOperDetail.BackupYearWj2 Then
                    '通过复制："~wj2~"表明有一批文件要恢复
                    If bFlagXinjianWj2 Then
                        '刚备份过一批文件，连续差异的文件移动操作已经操作完了该种文件，所以这儿不在处理这一种文件，只需将附件提交到待备份文件夹中的文件

                    Else
                        ' Only a successful Wj2 copy opens the skip window and records its start
                        ' time. A failure leaves the window closed, so later Wj2 statements still
                        ' run.
                        cBackLog2 = z_CopyWj2toBfk(oWj8RowV, cConnPara_bf)  '仅仅复制Wj2文件夹中位于备份时间之后的2级、3级子文件夹中的文件
                        If cBackLog2 = "" Then
                            bFlagXinjianWj2 = True
                            dtFirstWj2 = CType(rowV("CreaTime_t"), DateTime)
                        End If
                    End If

                ElseIf cCaoZuoJL = DatumOperDetail.BackupFilesJ_wj1 OrElse cCaoZuoJL = DatumOperDetail.BackupFilesC_wj1 OrElse
                        cCaoZuoJL = DatumOperDetail.BackupFilesJ_wj2 OrElse cCaoZuoJL = DatumOperDetail.BackupFilesC_wj2 Then
                    '复制日志表的CommStr_m字段中的命令
                    arrCommand2 = z_ChanXxkPath(arrCommand, cBfklj)
                    ' File-operation rows are replayed as file writes. z_ChanXxkPath moves each
                    ' path under cBfklj, and a path without the Ljwj marker becomes "".
                    Dim oFjOperat As XmAccessQx = XmAccessQx.FjWriteFile
                    For nLine = 0 To arrCommand2.Length - 1
                        dllEvrerel_cj.DatumDea_.z_FjOperat1(oFjOperat, arrCommand2(nLine), cCaoZuoJL)
                    Next

                Else
                    '获得删除附件的信息，以进行附件的差异备份
                    Select Case cCaoZuoJL
                        '!!! 此处使__附件操作对应的SQL命令__扣除了"DatumOperDetail.DeleteRowsWj1"命令，分离出"DatumOperDetail.Wj1_Annex_Delete"命令

                        Case DatumOperDetail.SaaCreateTable, DatumOperDetail.DeleteRowsWj1, _
                                DatumOperDetail.UpdateFields, DatumOperDetail.InsertRowsWj2

                            ' A single Update whose part 2 (as ExtractFromSQL returns it) contains
                            ' "= ?" takes its one parameter value from Content_m.
                            If arrCommand.Length = 1 AndAlso arrCommand(0).StartsWith("Update ", StringComparison.CurrentCultureIgnoreCase) Then
                                If dllEvrerel_cj.DatumDea_.ExtractFromSQL(arrCommand(0), 2).IndexOf("= ?") > 0 Then
                                    '从第二条操作的参数中提取要恢复的附件
                                    Dim arrParameter2 As String()
                                    ReDim arrParameter2(0)
                                    arrParameter2(0) = CStr(rowV("Content_m"))
                                    cBackLog2 = DatumExec3_Tran(cConnPara_bf, arrCommand, arrParameter2)

                                Else
                                    '从修改操作的where条件中提取要恢复的附件
                                    If Not (bFlagXinjianWj2 AndAlso z_ChecWj2Oper(arrCommand)) Then
                                        cBackLog2 = DatumExec_Tran(cConnPara_bf, arrCommand)
                                    End If
                                End If

                            ElseIf bFlagXinjianWj2 AndAlso z_ChecWj2Oper(arrCommand) Then
                                '连续差异的文件移动操作已经操作完了该种文件，所以这儿不再处理 Update wj1 set filenames='附件名' 这样操作了Wj2文件的语句
                            Else

                                cBackLog2 = DatumExec_Tran(cConnPara_bf, arrCommand)
                            End If

                            ' Each statement is searched for a filenames value. When the table
                            ' name and rqsj are also found, the three values are collected for the
                            ' attachment pass after the loop.
                            For nLine = 0 To arrCommand.Length - 1
                                '下载附件时，将已经保存的跳过之后
                                Dim cFilenames As String
                                cFilenames = z_GetZdValue("filenames", arrCommand(nLine), CStr(rowV("Content_m")))

                                If cFilenames IsNot Nothing AndAlso cFilenames <> "" Then
                                    '存储附件的信息，以进行附件的差异备份
                                    Dim cBmc2 As String
                                    Dim cRqsj As String

                                    cBmc2 = z_GetBmc(arrCommand(nLine))
                                    cRqsj = z_GetZdValue("rqsj", arrCommand(nLine), Nothing)
                                    If cBmc2 IsNot Nothing AndAlso cBmc2 <> "" _
                                            AndAlso cRqsj IsNot Nothing AndAlso cRqsj <> "" Then

                                        ' The three arrays grow together, so index nFjNo refers to
                                        ' the same change in each of them.
                                        ReDim Preserve arrName(nFjNo)
                                        ReDim Preserve arrTime(nFjNo)
                                        ReDim Preserve arrDiff(nFjNo)

                                        arrName(nFjNo) = cBmc2
                                        arrTime(nFjNo) = cRqsj
                                        arrDiff(nFjNo) = cFilenames

                                        nFjNo = nFjNo + 1
                                    End If
                                End If
                            Next

                        ' Every other log kind runs as plain SQL in the backup, unless the Wj2
                        ' skip window covers it.
                        Case Else
                            '复制日志表的CommStr_m字段中的命令
                            If bFlagXinjianWj2 AndAlso z_ChecWj2Oper(arrCommand) Then
                                '连续差异的文件移动操作已经操作完了该种文件，所以这儿不再处理 Update wj1 set filenames='附件名' 这样操作了Wj2文件的语句
                            Else

                                cBackLog2 = DatumExec_Tran(cConnPara_bf, arrCommand)
                                nCount = 0
                            End If
                    End Select

                End If

                ' A failed row adds its error text and the original CommStr_m to the result, and
                ' processing goes on with the next row.
                If cBackLog2 = "" Then
                    Continue For
                End If

                '保存后台处理的日志信息
                cLine = cLine & vbCrLf & cBackLog2 & vbCrLf & rowV("CommStr_m")
                cBackLog2 = ""

            End If

        Next

        ' z_FjDiffBackup receives the collected name, time and filenames triples together with
        ' bfrq, and its text is appended to the result.
        If cBackLog2 = "" Then
            '差异日志已经处理完毕，将因权限问题遗留的被删附件备份到目标文件夹
            cLine = cLine & z_FjDiffBackup(oWj8RowV, cBfklj, dtBfrq, arrName, arrTime, arrDiff)

        End If

        Return cLine
    End Function

    '将CommStr_m字段中的命令分行放置在字符串数组中
    Private Shared Function z_CommStrToArr(cCommStr_jh As String) As String()
        ' Lines between "~,~" separators are joined with vbCrLf into one statement. For example,
        ' "A", "B", "~,~", "C" gives two entries, "A" + vbCrLf + "B" and "C". Repeated separators
        ' add no empty entries, and an input with no lines returns Nothing.
        Dim nLine As Integer = 0
        Dim result As String() = Nothing
        Dim bFlag As Boolean

        If cCommStr_jh Is Nothing Then
            Return result
        End If

        bFlag = True
        Dim reader As StringReader
        reader = New StringReader(cCommStr_jh)

        Do
            Dim strLine As String
            strLine = reader.ReadLine()
            If strLine Is Nothing Then
                Exit Do
            End If

            If strLine <> "~,~" Then
                ' bFlag is True right after a separator (and at the start), so the next line
                ' begins a new entry.
                If bFlag = True Then
                    ReDim Preserve result(nLine)
                    nLine = nLine + 1
                    result(nLine - 1) = strLine
                    bFlag = False
                Else
                    result(nLine - 1) = result(nLine - 1) & vbCrLf & strLine
                End If
            Else
                bFlag = True
            End If
        Loop

        ' The reader is closed after the last line is read, that is, when ReadLine returns
        ' Nothing.
        reader.Close()
        reader.Dispose()

        Return result
    End Function

    ''' <summary>
    ''' Rebases attachment paths onto the backup folder. For example,
    ''' "X:\src\Slwl_fj\Ljwj_012\a.doc" with cBfklj "Y:\bk" becomes "Y:\bk\Slwl_fj\Ljwj_012\a.doc".
    ''' Entries without the marker become "", and the output keeps one entry for each input line.
    ''' </summary>
    Private Shared Function z_ChanXxkPath(arrStri As String(), cBfklj As String) As String()
        Dim arrResult As String()
        Dim nFlag As Integer

        ReDim arrResult(arrStri.Length - 1)

        For nLine = 0 To arrStri.Length - 1
            nFlag = arrStri(nLine).IndexOf("\Slwl_fj\Ljwj_", StringComparison.CurrentCultureIgnoreCase)
            If nFlag >= 0 Then
                arrResult(nLine) = cBfklj & arrStri(nLine).Substring(nFlag)
            Else
                arrResult(nLine) = ""
            End If
        Next
        Return arrResult
    End Function

    '从命令中提取指定字段的值
    Private Shared Function z_GetZdValue(cZdmc As String, cCommand As String, cContent As String) As String
        ' Tries three forms in turn: a parameter " field= ?" returns cContent, a literal "
        ' field='value'" returns the value, and an Insert into Wj1_ statement is matched by column
        ' position. A match counts only when an even number of quotes come before it, so text
        ' inside a string literal is ignored.
        Dim cLine, cLine2, cValue As String
        Dim nFlag As Integer
        cLine = " " & cZdmc & "= ?"
        nFlag = cCommand.IndexOf(cLine, StringComparison.CurrentCultureIgnoreCase)
        If nFlag > 0 AndAlso z_IsPairQuot(cCommand.Substring(0, nFlag)) Then
            Return cContent
        End If

        cLine = " " & cZdmc & "='"
        nFlag = cCommand.IndexOf(cLine, StringComparison.CurrentCultureIgnoreCase)
        If nFlag > 0 AndAlso z_IsPairQuot(cCommand.Substring(0, nFlag)) Then
            '从第二条操作的where条件中提取要恢复的附件
            cLine2 = cCommand.Substring(nFlag + cLine.Length)
            ' The value is the text from just after the opening quote up to the next quote.
            Return dllCommon_cj.namStrings.GetFgfLeft(cLine2, "'")
        ElseIf Not cCommand.StartsWith("Insert into Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            '不是添加一行Wj1的命令
            Return Nothing
        End If
        '从插入行Wj1命令中提取文件名字段的值
        Dim cFields As String

        cFields = DatumDea_.ExtractFromSQL(cCommand, 2)
        ' When the field is the last column, the last comma-separated piece of the whole statement
        ' holds its value. When it is the first column, the text after " Values " does.
        If cFields.IndexOf(", " & cZdmc & ")", StringComparison.CurrentCultureIgnoreCase) > 0 Then
            '获取最后一个分隔符后面的值
            cValue = dllCommon_cj.namStrings.GetLastFgfRight(cCommand, ",")
            Return z_GetQuotInside(cValue)
        ElseIf cFields.IndexOf("(" & cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) > 0 Then
            '获取第一个分隔符后面的值
            cValue = dllCommon_cj.namStrings.GetFgfRight(cCommand, " Values ")
            Return z_GetQuotInside(cValue)
        Else
            '获取第一个分隔符前面的值
            cValue = dllCommon_cj.namStrings.GetFgfLeft(cCommand, " Values ")

            ' Example: for "(rqsj, a, filenames, b) Values ('t', 'x', 'f.doc', 'y')", the column
            ' scan stops at position 2. The value scan then moves past two separators and returns
            ' "f.doc".
            If cValue.IndexOf(", " & cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) > 0 Then
                '指定字段的排号
                Dim nCount As Integer = 0
                Do
                    nFlag = cValue.IndexOf(", ")
                    If nFlag < 0 Then
                        Exit Do
                    End If

                    nCount = nCount + 1
                    '获取分隔符后面的值
                    cValue = cValue.Substring(nFlag + 1).Trim
                    If cValue.StartsWith(cZdmc & ", ", StringComparison.CurrentCultureIgnoreCase) Then
                        Exit Do

                    End If
                Loop

                ' A count of zero means no column position was found, so there is no value to
                ' return.
                If nCount <= 0 Then
                    Return Nothing
                End If

                cValue = dllCommon_cj.namStrings.GetFgfRight(cCommand, " Values ")
                Dim nCount2 As Integer = 0
                Do
                    nFlag = cValue.IndexOf(", ")
                    If nFlag < 0 Then
                        Exit Do
                    End If

                    nCount2 = nCount2 + 1
                    '获取分隔符后面的值
                    cValue = cValue.Substring(nFlag + 1).Trim
                    If nCount2 = nCount Then
                        Return z_GetQuotInside(cValue)

                    End If
                Loop

            End If

            Return Nothing
        End If

    End Function

    '是否全是偶数个引号
    Private Shared Function z_IsPairQuot(cStri As String) As Boolean
        ' Each single quote flips the flag, so True means an even count. For example, "a='x' b"
        ' has two quotes and gives True.
        Dim bIsPair As Boolean = True
        Dim nFlag As Integer

        Do
            nFlag = cStri.IndexOf("'")
            If nFlag < 0 Then
                Exit Do
            End If
            bIsPair = Not bIsPair

            If cStri.Length <= nFlag + 1 Then
                Exit Do
            End If
            cStri = cStri.Substring(nFlag + 1)
        Loop

        Return bIsPair
    End Function

    '截取引号之间的字符串
    Private Shared Function z_GetQuotInside(cStri As String) As String
        ' Returns the text between the first quote and the next one. No quote, or an empty pair
        ' "''", gives Nothing. For example, " 'f.doc', 'y')" gives "f.doc".
        Dim nFlag As Integer
        Dim cLine As String

        nFlag = cStri.IndexOf("'")
        If nFlag >= 0 Then
            cLine = cStri.Substring(nFlag + 1)
            nFlag = cLine.IndexOf("'")
            If nFlag > 0 Then
                Return cLine.Substring(0, nFlag)

            End If
        End If
        Return Nothing
    End Function

#End Region
#End Region


End Class
