' Keeps a local SQL Server CE backup library in step with an information library, and rebuilds an
' information library from such a backup. On the backup side, attachment folders are collected and
' their files copied, and settings rows for a bmc (wj2, wj1d, wj1b) are copied by deleting and
' then re-adding them. SQL command strings are also parsed so that deletes and renames of
' attachment rows can be repeated on the backup's attachment folders, through z_GetDelePara,
' z_GetRenamePara and the quote pickers. RestoreMdfSjk clears the target structure, replays the
' settings tables, creates the Wj1_ tables for each wj5 bmc and then copies their rows. The
' arrRestLog array passed through it lets an interrupted restore resume at a named table.
Option Strict Off
Option Explicit On


Imports System.Data.SqlClient

Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.DatumDea_s
Imports dllEvrerel_cj.DataBase


Imports System.Data.SqlServerCe


Partial Public Class claDatumBusi

    '附件差异备份：收集附件所在的目录，取得其中的文件后复制到备份库的附件路径
    '    返回处理信息
    Private Shared Function z_FjDiffBackup(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, ByVal tBfrq As DateTime, _
                                           ByVal aBmc1() As String, ByVal aRqsj1() As String, ByVal aFilenames1() As String) As String
        ' With no bmc entries there is nothing to back up, so the result is "". aRqsj1 and
        ' aFilenames1 are read with the same index as aBmc1, so they must be at least as long as
        ' aBmc1.
        If aBmc1 Is Nothing OrElse aBmc1.Length <= 0 Then Return ""

        Dim arrFolder() As String
        Dim cMess As String = ""
        arrFolder = Nothing
        Dim cXxkPath As String
        Dim iCount As Integer = 0

        '获得信息库的连接信息
        Dim oXxklj As claDatumBusi.struXxkLj = SplitXxkLj(oWj8RowV)
        cXxkPath = oXxklj.cXxkPath

        Dim cFileName As String
        Dim i As Integer
        Dim cFolder As String
        Dim arrFiles() As String
        Dim cConnPara_jh As String
        Dim cReturn As String
        Dim cMm As String
        Dim oDatBusin As dllEvrerel_cj.DatumBusin.DatumBusin

        ' Only entries with a non-empty file name contribute a folder; an entry whose name is
        ' Nothing or "" is skipped even when its bmc and rqsj are set.
        For i = 0 To aBmc1.Length - 1
            cFileName = aFilenames1(i)
            If cFileName Is Nothing OrElse cFileName = "" Then Continue For

            '附件所在的目录
            cFolder = cXxkPath & "\Slwl_fj\Ljwj_" & aBmc1(i) & "\" & aRqsj1(i)

            ' Folders are kept unique with an exact, case-sensitive Array.IndexOf match. For
            ' example, two files under bmc 003 with the same rqsj add a single folder. ReDim
            ' Preserve grows the array by one slot, and iCount always points at the next free
            ' slot.
            If arrFolder Is Nothing OrElse Array.IndexOf(arrFolder, cFolder) < 0 Then
                ReDim Preserve arrFolder(iCount)
                arrFolder(iCount) = cFolder
                iCount += 1
            End If
        Next

        ' The datum service is contacted only when at least one folder was collected. The whole
        ' folder list goes in one DatumOpera2 call, and its string reply is split into the file
        ' list.
        If Not arrFolder Is Nothing AndAlso arrFolder.Length > 0 Then
            cMm = z_GetXxkMM(oWj8RowV)
            cConnPara_jh = XxkConnPara_jh(oWj8RowV)
            oDatBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(oXxklj.cUrlDatumFile)

            cReturn = oDatBusin.DatumOpera2(cMm, cConnPara_jh, arrFolder, Enums.DatumOperDetail.Maintain_AllFjFileTime_42)
            arrFiles = namArrays.StrToArr(cReturn, False)

            ' The listed files are copied from the information library's Slwl_fj root to the
            ' backup's Slwl_fj root with tBfrq passed along. The message from that copy becomes
            ' the result.
            If Not arrFiles Is Nothing AndAlso arrFiles.Length > 0 Then
                cMess = LjwjJtoLocal(oWj8RowV, cBfklj & "\Slwl_fj", tBfrq, cXxkPath & "\Slwl_fj", arrFiles)
            End If
        End If

        ' The result stays "" when no folder or no file was found.
        Return cMess

    End Function

    '向备份库添加类似Wj2表的内容
    '    cConnPara_jh2       备份库的连接信息
    '    cBmc                加入表的bmc
    Private Shared Function z_CopyNewXm(ByVal   oWj8RowV       As data.dataRowView, _
                                        ByVal   cConnPara_jh2  As String, _
                                        ByVal   cBmc           As String) As String
        Dim cMess As String = ""
        ' One backup connection serves every statement below. Each early return closes it, any
        ' exception ends in the Catch with a message, and Finally disposes it in all cases.
        Dim tConn_bf As SqlCeConnection = dllEvrerel_cj.DatumDea_s.GetConnectObj(cConnPara_jh2)

        Try

            tConn_bf.Open()

            'wj2
            Dim cTable  As String = "wj2"

            ' Single quotes in bmc are doubled before the value is placed in the WHERE text, so
            ' O'1 becomes 'O''1'.
            Dim cCommand  As String = "Select * From " & cTable & " Where bmc='" & Replace(cBmc, "'", "''") & "'"

            '返回源信息库的wj2表内容
            Dim tTable As DataTable = GetXxkTable(cTable, oWj8RowV, cCommand)

            ' wj2 rows are required. When the source has none, nothing is written to the backup
            ' and an error text is returned.
            If tTable Is Nothing OrElse tTable.Rows.Count = 0 Then
                tConn_bf.Close()
                Return "z_CopyNewXm  --调用源表" & cTable & "有误！"
            End If

            Dim iReturn As Integer = 0

            ' The bmc's existing backup rows are deleted before the source rows are added, so
            ' running this again replaces the rows instead of doubling them. An AddFromTable count
            ' of zero or less counts as failure.
            dllEvrerel_cj.DatumDea_s.DelXmTb_bmc(tConn_bf, cTable, cBmc)
            iReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(tConn_bf, cTable, tTable)
            If iReturn <= 0 Then
                tConn_bf.Close()
                Return "z_CopyNewXm  --备份库的表" & cTable & "有误！"
            End If

            'wj1d
            cTable = "wj1d"
            cCommand = "Select * From " & cTable & " Where bmc='" & Replace(cBmc, "'", "''") & "'"

            tTable = GetXxkTable(cTable, oWj8RowV, cCommand)

            ' wj1d is optional. If the source has no rows for the bmc, the backup's wj1d rows are
            ' left as they are and no error is raised.
            If Not (tTable Is Nothing OrElse tTable.Rows.Count = 0) Then

                dllEvrerel_cj.DatumDea_s.DelXmTb_bmc(tConn_bf, cTable, cBmc)
                iReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(tConn_bf, cTable, tTable)
            End If
            'wj1b
            cTable = "wj1b"

            tTable = Nothing

            cCommand = "Select * From " & cTable & " Where bmc='" & Replace(cBmc, "'", "''") & "'"

            Dim tTable_wj1b As DataTable

            tTable_wj1b = GetXxkTable(cTable, oWj8RowV, cCommand)

            ' wj1b is required like wj2. Its table is kept in tTable_wj1b because the create
            ' statement for the bmc's Wj1 table is built from it further down.
            If tTable_wj1b Is Nothing OrElse tTable_wj1b.Rows.Count = 0 Then
                tConn_bf.Close()
                Return "z_CopyNewXm  --调用源表" & cTable & "有误！"
            End If

            dllEvrerel_cj.DatumDea_s.DelXmTb_bmc(tConn_bf, cTable, cBmc)
            iReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(tConn_bf, cTable, tTable_wj1b)

            If iReturn <= 0 Then
                tConn_bf.Close()
                Return "z_CopyNewXm  --备份库的表" & cTable & "有误！"
            End If


            ' For bmc "998" only the settings rows are copied and no Wj1/Wj1c tables are created.
            ' The restore loops in RestoreMdfSjk also skip "998".
            If cBmc = "998" Then
                tConn_bf.Close()
                Return ""
            End If

            '新建wj1数据表
            cCommand = dllEvrerel_cj.DataBase.Wj1CreateStr(tTable_wj1b, cBmc)
            ' Wj1CreateStr builds the statement from the wj1b rows fetched above, so wj1b must be
            ' copied before this step.
            dllEvrerel_cj.DatumDea_s.ExeNonQuery(tConn_bf, cCommand)


            'Wj1c 
            cCommand = dllEvrerel_cj.DataBase.Wj1c_CreateStr(cBmc)
            ' The index table comes after the main table for the same bmc. When both succeed,
            ' cMess stays "" and "" is returned.
            dllEvrerel_cj.DatumDea_s.ExeNonQuery(tConn_bf, cCommand)

        Catch ex As Exception
            If tConn_bf.State <> ConnectionState.Closed Then
                tConn_bf.Close()
            End If

            ' Any exception becomes the function name plus the exception message. This is the only
            ' non-"" result that does not come from an early return.
            cMess = "z_CopyNewXm" & vbCrLf & ex.Message
        Finally
            If Not tConn_bf Is Nothing Then
                tConn_bf.Dispose()
            End If

        End Try

        Return cMess

    End Function


    ''' <summary>
    ''' 恢复 mdf 的内容到 sql server
    '''     返回空 表示复制成功！
    ''' </summary>
    ''' <param name="oWj8RowV">class里的wj8 表当前行</param>
    ''' <param name="cBfklj">备份库路径</param>
    ''' <param name="arrRestLog">结构性还原日志，如果结构已经建立，则arrRestLog(3)="1"</param>
    ''' <param name="lIncludeFj">是否还原创建信息库时的内置附件</param>
    ''' <returns>成功返回空，失败返回提示信息</returns>
    ''' <remarks></remarks>
    Public Shared Function RestoreMdfSjk(ByVal oWj8RowV As DataRowView, ByVal cBfklj As String, _
                                         ByVal arrRestLog() As String, ByVal lIncludeFj As Boolean) As String
        ' arrRestLog must have at least four elements. Element 1 is also used below as the resume
        ' point: it holds a table name such as Wj1_006 or Wj1_006c, and "" means a fresh restore.
        If arrRestLog(3) = "1" Then Return ""

        Dim cMess As String = ""

        Dim arrFj() As String
        Dim cRestoreLog As String '恢复日志

        '获得目标信息库的主体数据库连接信息（数据库服务器名 和 数据库名）
        Dim oXXklj As claDatumBusi.struXxkLj = claDatumBusi.SplitXxkLj(oWj8RowV)

        '获得目标信息库的连接密码
        Dim cMm As String = z_GetXxkMM(oWj8RowV)
        '获得目标信息库（仅指数据库内的表，不实涉及附件）的连接信息
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        ' This single DatumBusin instance carries every call made to the target: the clear, each
        ' row copy and each table creation.
        Dim oDatBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(oXXklj.cUrlDatumFile)

        '如果 arrRestLog(1) <> "" 则 无需创建主体数据库的数据表结构
        If arrRestLog(1) <> "" Then GoTo line_1
        '清理主体数据库的数据表结构

        Dim cSqlCommand As String
        ' Reached only on a fresh restore. A resumed run jumps to line_1 and keeps the target's
        ' existing structure.
        cMess = vbCrLf & "清理目标信息库的数据库结构 ..."
        forThreadMdi.z_AddNote(cMess, True)

        ' The reply decides the next step: Nothing means no connection or not enough rights; any
        ' other non-empty text is returned as the error; "" means the clear worked.
        cRestoreLog = oDatBusin.DatumDealOper(cMm, cConnPara_jh, "", Enums.DatumOperDetail.ClearXxkStru)

        If cRestoreLog Is Nothing Then
            Return "不能连接目标信息库，或没有‘完全’操作权限，不能重建数据库！。"
        ElseIf cRestoreLog <> "" Then
            Return cRestoreLog
        ElseIf z_UpdateQx(oWj8RowV, cBfklj) Then
            cMm = z_GetXxkMM(oWj8RowV)
        End If

line_1:

        Dim tTable As DataTable = Nothing '操作的数据表
        Dim tTable_wj1b As DataTable '记录wj1b表的内容
        Dim cConnPara_bf As String '备份库存储wj8，wj2，wj1b表 的检索表内容的连接控制

        ' The backup's table store is the Slwl_wj.sdf file under cBfklj. The attachment folders
        ' are handled separately by z_RestorFj.
        Dim cBfJkWjlj As String = cBfklj & "\Slwl_wj.sdf"
        cConnPara_bf = LocaConnPara_jh(cBfJkWjlj)

        Dim cTable As String
        Dim cMyCommand As String
        Dim iReturn As Integer
        Dim cLogInfo As String = ""

        Dim tConn_bf As SqlCeConnection = dllEvrerel_cj.DatumDea_s.GetConnectObj(cConnPara_bf)

        Try
            Dim i As Integer

            tConn_bf.Open()

            ' A resumed run skips the settings tables and table creation and goes straight to
            ' copying Wj1_ data at line_2.
            If arrRestLog(1) <> "" Then GoTo line_2

            cMess = vbCrLf & "恢复信息库设置表 ..."
            forThreadMdi.z_AddNote(cMess, True)

            'wj2
            cTable = "wj2"

            '返回备份库的wj2表内容
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)

            ' wj2, wj1b, wj6 and wj5 are required: if one is missing or empty, the restore stops
            ' with a message. wj1d, YhCode, YhzCode and YhzFwqx are optional, and the results of
            ' their copies are ignored.
            If tTable Is Nothing OrElse tTable.Rows.Count <= 0 Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTable & "表有误！"
            End If

            'wj2表添加记录到目标信息库
            cLogInfo = AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 0)

            ' AddFromTabl_1 returns "" on success. Any other text is passed back unchanged as the
            ' reason the restore stopped.
            If cLogInfo <> "" Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return cLogInfo
            End If

            'wj1d
            cTable = "wj1d"
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If Not (tTable Is Nothing OrElse tTable.Rows.Count <= 0) Then
                AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 0)
            End If

            'wj1b
            cTable = "wj1b"
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If tTable Is Nothing OrElse tTable.Rows.Count <= 0 Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTable & "表有误！"
            End If

            'wj1b表添加记录到目标信息库
            cLogInfo = AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 0)
            If cLogInfo <> "" Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return cLogInfo
            End If


            'wj6
            cTable = "wj6"
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If tTable Is Nothing OrElse tTable.Rows.Count <= 0 Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTable & "表有误！"
            End If

            'wj6表添加记录到目标信息库
            cLogInfo = AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 0)
            If cLogInfo <> "" Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return cLogInfo
            End If

            'YhCode
            cTable = "YhCode"
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If Not (tTable Is Nothing OrElse tTable.Rows.Count <= 0) Then
                ' The last argument is 1 here, for YhzCode and for the Wj1_xxxc index tables, and
                ' 0 for every other table.
                AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 1)
            End If


            'YhzCode
            cTable = "YhzCode"
            cMyCommand = ""
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, cMyCommand, cTable)  '获取数据表所有记录，用table返回内容

            If Not (tTable Is Nothing OrElse tTable.Rows.Count <= 0) Then
                AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 1)
            End If


            'YhzFwqx
            cTable = "YhzFwqx"
            tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If Not (tTable Is Nothing OrElse tTable.Rows.Count <= 0) Then
                AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, Nothing, 0)
            End If

            'wj5
            cTable = "wj5"
            tTable = Nothing
            Dim tTable_wj5 As DataTable
            ' wj5 is kept in its own variable because its rows drive both the table-creation loop
            ' below and the data-copy loop after line_2.
            tTable_wj5 = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

            If tTable_wj5 Is Nothing OrElse tTable_wj5.Rows.Count <= 0 Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTable & "表有误！"
            End If

            'wj5表添加记录到目标信息库
            cLogInfo = AddFromTabl_1(cTable, tTable_wj5, cMm, cConnPara_jh, oDatBusin, Nothing, 0)
            If cLogInfo <> "" Then
                If tConn_bf.State <> ConnectionState.Closed Then
                    tConn_bf.Close()
                End If
                Return cLogInfo
            End If

            '再以wj5的bmc为依据,创建wj1数据表
            '由 wj1b 记载的wj1_bmc的创建和表游标构建语句来创建 主体数据库的信息表

            Dim bmc As String
            Dim bxm As String

            '新建wj1数据表

            For Each oWj1bRow As DataRow In tTable_wj5.Rows
                ' The value is trimmed so that the "998" test and the table names it builds do not
                ' carry padding.
                bmc = oWj1bRow("bmc").Trim

                If bmc = "998" Then Continue For

                cMess = vbCrLf & "创建项目数据表: Wj1_" & bmc
                forThreadMdi.z_AddNote(cMess, True)

                cTable = "Wj1b"
                cMyCommand = "Select * From " & cTable & " Where bmc='" & Replace(bmc, "'", "''") & "'"


                '返回备份库的wj1b表内容
                tTable_wj1b = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, cMyCommand, cTable)

                cMyCommand = dllEvrerel_cj.DataBase.Wj1CreateStr(tTable_wj1b, bmc)
                iReturn = oDatBusin.DatumDealOper(cMm, cConnPara_jh, cMyCommand, Enums.DatumOperDetail.SaaCreateTable)

                ' Only -1001 counts as a failed creation. Any other reply lets the loop continue.
                If iReturn = -1001 Then
                    cMess = "新建wj1数据表有误"
                    If tConn_bf.State <> ConnectionState.Closed Then
                        tConn_bf.Close()
                    End If
                    Return cMess
                End If

                'Wj1c 
                cMyCommand = dllEvrerel_cj.DataBase.Wj1c_CreateStr(bmc)
                iReturn = oDatBusin.DatumDealOper(cMm, cConnPara_jh, cMyCommand, Enums.DatumOperDetail.SaaCreateTable)

                If iReturn = -1001 Then
                    cMess = "新建wj1c数据表有误"
                    If tConn_bf.State <> ConnectionState.Closed Then
                        tConn_bf.Close()
                    End If
                    Return cMess
                End If
            Next

            '处理完成包含wj1bmc 的所有表，不再需要tTable
            tTable = Nothing

line_2:

            '再以wj5的bmc为依据,依次来灌入wj1数据表
            If IsWebPath(oWj8RowV("xxklj")) Then
                ' Web targets hand the data copy, and any attachment restore, to
                ' z_RestorDataToWeb. The local copy loop and z_RestorFj below are then not run.
                cLogInfo = z_RestorDataToWeb(tConn_bf, tTable_wj5, oWj8RowV, cBfklj, arrRestLog, lIncludeFj)
                GoTo lineFF
            End If

            ' lReadyMove means still looking for the resume table. lNotMove means the resume point
            ' is the index table, so the main table for that bmc must not be copied again.
            Dim lReadyMove As Boolean
            Dim lNotMove As Boolean
            lNotMove = False

            If arrRestLog(1) = "" Then
                lReadyMove = False
            Else
                lReadyMove = True
                '标记是从表的wj5的第一个wj1_号的bmc开始
                cTable = "wj5"
                ' On a resumed run the section that filled tTable_wj5 was skipped, so wj5 is read
                ' again here.
                tTable_wj5 = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

                If tTable_wj5 Is Nothing OrElse tTable_wj5.Rows.Count <= 0 Then
                    If tConn_bf.State <> ConnectionState.Closed Then
                        tConn_bf.Close()
                    End If
                    Return "claDatumBusi.RestoreMdfSjk --调用备份库的" & cTable & "表有误！"
                End If

            End If

            For Each oWj1bRow As DataRow In tTable_wj5.Rows
                bmc = oWj1bRow("bmc").Trim

                ' Data is not copied for "998" or "001", although the loop above created tables
                ' for "001".
                If bmc = "998" OrElse bmc = "001" Then Continue For

                '如果处于等待状态
                If lReadyMove Then
                    ' While looking for the resume point, rows are skipped until arrRestLog(1)
                    ' starts with Wj1_ plus this bmc, ignoring case. For example, "Wj1_006c" skips
                    ' every bmc before 006. It then skips Wj1_006, copies Wj1_006c, and handles
                    ' all later bmcs normally. "Wj1_006" copies Wj1_006 again.
                    If Not arrRestLog(1).StartsWith("Wj1_" & bmc, StringComparison.CurrentCultureIgnoreCase) Then Continue For
                    lReadyMove = False
                    If arrRestLog(1).ToUpper = "WJ1_" & bmc & "C" Then
                        lNotMove = True
                    End If
                End If


                bxm = oWj1bRow("bxm").Trim
                cMess = vbCrLf & "恢复项目: " & bxm & vbCrLf & "    复制项目数据表 …"

                forThreadMdi.z_AddNote(cMess, True)


                If lNotMove Then
                    lNotMove = False
                Else
                    ' 恢复wj1_ 号的数据表
                    cTable = "wj1_" & bmc
                    tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容

                    ' Main tables get arrRestLog, and any failure stops the restore with the table
                    ' name added in front of the message.
                    cLogInfo = AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, arrRestLog, 0)
                    If cLogInfo <> "" Then
                        If tConn_bf.State <> ConnectionState.Closed Then
                            tConn_bf.Close()
                        End If
                        Return "添加数据表到 " & cTable & " 有误。" & vbCrLf & cLogInfo
                    End If
                End If

                cMess = vbCrLf & "    复制索引数据表 …"
                forThreadMdi.z_AddNote(cMess, True)

                '恢复wj1_ 号c的数据表
                cTable = "wj1_" & bmc & "c"
                tTable = dllEvrerel_cj.DatumDea_s.GetTable(tConn_bf, "", cTable)  '获取数据表所有记录，用table返回内容
                ' The index table's result is ignored, so cLogInfo still holds the result of the
                ' main table copy.
                AddFromTabl_1(cTable, tTable, cMm, cConnPara_jh, oDatBusin, arrRestLog, 1)

            Next

            tTable = Nothing

            ' Failed main-table copies have already returned, so reaching here with "" means every
            ' copy in the loop succeeded. Attachments are restored only then, and only when asked
            ' for.
            If Not cLogInfo Is Nothing AndAlso cLogInfo = "" Then


                '附件恢复
                If lIncludeFj Then
                    ' The attachment restore's message becomes the final result.
                    cLogInfo = z_RestorFj(oWj8RowV, cBfklj, arrRestLog)
                End If

            End If

lineFF:

        Catch ex As Exception
            If tConn_bf.State <> ConnectionState.Closed Then
                tConn_bf.Close()
            End If

            ' The exception text is shown to the user and also returned as the result.
            cLogInfo = ex.Message
            MessageBox.Show(cLogInfo, "claDatumBusi.RestoreMdfSjk --提示")

        Finally
            If Not tConn_bf Is Nothing Then
                tConn_bf.Dispose()
            End If

        End Try

        Return cLogInfo
    End Function


    '检查命令串里是否有删除 wj1_ 的语句
    '    如果有，删除备份库中对应的附件夹或附件文件
    Private Shared Sub z_ChecWj1Del(ByVal cCommand_jh As String, ByVal cBfklj As String)
        '获取不重复的命令数组
        Dim arrSqlCommand1() As String
        ' The command string is split into distinct single commands. Each command is checked on
        ' its own for a delete that affects attachments.
        arrSqlCommand1 = z_CommStrToArr(cCommand_jh)

        If arrSqlCommand1 Is Nothing OrElse arrSqlCommand1.Length <= 0 Then Exit Sub

        Dim i As Integer
        Dim cBmc As String
        Dim cSqlCommand1 As String

        Dim cRqsj As String
        Dim cFjName_old As String
        Dim cFjName_new As String

        Dim cFileName As String

        For i = 0 To arrSqlCommand1.Length - 1
            cSqlCommand1 = arrSqlCommand1(i)

            cBmc = ""
            cRqsj = ""
            cFjName_new = ""

            ' The values come back through ByRef. cBmc stays "" for any command that is not a
            ' recognised delete or cannot be parsed completely, so such commands are skipped.
            z_GetDelePara(cSqlCommand1, cBmc, cRqsj, cFjName_new)

            If cBmc = "" Then Continue For

            Dim cFolder As String
            Dim cFile As String
            Dim tstr As String

            '已知备份库路径、附件的bmc，得到存储该附件的路径
            cFolder = BmcToLjwjPath(cBfklj, cBmc)


            ' There are three cases. A known file name deletes one file, folder\rqsj\name. An
            ' empty rqsj comes from Drop Table and deletes the bmc's whole attachment folder.
            ' Otherwise rqsj holds one or more CRLF-joined values, and each names a subfolder to
            ' delete.
            If cFjName_new <> "" Then
                '已知附件路径和文件名，得到完整的file和folder路径
                cFile = cFolder & "\" & cRqsj & "\" & cFjName_new
                tstr = FileSysOperation(cFile, "", Enums.DatumOperDetail.Delete_File_21, True)
            ElseIf cRqsj = "" Then
                '删除附件夹
                tstr = FileSysOperation(cFolder, "", Enums.DatumOperDetail.Delete_FileFolder_22, True)

            Else
                '多个附件

                Dim arrName() As String
                ' For example, a command with rqsj In ('a','b') arrives as "a" and "b" on separate
                ' lines, so cFolder\a and cFolder\b are deleted.
                arrName = namArrays.StrToArr(cRqsj, False)
                If arrName Is Nothing OrElse arrName.Length <= 0 Then Continue For

                Dim ii As Integer
                Dim cFilename1 As String
                For ii = 0 To arrName.Length - 1
                    '附件保存的完整路径及名称文件名
                    cFilename1 = cFolder & "\" & arrName(ii)

                    tstr = FileSysOperation(cFilename1, "", Enums.DatumOperDetail.Delete_FileFolder_22, True)

                Next


            End If


        Next

    End Sub

    ''' <summary>
    ''' '获取命令串里的参数,并判断是否为表的删除命令
    '''     所有表不能删除
    ''' 源命令串数组中的其中一个命令 和 参数字符串 是否已经建立关联关系
    '''     仅判断是否为删除的命令串 是否有与需要获取的参数字符串 对应的 表名, 
    '''     本段目的，从源命令中获取 参数的参数，判断是否为删除的命令
    ''' </summary>
    ''' <param name="cSqlCommand1">源命令</param>
    ''' <param name="cBmc">删除的命令中，删除的bmc</param>
    ''' <param name="cFjName">删除的附件名，如果为"",表示无此条件，删除bmc下的所有附件</param>
    ''' <remarks></remarks>
    Private Shared Sub z_GetDelePara(ByVal cSqlCommand1 As String, ByRef cBmc As String, ByRef cRqsj As String, ByRef cFjName As String)
        Dim cStartStr As String
        Dim cLeftCommand As String

        ' Prefixes match without regard to case. Drop Table sets only cBmc, so the caller receives
        ' empty rqsj and file name and removes the whole folder.
        If cSqlCommand1.StartsWith("Drop Table wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cStartStr = "Drop Table wj1_"
            '所有表不能删除
            cBmc = z_GetDelePar2(cSqlCommand1, cStartStr)
            Exit Sub
        ElseIf cSqlCommand1.StartsWith("Delete From Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cStartStr = "Delete From Wj1_"
        ElseIf cSqlCommand1.StartsWith("Delete Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cStartStr = "Delete Wj1_"
        Else
            Exit Sub
        End If

        '获取bmc
        Dim cNextStr As String
        Dim cNextPath As String
        Dim cParaStr As String

        Dim i As Integer

        Dim ll As Integer = cStartStr.Length

        ' The bmc is assumed to be exactly three characters, and the character after it picks the
        ' form. For "Delete From Wj1_006c Where …", ll is 16, Substring(16,3) gives "006" and
        ' Substring(19,1) gives "c", so the index-table branch is taken. A space there selects the
        ' main-table branch.
        cNextStr = cSqlCommand1.Substring(ll + 3, 1)

        If cNextStr.ToUpper = "C" Then
            cNextPath = " UPPER(wjmc_1c)="

            ' Both spacings, "=" right after the name and " =", are tried. Any other spacing finds
            ' nothing and leaves cBmc "".
            i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

            If i < 0 Then
                cNextPath = " UPPER(wjmc_1c) ="
                i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

                If i < 0 Then Exit Sub
            End If

            ' The quoted value that follows the matched key is picked out, for example A.DOC from
            ' UPPER(wjmc_1c)='A.DOC'.
            cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)

            cFjName = z_PickStr(cParaStr, "'")


            If cFjName = "" Then Exit Sub

            'wjmc_1c='memcache-1.2.8-bin.zip' and rqsj_1c='20120215101344203' and 
            cNextPath = " rqsj_1c="

            i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

            If i < 0 Then
                cNextPath = " rqsj_1c ="
                i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

                If i < 0 Then Exit Sub
            End If

            cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)

            cRqsj = z_PickStr(cParaStr, "'")


            If cRqsj = "" Then Exit Sub

        ElseIf cNextStr = " " Then

            '例如 Delete from wj1_006 where bmc = '004001022' and wjmc_1c = '方案.doc' and rqsj='20101226131257000'

            i = -1
            ' The three WHERE forms are tried in this order, and the first match wins. Only the In
            ' ( form collects several values, through z_PickStr_in.
            Dim arrWherePath(3 - 1) As String
            arrWherePath(0) = " rqsj="
            arrWherePath(1) = " rqsj ="
            arrWherePath(2) = " rqsj In ("

            Dim ii As Integer
            For ii = 0 To arrWherePath.Length - 1
                cNextPath = arrWherePath(ii)
                i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

                If i >= 0 Then
                    cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)

                    If ii = arrWherePath.Length - 1 Then
                        cRqsj = z_PickStr_in(cParaStr, "'")
                    Else
                        cRqsj = z_PickStr(cParaStr, "'")
                    End If

                    Exit For
                End If

            Next

            If cRqsj = "" Then Exit Sub
        Else
            Exit Sub
        End If

        ' cBmc is set last, only after every required value was found. Any early exit above
        ' therefore reads as not a delete to the caller.
        cBmc = cSqlCommand1.Substring(ll, 3)

    End Sub

    '检查命令串里是否有改变 wj1_ 表对应的附件 名称的语句
    '    如果有，重命名备份库中对应的附件文件
    Private Shared Sub z_ChecRenameFj(ByVal cCommand_jh As String, ByVal cBfklj As String, ByVal cConnPara_jh2 As String)

        Dim arrSqlCommand1() As String

        '获取不重复的命令数组
        arrSqlCommand1 = z_CommStrToArr(cCommand_jh)

        If arrSqlCommand1 Is Nothing OrElse arrSqlCommand1.Length <= 0 Then Exit Sub

        Dim i As Integer
        Dim cBmc As String
        Dim cSqlCommand1 As String

        Dim cRqsj As String
        Dim cFjName_old As String
        Dim cFjName_new As String

        For i = 0 To arrSqlCommand1.Length - 1
            cSqlCommand1 = arrSqlCommand1(i)

            cBmc = ""
            cRqsj = ""
            cFjName_new = ""
            cFjName_old = ""

            ' z_GetRenamePara fills cBmc only when the new name, the old name and the rqsj were
            ' all parsed. Anything less leaves cBmc "" and the command is skipped.
            z_GetRenamePara(cSqlCommand1, cBmc, cRqsj, cFjName_new, cFjName_old)

            If cBmc = "" Then Continue For


            Dim cFolder As String
            Dim cFile As String
            Dim tstr As String
            '已知备份库路径、附件的bmc，得到存储该附件的路径
            cFolder = BmcToLjwjPath(cBfklj, cBmc)
            '已知附件路径和文件名，得到完整的file和folder路径
            cFile = cFolder & "\" & cRqsj & "\" & cFjName_old

            '重命名附件名
            tstr = FileSysOperation(cFile, cFjName_new, Enums.DatumOperDetail.RenameFile, True)


        Next


    End Sub

    '检查命令串里是否有改副表的记录数据
    '    如果有，返回 true  ,否则 返回 false
    Private Shared Function z_ChecWj2Oper(ByVal arrSqlCommand1() As String) As Boolean
        ' Returns True as soon as any command starts with one of the four Wj2 prefixes, ignoring
        ' case. The trailing space in each prefix keeps names such as Wj2b from matching.
        If arrSqlCommand1 Is Nothing OrElse arrSqlCommand1.Length <= 0 Then Return False

        Dim arrPath(3) As String
        arrPath(0) = "Insert into Wj2 "
        arrPath(1) = "Update Wj2 "
        arrPath(2) = "Delete From Wj2 "
        arrPath(3) = "Delete Wj2 "

        Dim i, ii As Integer
        For i = 0 To arrSqlCommand1.Length - 1
            For ii = 0 To arrPath.Length - 1
                If arrSqlCommand1(i).StartsWith(arrPath(ii), StringComparison.CurrentCultureIgnoreCase) Then Return True
            Next
        Next

        Return False

    End Function

    ''' <summary>
    ''' Parses a command shaped like "Update Wj1_006c Set wjmc_1c='new' Where UPPER(wjmc_1c)='OLD'
    ''' and rqsj_1c='…'". It needs the c suffix after the three-character bmc, then the new name,
    ''' the old name and the rqsj, in that order.
    ''' </summary>
    Private Shared Sub z_GetRenamePara(ByVal cSqlCommand1 As String, ByRef cBmc As String, ByRef cRqsj As String, ByRef cFjName_new As String, ByRef cFjName_old As String)
        Dim cStartStr As String

        '获取bmc
        Dim cNextStr As String
        Dim cNextPath As String
        Dim cParaStr As String

        Dim i As Integer

        If cSqlCommand1.StartsWith("Update Wj1_", StringComparison.CurrentCultureIgnoreCase) Then
            cStartStr = "Update Wj1_"
        Else
            Exit Sub
        End If

        Dim ll As Integer = cStartStr.Length

        cNextStr = cSqlCommand1.Substring(ll + 3, 1)

        If cNextStr.ToUpper <> "C" Then
            Exit Sub
        End If

        cNextPath = " Set wjmc_1c="

        i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

        If i < 0 Then
            cNextPath = " Set wjmc_1c ="
            i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

            If i < 0 Then Exit Sub
        End If

        cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)

        cFjName_new = z_PickStr(cParaStr, "'")


        If cFjName_new = "" Then Exit Sub


        'wjmc_1c='memcache-1.2.8-bin.zip' and rqsj_1c='20120215101344203' and 
        cNextPath = " UPPER(wjmc_1c)="

        i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

        If i < 0 Then
            cNextPath = " UPPER(wjmc_1c) ="
            i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

            If i < 0 Then Exit Sub
        End If

        cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)


        cFjName_old = z_PickStr(cParaStr, "'")


        If cFjName_old = "" Then Exit Sub


        cNextPath = " rqsj_1c="

        i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

        If i < 0 Then
            cNextPath = " rqsj_1c ="
            i = cSqlCommand1.IndexOf(cNextPath, StringComparison.CurrentCultureIgnoreCase)

            If i < 0 Then Exit Sub
        End If

        cParaStr = cSqlCommand1.Substring(i + cNextPath.Length)


        cRqsj = z_PickStr(cParaStr, "'")


        If cRqsj = "" Then Exit Sub

        ' As with deletes, cBmc is assigned only after all three values are found.
        cBmc = cSqlCommand1.Substring(ll, 3)


    End Sub


    '如果包含删除的命令，例如 Drop Table Wj1_*
    '    如果为drop命令，返回bmc，否则 返回""
    Private Shared Function z_GetDelePar2(ByVal cSqlCommand As String, ByVal cStartStr As String) As String
        ' Only a bare bmc counts. "Drop Table wj1_006" leaves "006", length 3, and returns it.
        ' "Drop Table wj1_006 …" returns "006" because the fourth character is a space. "Drop
        ' Table wj1_006c" has "c" there and returns "", so dropping an index table deletes no
        ' attachments.
        Dim cBmc As String = ""

        Dim cDropBmc As String = cSqlCommand.Substring(cStartStr.Length)
        Select Case cDropBmc.Length
            Case 3
                cBmc = cDropBmc
            Case Is > 3
                If cDropBmc.Substring(3, 1) = " " Then
                    cBmc = cDropBmc.Substring(0, 3)
                End If
            Case Else
        End Select

        Return cBmc

    End Function

    '返回值的string中，不包含cFgf
    Private Shared Function z_PickStr(ByVal cStri As String, ByVal cFgf As String) As String
        Dim cString As String
        ' The result leaves out cFgf itself: with a quote as cFgf, 'A.DOC' yields A.DOC.
        cString = namStrings.GetFgfRight(cStri, cFgf)
        Return namStrings.GetFgfLeft(cString, cFgf)
    End Function

    ''' <summary>
    ''' 例如
    '''    attcode  IN ('Attach5Asp', 'Attach5HTM', 'Attach5Html', 'Attach5Inc', 'Attach5JS','Attach5Others')
    ''' </summary>
    ''' <param name="cStri"></param>
    ''' <param name="cFgf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function z_PickStr_in(ByVal cStri As String, ByVal cFgf As String) As String
        ' Collects every quoted value from an In ( list and joins them with vbCrLf.
        Dim cString As String = ""
        Dim cTmp As String
        cTmp = namStrings.GetFgfRight(cStri, cFgf)

        ' Each pass takes the value up to the next quote and moves past the closing quote. The
        ' loop continues only while the text after that quote begins with a comma. For 'a', 'b')
        ' this gives "a", then "b", and stops at the ). An empty or blank value also ends the
        ' loop.
        Do
            Dim cTmp1 As String
            cTmp1 = namStrings.GetFgfLeft(cTmp, cFgf)
            If cTmp1 Is Nothing OrElse cTmp1.Trim = "" Then Exit Do
            If cString = "" Then
                cString = cTmp1.Trim
            Else
                cString = cString & vbCrLf & cTmp1.Trim
            End If

            cTmp = namStrings.GetFgfRight(cTmp, cFgf)
            If cTmp Is Nothing OrElse Not cTmp.TrimStart.StartsWith(",") Then Exit Do
            cTmp = namStrings.GetFgfRight(cTmp, cFgf)
        Loop

        Return cString

    End Function


    '把信息库中的wj2表数据复制到备份库
    '返回备份的日志  ""成功 "失败原因"
    Private Shared Function z_CopyWj2toBfk(ByVal oWj8RowV As data.dataRowView, ByVal cConnPara_jh2 As String) As String
        Dim cMess As String = ""

        'wj2
        Dim cTable As String = "wj2"

        '返回信息库的wj2表内容
        Dim tTable As DataTable = GetXxkTable(cTable, oWj8RowV, "")

        ' The source check comes before the delete, so an empty or unreadable source wj2 never
        ' clears the backup's table.
        If tTable Is Nothing OrElse tTable.Rows.Count = 0 Then
            Return "claDatumBusi.z_CopyWj2toBfk  --调用源表 wj2 有误！"
        End If


        Dim cMyCommand As String

        ' The whole backup Wj2 table is replaced: every row is deleted, then all source rows are
        ' added. These calls open their own connections from cConnPara_jh2 and share no
        ' connection.
        cMyCommand = "Delete From Wj2"
        Dim iReturn As Integer

        iReturn = dllEvrerel_cj.DatumDea_s.ExeNonQuery(cConnPara_jh2, cMyCommand)

        iReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(cConnPara_jh2, cTable, tTable)

        ' Only the add count is checked; zero or less reports a backup error, and "" means the
        ' copy succeeded.
        If iReturn <= 0 Then
            Return "claDatumBusi.z_CopyWj2toBfk  --备份库有误！"
        End If

        Return ""

    End Function

End Class
