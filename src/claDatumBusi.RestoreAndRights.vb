' Restores an information library from a backup and keeps its access rights usable afterwards.
' Rows are copied into the target in one of two ways. For a database target they are sent as
' batched Insert/Update command arrays. For a web target they are read in pages, cut to an
' attachment size limit, packed with their attachment files and Wj1_…c text rows into a compressed
' package, and uploaded. Both copy paths share the caller's arrRestLog array, which holds the
' failing table name in element 1, the row position in element 2 and "0" in element 3, so a later
' call can resume from that point. Permission, group and registration queries all go through a
' DatumBusin built from the wj8 row view's split path and the library password.
Option Strict Off
Option Explicit On

Imports dllCommon_cj.DataConnect
Imports dllEvrerel_cj.Enums

Imports System.Data.SqlServerCe
Imports System.IO
Imports dllEvrerel_cj.modGlobal
Imports System.Math
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.DatumBusin

Partial Public Class claDatumBusi

    ''' <summary>
    ''' 根据Wj2_2或Wj1_1的访问权限来获取该信息库的访问权限：
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 2) 更新用户名和访问密码为备份库的“完全”权限! 因为，下面会从wj7或wj11中查询该用户名的访问权限。
    ''' </remarks>
    Public Shared Function z_UpdateQx(ByVal oWj8RowV As DataRowView _
                                        , ByVal cBfklj As String _
                                        ) As Boolean
        ' If the current user name and password already give full access to the restored library,
        ' nothing is changed and False tells the caller that no credential swap happened.
        Dim nAccessQx1 As XxkAccessQx = GetXxkQx(oWj8RowV)
        If nAccessQx1 = XxkAccessQx.FullQx Then
            Return False
        End If

        ' The user list is read from the backup's own Slwl_wj.sdf under cBfklj, not from the
        ' target library, so the credentials found are the ones valid in the restored data.
        Dim cWj7_wj As String = cBfklj & "\Slwl_wj.sdf"
        Dim cConnPara_jh As String = LocaConnPara_jh(cWj7_wj)
        ' Only users that are not forbidden and belong to the group 'Unlimited' or '_0123456789'
        ' qualify; when several match, the first returned row is used.
        Dim cSelectComm As String = "Select * From Yhcode Where (GroupId='Unlimited' OR GroupId='_0123456789') AND IsForbid_i=0 "
        Dim oTable As DataTable = DatumDea_s.GetTable(cConnPara_jh, cSelectComm, "Yhcode")
        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then
            MessageBox.Show("claDatumBusi.z_UpdateQx --意外错误！", "提示")
            Return False
        End If

        Dim cInfor2 As String
        Dim cYhName1 As String = oTable.Rows(0).Item("Yhname").ToString.Trim
        Dim cAccessMm1 As String = oTable.Rows(0).Item("AccessMm").ToString.Trim
        ' The candidate credentials are written into the row view first so that GetXxkQx, which
        ' reads them from the row, can test them.
        oWj8RowV.Item("YhName") = cYhName1
        oWj8RowV.Item("AccessMm") = cAccessMm1

        cInfor2 = "使用备份库恢复操作后，原来的用户名和密码不具备‘完全’权限，已经变更为备份库中具有‘完全’权限的用户名和密码，请记住！：" & vbCrLf & vbCrLf & "用户名: " & cYhName1 & vbCrLf & "  密码: " & cAccessMm1

        ' The access check is repeated with the backup's credentials; if they still do not give
        ' full access, both fields are set to empty strings and the message switches to the
        ' empty-credentials text.
        nAccessQx1 = GetXxkQx(oWj8RowV)
        If nAccessQx1 <> XxkAccessQx.FullQx Then
            cYhName1 = "" : cAccessMm1 = ""
            oWj8RowV.Item("YhName") = cYhName1
            oWj8RowV.Item("AccessMm") = cAccessMm1

            cInfor2 = "使用备份库恢复操作后，访问该信息库的用户名和密码都已变更为空值，需及时更换密码！"
        End If
        ' AcceptChanges leaves the in-memory wj8 row unmodified; the stored wj8 record is changed
        ' only by the Update built below.
        oWj8RowV.Row.AcceptChanges()

        Dim cUpdateComm As String
        ' Single quotes are doubled because both values are spliced straight into the SQL text; a
        ' name such as O'Neil becomes O''Neil.
        cUpdateComm = "yhname='" & cYhName1.Replace("'", "''") & "', AccessMm='" & cAccessMm1.Replace("'", "''") & "'"

        Dim xxkbh As Integer = oWj8RowV!xxkbh
        cSelectComm = "Update wj8 Set " & cUpdateComm _
                        & " Where xxkbh=" & xxkbh.ToString
        ' The new credentials are written to the wj8 record matched by xxkbh, so the swap outlasts
        ' this session.
        ChangeJlTable(cSelectComm)

        MessageBox.Show(cInfor2, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return True
    End Function

    ''' <summary>
    ''' 只适应Wj1_...(不是wjzy或wj1_1c)的添加
    ''' </summary>
    ''' <param name="cTbName">要添加记录的表名</param>
    ''' <param name="oTable">要添加的记录</param>
    ''' <param name="cXxkMM">信息库密码</param>
    ''' <param name="cConnPara_jh">目标数据表所在数据库的连接参数</param>
    ''' <returns>成功返回“”；失败返回错误提示</returns>
    ''' <remarks></remarks>
    Private Shared Function AddFromTabl_1(ByVal cTbName As String _
                                            , ByVal oTable As DataTable _
                                            , ByVal cXxkMM As String _
                                            , ByVal cConnPara_jh As String _
                                            , ByVal oDtBusiness As DatumBusin _
                                            , ByVal arrRestLog() As String _
                                            , ByVal nFlag As Integer _
                                            ) As String
        ' An empty or missing source table counts as success and returns "".
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            Return ""
        End If

        Dim cInfor As String = ""
        Dim arrComm() As String = Nothing
        Dim cParaArr() As String = Nothing
        ' This marker is paired with every Insert command in cParaArr; the Insert text has no ?
        ' placeholder, while the Update commands below carry their real parameter value in the
        ' same slot.
        Dim cComm_temp As String = "--NO--NO"
        ' A batch is sent once at least 100 commands have piled up; because one row can add up to
        ' three commands (Insert plus two Updates), a batch can reach 102.
        Dim nRowsCount_max As Integer = 100
        Dim nRowsCount As Integer = 0
        Dim cNote1 As String
        Dim cFdsName2 As String = ""                                        ' Wj1_...必有《wj1zy》和‘FileNames’字段！

        Dim nRowStart_fm As Integer = -1
        Dim nRowStart_to As Integer = -1
        Dim nStartPos As Integer
        ' Rows are resumed only when the restart log names this same table (case-insensitive);
        ' element 2 is then the 0-based row index to start from, and rows before it are skipped.
        ' arrRestLog needs at least four elements, because indices 1 to 3 are read or written.
        If arrRestLog Is Nothing OrElse cTbName.ToUpper <> arrRestLog(1).ToUpper Then
            nStartPos = -1
        Else
            nStartPos = Val(arrRestLog(2))
        End If

        ' The table name picks which large fields get separate parameterized Updates. A
        ' seven-character name such as Wj1_002 uses wjzy and filenames, a name ending in c such as
        ' Wj1_002c uses wbnr_1c, and any other name gets no list and only Inserts.
        If cTbName.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
            If cTbName.Length = 7 Then
                cFdsName2 = ",wjzy,filenames,"
            ElseIf cTbName.Substring(cTbName.Length - 1).ToLower = "c" Then      ' 形如Wj1_...c类型的表！
                cFdsName2 = ",wbnr_1c,"
            End If
        End If

        Dim nRowIndex As Integer = -1
        Dim cUniqueKey_temp As String
        For Each oDtRow As DataRow In oTable.Rows
            nRowIndex += 1

            If nRowIndex < nStartPos Then Continue For

            ' nRowStart_fm remembers the first row index of the current batch; it is used for the
            ' progress note and, on failure, as the restart position.
            If nRowsCount = 0 Then
                nRowStart_fm = nRowIndex
            End If
            If cFdsName2 = ",wbnr_1c," Then
                ' For a row whose wjmc_1c is 题.doc and whose wbnr_sy is empty, wbnr_sy is filled
                ' from the wbnr_1c keys before the Insert is built, so the computed value goes
                ' into that Insert.
                If oDtRow.Item("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso oDtRow.Item("wbnr_sy") = "" Then
                    Dim cShaiXuanKeys As String = modRepeatCheck.z_GetDocKeys_sy(oDtRow.Item("wbnr_1c"))
                    oDtRow.Item("wbnr_sy") = cShaiXuanKeys                  ' 防止上面---Rpt>...的自动添加时，将此值空掉！
                End If
            End If
            ReDim Preserve arrComm(nRowsCount)
            ReDim Preserve cParaArr(nRowsCount)
            arrComm(nRowsCount) = "Insert Into " & cTbName & " " _
                                    & DataBase.InsertFdValExpe(oDtRow, cFdsName2)
            cParaArr(nRowsCount) = cComm_temp

            nRowsCount += 1

            ' For wjzy/filenames tables, each non-empty large field is sent as its own Update with
            ' a ? parameter. The rqsj value of the row is the key, so rqsj must be unique in the
            ' target for the Update to hit only the inserted row.
            If cFdsName2.IndexOf(",wjzy,", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                cUniqueKey_temp = oDtRow.Item("rqsj").ToString.Trim.Replace("'", "''")
                If oDtRow.Item("wjzy") <> "" Then
                    ReDim Preserve arrComm(nRowsCount)
                    ReDim Preserve cParaArr(nRowsCount)
                    arrComm(nRowsCount) = "Update " & cTbName & " Set wjzy= ?" _
                                            & " Where rqsj='" & cUniqueKey_temp & "'"
                    cParaArr(nRowsCount) = oDtRow.Item("wjzy")

                    nRowsCount += 1
                End If
                If oDtRow.Item("filenames") <> "" Then
                    ReDim Preserve arrComm(nRowsCount)
                    ReDim Preserve cParaArr(nRowsCount)
                    arrComm(nRowsCount) = "Update " & cTbName & " Set filenames= ?" _
                                            & " Where rqsj='" & cUniqueKey_temp & "'"
                    cParaArr(nRowsCount) = oDtRow.Item("filenames")

                    nRowsCount += 1
                End If

            ElseIf cFdsName2 = ",wbnr_1c," AndAlso oDtRow.Item("wbnr_1c") <> "" Then
                cUniqueKey_temp = oDtRow.Item("uniquekey").ToString.Trim.Replace("'", "''")
                ReDim Preserve arrComm(nRowsCount)
                ReDim Preserve cParaArr(nRowsCount)
                arrComm(nRowsCount) = "Update " & cTbName & " Set wbnr_1c= ?" _
                                        & " Where uniquekey='" & cUniqueKey_temp & "'"
                cParaArr(nRowsCount) = oDtRow.Item("wbnr_1c")

                nRowsCount += 1
            End If

            ' Full batch: the progress note shows 1-based row numbers (indices 0 to 99 print as
            ' 1～100), and the arrays are then sent together through z_DatumOpera3FromArr.
            If nRowsCount >= nRowsCount_max Then
                cNote1 = "    复制数据记录 " & (nRowStart_fm + 1).ToString & "～" & (nRowIndex + 1).ToString
                forThreadMdi.z_AddNote(cNote1, True)
                cInfor = z_DatumOpera3FromArr(oDtBusiness, cXxkMM, cConnPara_jh, arrComm, cParaArr, DatumOperDetail.AddFunction, nFlag)

                ' The arrays are cleared whether or not the batch succeeded; a failed batch is
                ' therefore not re-sent here, and recovery relies on the restart log written
                ' below.
                arrComm = Nothing : cParaArr = Nothing
                nRowsCount = 0
                If cInfor <> "" Then
                    If nFlag = 1 Then  ' 不中止，临时忽略错误，全部添加完成以后，会报告。
                        cInfor = ""
                    Else
                        Exit For
                    End If
                End If
            End If
        Next

        ' Any remaining partial batch is sent after the loop; after an Exit For the arrays are
        ' already Nothing, so a failed batch is not sent twice.
        If arrComm IsNot Nothing AndAlso arrComm.Length > 0 Then
            cNote1 = "    复制数据记录 " & (nRowStart_fm + 1).ToString & "～" & (nRowIndex + 1).ToString
            forThreadMdi.z_AddNote(cNote1, True)
            cInfor = z_DatumOpera3FromArr(oDtBusiness, cXxkMM, cConnPara_jh, arrComm, cParaArr, DatumOperDetail.AddFunction, nFlag)
        End If

        ' With nFlag = 1 errors are dropped and "" is returned. Otherwise the table name and the
        ' first row index of the failed batch are stored in arrRestLog, so a rerun restarts that
        ' whole batch.
        If cInfor Is Nothing OrElse cInfor <> "" Then
            If nFlag = 1 Then
                cInfor = ""
            Else
                If arrRestLog IsNot Nothing Then
                    arrRestLog(1) = cTbName
                    arrRestLog(2) = nRowStart_fm.ToString
                    arrRestLog(3) = "0"
                End If

                cInfor = "claDatumBusi.AddFromTabl_1 --添加数据表 " & cTbName & " 有误！"
            End If
            Return cInfor
        End If

        Return ""
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="ConnObj1"></param>
    ''' <param name="oWj5Table1">包含wj5,wj1_001,...记录的表。
    ''' 如果为Nothing，则从ConnObj1中获取该表数据；如果不为Nothing，则只作只读访问。
    ''' </param>
    ''' <param name="arrRestLog">用于记录恢复点所在的数据表名和顺序编号！</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Private Shared Function z_RestorDataToWeb(ByVal ConnObj1 As SqlCeConnection _
                                    , ByVal oWj5Table1 As DataTable _
                                    , ByVal oWj8RowV_tar As DataRowView _
                                    , ByVal cBfklj As String _
                                    , ByVal arrRestLog() As String _
                                    , ByVal lIncludeFj As Boolean _
                                     ) As String

        ' Pushes every Wj1_ table of the backup, except the ones with codes 998 and 001, to a web
        ' target. Each table is read in pages sorted by rqsj and passed to z_RestorToWeb. Pages
        ' start at 200 rows and shrink when the attachment size limit is hit.
        Dim cInfor As String = ""

        Dim cSelectComm As String
        Dim oTable As DataTable

        Dim cBmc1 As String
        Dim cTbName1 As String
        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV_tar)

        Dim nAccessQx0 As XmAccessQx
        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV_tar)

        nAccessQx0 = XmAccessQx.cjr_001

        cTbName1 = Nothing : cSelectComm = Nothing : oTable = Nothing : cBmc1 = Nothing

        Dim lCanRestor1 As Boolean

        Try

            ' A non-empty table name in arrRestLog means this is a resumed run: the target
            ' attachment folder is kept, and tables are skipped until the logged one is reached. A
            ' fresh run clears the target attachment folder first.
            If arrRestLog IsNot Nothing AndAlso arrRestLog(1) <> "" Then
                lCanRestor1 = True

                ' When the caller gave no wj5 table, the list of table codes is read from the
                ' backup connection. If that fails, the connection is closed and an error is
                ' returned before anything is copied.
                If oWj5Table1 Is Nothing Then
                    cTbName1 = "wj5"
                    oWj5Table1 = DatumDea_s.GetTable(ConnObj1, "", cTbName1)

                    If oWj5Table1 Is Nothing OrElse oWj5Table1.Rows.Count <= 0 Then
                        If ConnObj1.State <> ConnectionState.Closed Then ConnObj1.Close()
                        Return "claDatumBusi.z_RestorDataToWeb --调用备份库的" & cTbName1 & "表有误！"
                    End If
                End If
            Else
                lCanRestor1 = False

                forThreadMdi.z_AddNote(vbCrLf & "清空目标信息库的附件文件夹 ...", True)
                DeleFjFolder(oWj8RowV_tar)
            End If

            ' Total attachment size, as computed by FilenamesToWjcc, that one page may carry
            ' before z_ChecFjSize cuts the page short.
            Dim nMax As Integer = 300000                        ' 大于这个值时截断。
            Dim nRowStart_fm As Integer, nRowEnd_to As Integer
            Dim cUniquekey_fm As String = "rqsj_ASC"
            Dim cFilter_wj1_b As String = "1=1"
            Dim nDaType1 As SjkTYpe = SjkTYpe.AccessDbType
            Dim nRowCount_max As Integer = 200
            Dim nRowEnd_next As Integer
            For Each oDtRow As DataRow In oWj5Table1.Rows

                cBmc1 = oDtRow.Item("bmc").Trim
                cTbName1 = "Wj1_" & cBmc1
                If cBmc1 = "998" Then                            ' 见 proc_insert_bm998 存储过程。
                    Continue For
                ElseIf cBmc1 = "001" Then                        ' Wj1_001的表已经完成以上操作！
                    Continue For
                End If

                If lCanRestor1 Then
                    ' Resume skip: tables are passed over until the logged name starts with
                    ' Wj1_<code>. After the first match the flag is cleared, so all later tables
                    ' are processed in full.
                    If Not arrRestLog(1).StartsWith(cTbName1, StringComparison.CurrentCultureIgnoreCase) Then
                        Continue For
                    End If
                    lCanRestor1 = False
                End If

                forThreadMdi.z_AddNote(vbCrLf & "为数据表 Wj1_" & cBmc1 & " 添加数据：", True)

                cSelectComm = "Select Count(*) From " & cTbName1
                Dim nRecCount1 As Integer = DatumDea_s.ExeScalar(ConnObj1, cSelectComm)

                ' Tables with no rows are skipped, so they never appear in the restart log.
                If nRecCount1 = 0 Then Continue For

                Dim nRowCount_use As Integer
                Dim nTempRowCount As Integer
                nRowCount_use = nRowCount_max
                nTempRowCount = 0 : nRowEnd_next = 1
                If arrRestLog Is Nothing OrElse cTbName1.ToUpper <> arrRestLog(1).ToUpper Then
                    nRowStart_fm = 0
                Else
                    ' On resume, x starts at the logged 0-based offset; for any other table it
                    ' starts at 0.
                    nRowStart_fm = Val(arrRestLog(2))                       ' arrRestLog(2)对应下面x循环中的上一轮x值。
                End If
                Dim x As Integer = nRowStart_fm
                ' x is a 0-based offset, and each page covers 1-based positions x+1 to
                ' x+nRowCount_use, capped at the record count. The loop ends once x+1 exceeds the
                ' count.
                Do
                    nRowEnd_next = x + 1
                    If nRowEnd_next > nRecCount1 Then Exit Do

                    ' 上一轮未截断时，nRowCount_use值逐步放大，直至nRowCount_max。
                    If nRowCount_use <> nRowCount_max AndAlso nTempRowCount = 0 Then
                        nRowCount_use = IIf(nRowCount_use + 10 < nRowCount_max, nRowCount_use + 10, nRowCount_max)
                    End If

                    nRowEnd_to = nRowEnd_next - 1 + nRowCount_use
                    If nRowEnd_to > nRecCount1 Then nRowEnd_to = nRecCount1
                    cSelectComm = DatumDea_.GetWj1SqlComm_00(nDaType1, cTbName1 _
                                                    , "*", cFilter_wj1_b, cUniquekey_fm _
                                                    , nRowEnd_next, nRowEnd_to)
                    oTable = DatumDea_s.GetTable(ConnObj1, cSelectComm, cTbName1)
                    If oTable Is Nothing Then
                        cInfor = "调用源信息库的 " & cTbName1 & " 表有误！"
                        Exit Do
                    Else
                        ' AcceptChanges marks every row Unchanged, so the Delete calls in
                        ' z_ChecFjSize only flag rows instead of removing them from the Rows
                        ' collection while it is being enumerated.
                        oTable.AcceptChanges()
                    End If

                    ' A positive result is the number of rows kept; the end position is recomputed
                    ' from it, and x later advances by the same count. Example: positions 1 to 200
                    ' cut to 37 rows give 1～37, and x becomes 37.
                    nTempRowCount = z_ChecFjSize(oTable, nMax)
                    If nTempRowCount > 0 Then
                        nRowCount_use = nTempRowCount
                        nRowEnd_to = nRowEnd_next - 1 + nRowCount_use
                    End If
                    forThreadMdi.z_AddNote("    添加数据记录：" & nRowEnd_next.ToString & "～" & nRowEnd_to.ToString, True)

                    cInfor = z_RestorToWeb(ConnObj1 _
                                            , cBfklj, oWj8RowV_tar _
                                            , cBmc1, "" _
                                            , nAccessQx0, oTable _
                                            , lIncludeFj _
                                            )
                    ' An error text ends this table's paging with x still at the start of the
                    ' failing page. A Nothing result also ends the paging, but VB compares Nothing
                    ' equal to "" in the test below, so no restart point is recorded for it.
                    If cInfor Is Nothing Then
                        Exit Do
                    ElseIf cInfor <> "" Then
                        Exit Do
                    End If

                    x = x + nRowCount_use
                Loop
                oTable = Nothing

                ' Without a restart log the whole restore stops at the first failing table. With
                ' one, the table name and the offset of the failing page are saved, and Exit Try
                ' skips all remaining tables.
                If cInfor <> "" Then
                    If arrRestLog Is Nothing Then
                        Exit For
                    Else
                        arrRestLog(1) = cTbName1
                        arrRestLog(2) = x.ToString
                        arrRestLog(3) = "0"
                        Exit Try
                    End If

                End If
            Next

        Catch ex As Exception
            ' Any exception closes the backup connection, is shown in a message box and comes back
            ' as the error text.
            If ConnObj1.State <> ConnectionState.Closed Then ConnObj1.Close()
            cInfor = ex.Message
            MessageBox.Show(cInfor, "claDatumBusi.z_RestorDataToWeb --提示")
            oTable = Nothing
        End Try

        Return cInfor

    End Function


    ''' <summary>
    ''' Keeps rows while their running total of attachment sizes stays within nSize_max; the row
    ''' that first exceeds the limit is kept, and all rows after it are deleted. Example: with sizes
    ''' 200000 and 150000 in rows 1 and 2 and a limit of 300000, the function returns 2 and removes
    ''' rows 3 onward. It returns 0 with nothing removed when the limit is never exceeded. Rows with
    ''' empty FileNames still count toward the returned index.
    ''' </summary>
    Private Shared Function z_ChecFjSize(ByVal oWj1Table As DataTable _
                                        , ByVal nSize_max As Integer) As Integer
        Dim nSizeOK0 As Integer = 0
        Dim nFjzj_totl As Integer = 0
        Dim nRecIndex As Integer = 0

        Dim cFileName1 As String
        For Each oDtRow As DataRow In oWj1Table.Rows
            If nSizeOK0 > 0 Then
                oDtRow.Delete()
            Else
                nRecIndex = nRecIndex + 1

                cFileName1 = oDtRow.Item("FileNames").Trim
                If cFileName1 = "" Then
                    Continue For
                End If
                nFjzj_totl = nFjzj_totl + modEvrerelFunc.FilenamesToWjcc(cFileName1)
                If nFjzj_totl > nSize_max Then
                    nSizeOK0 = nRecIndex
                End If
            End If
        Next

        ' AcceptChanges drops the rows flagged as deleted for good, so the caller's table then
        ' holds only the kept rows.
        If nSizeOK0 > 0 Then
            oWj1Table.AcceptChanges()
        End If

        Return nSizeOK0
    End Function

    ''' <summary>
    ''' 获取一个Wj1表的记录：
    ''' 对xxk/gz/bf/附件/+\wjzy中的Parent.wjzy,包含的多媒体文件，必须要准予实体复制！
    ''' Word/Excel类的副件，如果未启动外，要关闭后才复制；启动的，可以强行关闭，确保复制成功。
    ''' 建立一个Temp目录，并且将附件记录的表输出到该目录！
    ''' </summary>
    ''' <param name="oConnObj"></param>
    ''' <param name="cXxklj_loca"></param>
    ''' <param name="oWj8RowV0"></param>
    ''' <param name="cBmc0"></param>
    ''' <param name="cWjfl0"></param>
    ''' <param name="enXmqx0"></param>
    ''' <param name="oWj1Table0"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 这里获取的表，如果是从wj1表中获取的，则需要有wjzy/filenames字段，且Wj1_1c表获取的记录，会添加到Wj1_...c表中! 所以，Wj1表中的Rqsj/Rqsj_ymd值修改不了的，
    ''' 因为该方法不涉及Wj1表的Rqsj更新！
    ''' 
    ''' (1) 但是，wj1_...c表增加的数据，都是通过从随意调整的wj1_...表的rqsj而来的，所以，wj1_...c如果被别的表挂靠，Wj1_...c.rqsj 就改了，那它“挂靠”就了！
    ''' (2) 为了解决(1)问题，可以根据Wj1/2/7.cDataNote来挂靠，但是，Wj1/2/7.cDataNote会加到Shai_..._k表中的。
    ''' </remarks>
    Private Shared Function z_RestorToWeb(ByVal oConnObj As SqlCeConnection _
                                            , ByVal cXxklj_loca As String _
                                            , ByVal oWj8RowV0 As DataRowView _
                                            , ByVal cBmc0 As String _
                                            , ByVal cWjfl0 As String _
                                            , ByVal enXmqx0 As Integer _
                                            , ByVal oWj1Table0 As DataTable _
                                            , ByVal lIncludeFj As Boolean _
                                            ) As String

        Dim cInfor As String = ""

        ' Every call packs into a new random file name under the shared Temp folder, so repeated
        ' pages do not overwrite each other's packages.
        Dim cTargetFile As String = shaDataConllPath & "\Temp\" & System.IO.Path.GetRandomFileName & ".lihe"

        Dim nCompRate As Integer = z_OutputLih2(oConnObj, cXxklj_loca, cBmc0, oWj1Table0, cTargetFile, lIncludeFj)
        ' A count of 0 or less from packing means the copy or compression failed; any partial
        ' package is deleted and no upload is attempted.
        If nCompRate <= 0 Then
            If File.Exists(cTargetFile) Then FileSysOperation(cTargetFile, "", DatumOperDetail.DelFile, True)
            Return "z_RestorToWeb --输出‘Lihe压缩包’时有误！"
        End If

        ' The upload key joins the table code and cWjfl0 with a comma; with the empty wjfl passed
        ' from z_RestorDataToWeb, code 002 gives "002,".
        Dim cBmc_Wjfl0 As String = cBmc0 & "," & cWjfl0
        cInfor = z_UpLoadFil2(oWj8RowV0 _
                             , cBmc_Wjfl0 _
                             , cTargetFile _
                             , "LiheComp_data" _
                             , False _
                             )

        ' The local package is deleted after the upload whether it succeeded or not; the upload
        ' result is what the caller sees.
        If File.Exists(cTargetFile) Then FileSysOperation(cTargetFile, "", DatumOperDetail.DelFile, True)

        Return cInfor
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="oConnObj">oWj1Table.cBmc所在的信息库！</param>
    ''' <param name="cBmc1">oWj1Table.cBmc ，有可能是998/002/005/Noam</param>
    ''' <param name="oWj1Table">oWj1Table.cBmc所在信息库的Wj1_c类型的表！</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Private Shared Function z_OutputLih2(ByVal oConnObj As SqlCeConnection _
                                        , ByVal cXxklj_loca As String _
                                        , ByVal cBmc1 As String _
                                        , ByVal oWj1Table As DataTable _
                                        , ByVal cTargetFile As String _
                                        , ByVal lIncludeFj As Boolean _
                                        ) As String

        ' Builds a package in the folder <target>.tmp. It holds the page rows as 001.xml, a copy
        ' of each referenced attachment file named by its rqsj (only when lIncludeFj is set), and
        ' the matching Wj1_…c rows as Wj1c.xml. The folder is then compressed into cTargetFile.
        Dim cInfor As String = ""
        Dim nRecCount As Integer = 1

        Dim cNote As String = ""
        Dim cNote1 As String = ""

        Dim cTempPath As String = cTargetFile & ".tmp"
        Dim cXmlFile As String = cTempPath & "\001.xml"

        ' (1) 先输出oWj1Table到xml文件.
        Dim lNoError As Boolean = modXmlFile.TableToXml(oWj1Table, cXmlFile)
        If lNoError Then
            Dim oWj1Table1 As DataTable = Nothing
            Dim cFjwjlj_fm As String
            Dim cFjwjmc As String

            cNote1 = "    复制附件 …"
            forThreadMdi.z_AddNote(cNote1, True)

            Dim cSelInTable1 As String = ""
            For Each oDtRow0 As DataRow In oWj1Table.Rows
                ' Only rows with a non-empty filenames value have an attachment; the file and the
                ' Wj1_…c lookup both use the row's rqsj as the name.
                If oDtRow0.Item("filenames").ToString.Length <= 0 Then Continue For
                cFjwjmc = oDtRow0!rqsj.Trim

                If lIncludeFj Then
                    ' (2) 复制附件文件到临时文件夹中去.
                    cFjwjlj_fm = modBmc_Xmml.BmcToLjwjPath(cXxklj_loca, cBmc1) & "\" & cFjwjmc
                    cInfor = modFileSystem.FileSysOperation(cFjwjlj_fm, cTempPath & "\" & cFjwjmc _
                                                                        , DatumOperDetail.CopyFile, True)
                    ' The first failed file copy stops collecting. The message is then shown, and
                    ' 0 is returned in place of a package.
                    If cInfor.Length > 0 Then cNote = cInfor : Exit For
                End If

                ' Builds a quoted, comma-separated list of rqsj values with quotes doubled, ready
                ' for the IN clause in z_GetWj1c, for example '2020a','2020b'.
                If cSelInTable1 = "" Then
                    cSelInTable1 = "'" & cFjwjmc.Replace("'", "''") & "'"
                Else
                    cSelInTable1 = cSelInTable1 & ",'" & cFjwjmc.Replace("'", "''") & "'"
                End If
            Next

            ' (3) 输出附件文本记录.
            If cNote = "" AndAlso cSelInTable1 <> "" Then
                oWj1Table1 = z_GetWj1c(oConnObj, cBmc1 _
                                        , cSelInTable1 _
                                        , 0)
            End If

            ' Wj1c.xml is written only when matching text rows exist, so a package can hold just
            ' 001.xml and attachment files.
            If oWj1Table1 IsNot Nothing AndAlso oWj1Table1.Rows.Count > 0 Then
                Dim cXmlFile2 As String = cTempPath & "\Wj1c.xml"
                modXmlFile.TableToXml(oWj1Table1, cXmlFile2)
            End If
        End If

        '(4) 将临时文件夹压缩为lihe压缩包.
        If cNote = "" Then
            Dim cErro As String = ""
            ' On success the return value is whatever Compress returns for the temp folder's
            ' files, including subfolders; the caller treats any value of 0 or less as failure.
            nRecCount = Compress(cTargetFile, cTempPath & "\*.*" _
                                            , IO.SearchOption.AllDirectories, cErro)
        Else
            MessageBox.Show(cNote, "提示" _
                            , MessageBoxButtons.OK, MessageBoxIcon.Error)
            nRecCount = 0
        End If

        '(5)
        FileSysOperation(cTempPath, "", DatumOperDetail.DelPath, True)

        Return nRecCount
    End Function

    Private Shared Function z_GetWj1c(ByVal oConnObj As SqlCeConnection _
                                     , ByVal cBmc As String _
                                     , ByVal cRqsj_IN As String _
                                     , ByVal cRecCount_o As Integer) As DataTable
        Dim cComm As String
        ' Reads rows from the Wj1_<code>c table whose rqsj_1c is in the caller's list. The list
        ' must already be quoted and escaped, because it is inserted into the SQL text as it is.
        Dim cTbName As String = "Wj1_" & cBmc & "c"
        cComm = "Select * From " & cTbName _
                & " Where rqsj_1c IN (" & cRqsj_IN & ")"

        Dim oTable As DataTable = DatumDea_s.GetTable(oConnObj, cComm, cTbName)
        Dim cNote1 As String
        Dim cRecCount As Integer
        If Not oTable Is Nothing Then
            ' The progress note counts on from the offset cRecCount_o: offset 0 with 5 rows prints
            ' 1 ～ 5. The table is returned even when it is empty, or Nothing when the read failed.
            cRecCount = cRecCount_o + oTable.Rows.Count
            cNote1 = "    提取附件文本：" & (cRecCount_o + 1).ToString & " ～ " & cRecCount.ToString
            forThreadMdi.z_AddNote(cNote1, True)
        End If
        Return oTable

    End Function
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="oWj8RowV_tar">目标数据库</param>
    ''' <param name="cBfklj">备份库所在的库路径！存储附件的路径为[\Slwl_fj]</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_RestorFj(ByVal oWj8RowV_tar As DataRowView _
                                        , ByVal cBfklj As String _
                                        , ByVal arrRestLog() As String _
                                        ) As String
        Dim cInfor As String = ""

        Dim cXxkMM1 As String = z_GetXxkMM(oWj8RowV_tar)
        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV_tar)

        Const cFjmlName As String = "Slwl_fj"
        Dim cFjlj_bfk As String = cBfklj & "\" & cFjmlName
        Dim cFjlj_tar As String = xxklj.cXxkPath & "\" & cFjmlName
        Dim cXxklj_tar As Object = oWj8RowV_tar!xxklj.Trim

        '恢复附件文件夹中的文件.
        If xxklj.cUrlDatumFile = "" Then
            forThreadMdi.z_AddNote(vbCrLf & "清空目标信息库的附件文件夹 ...", True)
            DeleFjFolder(oWj8RowV_tar)

            forThreadMdi.z_AddNote(vbCrLf & "复制附件 ...", True)
            If Directory.Exists(cFjlj_bfk) Then
                cInfor = FileSysOperation(cFjlj_bfk, cFjlj_tar, DatumOperDetail.CopyPath, True)
            End If
            Return cInfor
        Else
            Return cInfor
        End If

    End Function

    Private Shared Function z_GetRestLogFile2(ByVal oWj8RowV As DataRowView) As String
        ' One restore log file per library, keyed by xxkbh: xxkbh 12 gives
        ' PriPara\RestLog_12_fj.txt under the shared data path.
        Return shaDataConllPath & "\PriPara\RestLog_" & oWj8RowV.Item("xxkbh").ToString & "_fj.txt"
    End Function

    ''' <summary>
    ''' 获取xxm所在信息库的wj1_xxm 表的最大编号
    ''' (1) 因为Wj1_...zdbh值可能断号，所以不能通过该列最大值+1作为待获取的zdbh值，需要在获取后检查是否可用！
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxZdbh(ByVal oWj8RowV As DataRowView _
                                    , ByVal cBmc As String _
                                    ) As Integer

        Dim cTbName As String = "wj1_" & cBmc
        Dim cFdName1 As String = modSxAutoValue.AutoValSxZd(modSxAutoValue.enuAutoValueSx.Zdbh, Nothing)
        Dim cComm1 As String
        ' The query takes the top row of the field chosen by AutoValSxZd in descending order, so
        ' the scalar is the largest stored value. The top-N syntax comes from the library's
        ' DaType_n.
        Dim cZdbh1 As String = DatumDea_.GetTopSqlComm(oWj8RowV.Item("DaType_n"), 1)
        cComm1 = "Select " & cZdbh1 & " " & cFdName1 & " From " & cTbName _
                    & " Order by " & cFdName1 & " Desc"
        ' The row view's user name and password are swapped for a fixed administrative pair only
        ' for the GetXmTbScalar call and restored right after. AcceptChanges then leaves the row
        ' unmodified.
        Dim cYhName_c As String = oWj8RowV.Item("YhName").Trim
        Dim cAccessMm_c As String = oWj8RowV.Item("AccessMm").Trim
        oWj8RowV.Item("YhName") = "sysadmin"
        oWj8RowV.Item("AccessMm") = "<ACCESS_PASSWORD>"
        Dim nMaxZdbh As Integer = GetXmTbScalar(oWj8RowV, cComm1)
        oWj8RowV.Item("YhName") = cYhName_c
        oWj8RowV.Item("AccessMm") = cAccessMm_c
        oWj8RowV.Row.AcceptChanges()

        Return nMaxZdbh

    End Function

    ''' <summary>
    ''' 获取信息库管理用户在Wj7访问“工作区”的信息、表Wj1_xxm的管理权限.
    ''' </summary>
    ''' <param name="oWj8RowV">xxm所在信息库的属性字典.</param>
    ''' <param name="cBmc">要检测的表编码</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetXmQx(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As XxkAccessQx
        Dim enQxlb03 As XxkAccessQx

        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cAccessMm1 As String = z_GetXxkMM(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As dllEvrerel_cj.DatumBusin.DatumBusin
        ' Each permission or query helper below follows the same pattern: a DatumBusin is built
        ' from the library's cUrlDatumFile part, then DatumDealOper is called with the library
        ' password, the connection string, an argument and an operation code. GetXmQx passes the
        ' table code with CheckQx.
        oDtBusiness = New dllEvrerel_cj.DatumBusin.DatumBusin(xxklj.cUrlDatumFile)

        enQxlb03 = oDtBusiness.DatumDealOper(cAccessMm1, cConnPara_jh, cBmc _
                                        , DatumOperDetail.CheckQx)
        Return enQxlb03

    End Function

    ''' <summary>
    ''' 获取信息库管理用户在Wj7访问“工作区”的信息、表Wj1_xxm的管理权限.
    ''' </summary>
    ''' <param name="oWj8RowV">xxm所在信息库的属性字典.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetXxkQx(ByVal oWj8RowV As DataRowView) As XxkAccessQx
        Dim enQxlb03 As XxkAccessQx

        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cAccessMm1 As String = z_GetXxkMM(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As dllEvrerel_cj.DatumBusin.DatumBusin
        oDtBusiness = New dllEvrerel_cj.DatumBusin.DatumBusin(xxklj.cUrlDatumFile)

        ' The library-wide check passes an empty argument with Allow_xxkAccess; z_UpdateQx calls
        ' this function before and after its credential swap.
        enQxlb03 = oDtBusiness.DatumDealOper(cAccessMm1, cConnPara_jh, "" _
                                        , DatumOperDetail.Allow_xxkAccess)
        Return enQxlb03

    End Function

    ''' <summary>
    ''' 获取信息库管理用户在Wj7访问“工作区”的信息、表Wj1_xxm的管理权限.
    ''' </summary>
    ''' <param name="oWj8RowV">xxm所在信息库的属性字典.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetGroupId(ByVal oWj8RowV As DataRowView) As String
        Dim cGroupId As String

        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cAccessMm1 As String = z_GetXxkMM(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As dllEvrerel_cj.DatumBusin.DatumBusin
        oDtBusiness = New dllEvrerel_cj.DatumBusin.DatumBusin(xxklj.cUrlDatumFile)

        ' Same call pattern with Get_wj7_GroupId; under Option Strict Off the result of
        ' DatumDealOper is converted to the returned String.
        cGroupId = oDtBusiness.DatumDealOper(cAccessMm1, cConnPara_jh, "" _
                                        , DatumOperDetail.Get_wj7_GroupId)
        Return cGroupId

    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBmc">‘Null_Null’，表示可以访问所有表；其他是指定编码的一个表。</param>
    ''' <param name="cSbm">如果为“Null_Null”，则表示不需要字段控制；否则为指定的字段列表！</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSoftZchm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String _
                                       , ByVal cSbm As String _
                                       ) As String
        Dim cInfor As String

        Dim cAccessMm1 As String = z_GetXxkMM(oWj8RowV)
        Dim xxklj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)
        Dim oDtBusiness As dllEvrerel_cj.DatumBusin.DatumBusin
        oDtBusiness = New dllEvrerel_cj.DatumBusin.DatumBusin(xxklj.cUrlDatumFile)

        Dim cBmc_Sbm As String
        ' The table code and the field list travel as one argument separated by "~,~"; for example
        ' "Null_Null~,~Null_Null" asks for all tables with no field control.
        cBmc_Sbm = cBmc & "~,~" & cSbm
        cInfor = oDtBusiness.DatumDealOper(cAccessMm1, cConnPara_jh, cBmc_Sbm _
                                            , DatumOperDetail.SetSoftZchm)
        Return cInfor

    End Function

    Private Structure struLjwjJ
        Dim cBmc, cRqsj, cFileName As String
    End Structure

    ''' <summary>
    ''' Filled by SplitXxkLj from a wj8 row. cXxkPath is the local folder that holds Slwl_fj, and
    ''' cUrlDatumFile is the part z_RestorFj tests for empty and the DatumBusin constructor
    ''' receives.
    ''' </summary>
    Private Structure struXxkLj
        Dim cXxkPath As String
        Dim cUrlDatumFile As String
        Dim cUrl As String
    End Structure

End Class
