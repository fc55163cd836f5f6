' Deletes file-set records and their attachment folders, and adds single records, for the category
' tables named "wj1_" plus a category code. The delete routines walk the rows in order, remove
' each row's attachment folder through FjOperate1, and collect Delete statements into batches that
' ChangeTable runs once a batch fills, then once more for the remainder. Rows whose folder cannot
' be removed are skipped, so their database rows stay. The add routines insert one row; when that
' fails, the caller or a saved choice decides whether to skip, replace, rename or stop.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums

Partial Public Class claDatumBusi

    ''' <summary>
    ''' Statements accumulate in arrSql across rows and are only executed when the batch is full or
    ''' the loop ends, so a database error here returns at once and the remaining rows are neither
    ''' deleted nor have their folders touched.
    ''' </summary>
    Public Shared Function Wj1Delete_o(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal oWaitMess As System.Windows.Forms.Label) As String
        Dim cErr As String = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If

        Dim cTbName As String = ""
        Dim cBmc As String = ""     '记录的类别编号
        Dim cBmc_c As String = ""   '次级类别编号
        Dim cRqsj As String

        Dim cLjwjJ As String
        Dim cErrFj As String        '删除附件文件夹的错误信息
        Dim cErrDel As String       '删除记录的错误信息
        Dim cErrEnd As String       '最后一批删除记录的错误信息

        Dim cRowIndex As Integer         '数据元素的索引号

        Dim arrSql() As String = Nothing  '保留SQL的数组
        Dim asql_num As Integer = 0      '放置数据元素的索引号
        Dim asql_num_j As Integer = 99   '放置数据元素索引号的极限

        Dim nDelIndex1 As Integer = 1 '预备开始删除的索引号

        ' cBmc and cBmc_c carry over between rows, so the Wj5 lookup only runs when the category
        ' changes from the previous row; unsorted input just causes more lookups.
        cRowIndex = 0
        '查找文件集
        For Each oWj1Row As DataRow In oWj1Table.Rows
            cRowIndex = cRowIndex + 1
            cRqsj = oWj1Row("rqsj").ToString.Trim

            If cBmc <> oWj1Row("bmc").ToString.Trim Then

                cBmc = oWj1Row("bmc").ToString.Trim
                '获取本级目录的Wj5记录
                Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc)
                If Not oWj5RowV Is Nothing AndAlso oWj5RowV("bmc_c").ToString.Trim <> "" Then '获取次级目录的编号
                    cBmc_c = oWj5RowV("bmc_c").ToString.Trim
                Else
                    cBmc_c = ""
                End If

            End If
            '删除附件文件夹 ============
            ShowMess("删除记录的附件文件夹 " & cRowIndex.ToString & " ", oWaitMess)
            cLjwjJ = claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            cErrFj = claDatumBusi.FjOperate1(oWj8RowV, cLjwjJ, "", DatumOperDetail.删除附件文件夹)
            ' A failed folder removal skips the row's Delete statements, keeping the record so its
            ' folder can be removed again later.
            If cErrFj <> "" Then
                cErr = cErr + vbNewLine + cErrFj
                Continue For
            End If
            '========================

            If cBmc_c <> "" Then
                cTbName = "wj1_" + cBmc_c
                ReDim Preserve arrSql(asql_num)
                arrSql(asql_num) = "Delete From " + cTbName + " Where rqsj_p='" + cRqsj.Replace("'", "''") + "' AND bmc_p='" + cBmc.Replace("'", "''") + "'"
                asql_num = asql_num + 1
            End If

            cTbName = "wj1_" + cBmc
            ReDim Preserve arrSql(asql_num)
            arrSql(asql_num) = "Delete From " + cTbName + " Where rqsj='" + cRqsj.Replace("'", "''") + "'"
            ' asql_num is only advanced while below 99, so a batch is flushed as soon as it holds
            ' 100 statements; for example, 99 queued statements plus this one makes 100 and
            ' triggers ChangeTable.
            If asql_num < asql_num_j Then
                asql_num = asql_num + 1
            Else
                ShowMess("删除记录 " + nDelIndex1.ToString + "～" + cRowIndex.ToString + " ", oWaitMess)
                ' nDelIndex1 marks the first row of the next batch, so progress reads like "1～60"
                ' and then "61～…".
                nDelIndex1 = cRowIndex + 1
                cErrDel = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.修改记录)
                If cErrDel <> "" Then
                    cErr = cErr + vbNewLine + cErrDel
                    Return cErr
                End If
                arrSql = Nothing
                asql_num = 0
            End If

        Next

        ' Runs any leftover statements; arrSql is Nothing after a flush, so nothing is run twice.
        If Not arrSql Is Nothing AndAlso arrSql.Length > 0 Then
            ShowMess("删除记录 " + nDelIndex1.ToString + "～" + cRowIndex.ToString + " ", oWaitMess)
            cErrEnd = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.修改记录)
            If cErrEnd <> "" Then
                cErr = cErr + vbNewLine + cErrEnd
            End If

        End If
        Return cErr

    End Function

    ''' <summary>
    ''' The view is re-sorted by bmc unless it already is, so rows of one category are contiguous
    ''' and each batch names a single table.
    ''' </summary>
    Public Shared Function Wj1DelFromTb(ByVal oWj8RowV As DataRowView, ByVal oWj1View As DataView, ByVal oWaitMess As System.Windows.Forms.Label) As String
        Dim cErr As String = ""
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return ""
        End If

        Dim oWj1View_a As DataView
        If oWj1View.Sort.ToUpper = "BMC" Then
            oWj1View_a = oWj1View
        Else
            oWj1View_a = CreaTbView(oWj1View.Table, "bmc")
        End If

        Dim cBmc As String = ""     '记录的类别编号
        Dim cBmc_c As String = ""   '次级类别编号
        Dim cRqsj As String
        Dim cRqsjIn As String = ""

        Dim cLjwjJ As String
        Dim cErrFj As String        '删除附件文件夹的错误信息

        Dim cRowIndex As Integer         '数据元素的索引号

        Dim cDelNum As Integer = 0

        Dim cLjwjJ_In As String = ""
        Dim cRqsj_In As String = ""

        '查找文件集 Wj1Table
        ShowMess("删除记录 … ", oWaitMess)
        cRowIndex = 0
        ' Each batch holds at most 50 dates of one category, and cRowIndex counts the rows already
        ' sent so the progress text in Wj1DelFromRqsj_in shows running ranges.
        For Each oWj1Row_i As DataRowView In oWj1View_a
            ' The pending batch is flushed before cBmc and cBmc_c are replaced, because
            ' Wj1DelFromRqsj_in must build its table names from the category the queued dates
            ' belong to.
            If cBmc <> oWj1Row_i("bmc").Trim Then
                If cDelNum > 0 Then
                    cErr = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsj_In, cBmc_c, cRowIndex, cDelNum, oWaitMess)
                    cRqsjIn = ""
                    cRqsj_In = ""
                    cRowIndex = cRowIndex + cDelNum
                    cDelNum = 0
                    If cErr <> "" Then
                        Exit For
                    End If
                End If

                cBmc = oWj1Row_i("bmc").Trim
                '获取本级目录的Wj5记录
                Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc)
                ' Unlike the _o routines, a Wj5 row with an empty bmc_c also lands here, which
                ' still yields an empty cBmc_c.
                If Not oWj5RowV Is Nothing Then '获取次级目录的编号
                    cBmc_c = oWj5RowV("bmc_c").ToString.Trim
                Else
                    cBmc_c = ""
                End If

            End If

            cRqsj = oWj1Row_i("rqsj").ToString.Trim
            cLjwjJ = claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, cRqsj)
            '删除附件文件夹 ============
            cErrFj = claDatumBusi.FjOperate1(oWj8RowV, cLjwjJ, "", DatumOperDetail.删除附件文件夹, False)
            ' Folder failures are collected instead of returned, and the row is left out of both
            ' date lists so its record survives.
            If cErrFj <> "" Then
                cLjwjJ_In = cLjwjJ_In + cLjwjJ + vbNewLine
                Continue For
            End If
            '========================

            If oWj1Row_i("filenames") <> "" Then
                If cRqsj_In = "" Then
                    cRqsj_In = "'" + cRqsj.Replace("'", "''") + "'"
                Else
                    cRqsj_In = cRqsj_In + ",'" + cRqsj.Replace("'", "''") + "'"
                End If
            End If

            If cRqsjIn = "" Then
                cRqsjIn = "'" + cRqsj.Replace("'", "''") + "'"
            Else
                cRqsjIn = cRqsjIn + ",'" + cRqsj.Replace("'", "''") + "'"
            End If
            cDelNum = cDelNum + 1
            ' With 50 dates the batch is sent; for example, the 120th row of one category triggers
            ' the third batch while the 121st starts a new one.
            If cDelNum >= 50 Then
                cErr = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsj_In, cBmc_c, cRowIndex, cDelNum, oWaitMess)
                cRqsjIn = ""
                cRqsj_In = ""
                cRowIndex = cRowIndex + cDelNum
                cDelNum = 0
                If cErr <> "" Then
                    Exit For
                End If
            End If

        Next

        ' Any error from an earlier batch has already ended the loop with cDelNum reset, so this
        ' final call only runs for rows queued after the last flush.
        If cDelNum > 0 Then
            cErr = Wj1DelFromRqsj_in(oWj8RowV, cBmc, cRqsjIn, cRqsj_In, cBmc_c, cRowIndex, cDelNum, oWaitMess)
        End If

        ' Folder failures are reported only when every database delete succeeded.
        If cErr = "" AndAlso cLjwjJ_In <> "" Then
            Dim cMess As String = "以下附件文件夹删除有误，可能有文件正被占用，需重新删除该记录：" & vbNewLine & cLjwjJ_In
            Dim oMess As New dllEvrerel_cj2.forCommMess("提示", cMess, 1)
        End If

        Return cErr

    End Function
    '
    Private Shared Function Wj1DelFromRqsj_in(ByVal oWj8RowV As DataRowView, ByVal cBmc As String,
                                              ByVal cRqsj_IN As String, ByVal cWj1cRqsj_IN As String, ByVal cBmc_c As String,
                                              ByVal nDelNum_old As Integer, ByVal nDelNum_cur As Integer, ByVal oWaitMess As System.Windows.Forms.Label) As String
        ' cRqsj_IN and cWj1cRqsj_IN are ready-made, quoted and comma-separated date lists;
        ' nDelNum_old and nDelNum_cur only feed the progress text, e.g. 50 and 20 give "51～70".
        Dim cErr As String = ""

        Dim arrSql() As String = Nothing  '保留SQL的数组
        Dim asql_num As Integer = 0      '放置数据元素的索引号

        Dim cWj1TName As String
        ShowMess("删除记录 " + (nDelNum_old + 1).ToString + "～" + (nDelNum_old + nDelNum_cur).ToString + " ", oWaitMess)

        ' An empty date list means there is nothing to delete, and ChangeTable is not called.
        If cRqsj_IN = "" Then
            Return ""
        End If
        'Delete Wj1_
        cWj1TName = "Wj1_" + cBmc
        ReDim Preserve arrSql(asql_num)
        arrSql(asql_num) = "Delete From " + cWj1TName + " Where rqsj IN (" + cRqsj_IN + ")"
        asql_num = asql_num + 1

        ' For category "A1" with sub-category "B2", the batch can hold deletes on Wj1_A1, Wj1_A1c
        ' and Wj1_B2, all sent in one ChangeTable call.
        If cWj1cRqsj_IN <> "" Then
            '删除 Wj1_*c
            cWj1TName = "Wj1_" + cBmc + "c"
            ReDim Preserve arrSql(asql_num)
            arrSql(asql_num) = "Delete From " + cWj1TName + " Where rqsj_1c IN (" + cWj1cRqsj_IN + ")"
            asql_num = asql_num + 1
        End If

        If cBmc_c <> "" Then
            '删除 Wj1_*_c 表中的数据
            cWj1TName = "Wj1_" + cBmc_c
            ReDim Preserve arrSql(asql_num)
            arrSql(asql_num) = "Delete From " + cWj1TName + " Where rqsj_p IN (" + cRqsj_IN + ") AND bmc_p='" + cBmc.Replace("'", "''") + "'"
            asql_num = asql_num + 1
        End If
        '=====================================================

        cErr = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.修改记录)

        Return cErr
    End Function

    ''' <summary>
    ''' Unlike Wj1DelFromTb, folders are only removed for rows with attachment names, and the
    ''' folders removed successfully are kept in arrDelFile until their batch commits.
    ''' </summary>
    Public Shared Function Wj1DelFromTb_o(ByVal oWj8RowV As DataRowView, ByVal oWj1Table As DataTable, ByVal oWaitMess As System.Windows.Forms.Label) As String

        Dim cErr As String = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If

        Dim cTbName As String = ""
        Dim cBmc As String = ""     '记录的类别编号
        Dim cBmc_c As String = ""   '次级类别编号
        Dim cRqsj As String

        Dim cLjwjJ As String
        Dim cErrFj As String        '删除附件文件夹的错误信息
        Dim cErrDel As String       '删除记录的错误信息
        Dim cErrEnd As String       '最后一批删除记录的错误信息

        Dim cRowIndex As Integer         '数据元素的索引号

        Dim arrSql() As String = Nothing  '保留SQL的数组
        Dim asql_num As Integer = 0      '放置数据元素的索引号
        ' The check after each increment flushes once asql_num reaches 100, which can be 101 when
        ' a child delete and the parent delete are added in the same row.
        Dim asql_num_j As Integer = 100   '放置数据元素索引号的极限
        Dim arrDelFile() As String = Nothing  '已成功删除的附件文件夹

        Dim nDelIndex1 As Integer = 1 '预备开始删除的索引号

        cRowIndex = 0
        '查找文件集
        For Each oWj1Row As DataRow In oWj1Table.Rows
            cRowIndex = cRowIndex + 1
            cRqsj = oWj1Row("rqsj").ToString.Trim

            If cBmc <> oWj1Row("bmc").Trim Then

                cBmc = oWj1Row("bmc").Trim
                '获取本级目录的Wj5记录
                Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc)
                If Not oWj5RowV Is Nothing AndAlso oWj5RowV("bmc_c").ToString.Trim <> "" Then '获取次级目录的编号
                    cBmc_c = oWj5RowV("bmc_c").ToString.Trim
                Else
                    cBmc_c = ""
                End If

            End If
            '删除附件文件夹 ============
            If oWj1Row("filenames") <> "" Then
                ShowMess("删除记录的附件文件夹 " + cRowIndex.ToString + " ", oWaitMess)
                cLjwjJ = claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, cRqsj)
                cErrFj = claDatumBusi.FjOperate1(oWj8RowV, cLjwjJ, "", DatumOperDetail.删除附件文件夹, False)
                ' Successful folders are remembered so Wj1cOperBatch can process them only after
                ' the matching database deletes succeed.
                If cErrFj = "" Then
                    Dim nIndex As Integer
                    If arrDelFile Is Nothing Then
                        nIndex = 0
                    Else
                        nIndex = arrDelFile.Length
                    End If

                    ReDim Preserve arrDelFile(nIndex)
                    arrDelFile(nIndex) = cLjwjJ

                Else
                    cErr = cErr + vbNewLine + cErrFj
                    Continue For
                End If
            End If

            '========================

            If cBmc_c <> "" Then
                cTbName = "wj1_" + cBmc_c
                ReDim Preserve arrSql(asql_num)
                arrSql(asql_num) = "Delete From " + cTbName + " Where rqsj_p='" + cRqsj.Replace("'", "''") + "' AND bmc_p='" + cBmc.Replace("'", "''") + "'"
                asql_num = asql_num + 1
            End If


            cTbName = "wj1_" + cBmc
            ReDim Preserve arrSql(asql_num)
            arrSql(asql_num) = "Delete From " + cTbName + " Where rqsj='" + cRqsj.Replace("'", "''") + "'"
            asql_num = asql_num + 1
            If asql_num >= asql_num_j Then
                ShowMess("删除记录 " + nDelIndex1.ToString + "～" + cRowIndex.ToString + " ", oWaitMess)
                nDelIndex1 = cRowIndex + 1
                cErrDel = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.修改记录)
                ' arrDelFile is cleared together with arrSql, so each folder list goes to
                ' Wj1cOperBatch with the batch that deleted its rows.
                If cErrDel = "" Then
                    If Not arrDelFile Is Nothing Then
                        Wj1cOperBatch(oWj8RowV, arrDelFile, DatumOperDetail.删除附件文件夹)
                    End If

                Else
                    cErr = cErr & vbNewLine & cErrDel
                    Return cErr
                End If
                arrSql = Nothing
                arrDelFile = Nothing
                asql_num = 0
            End If

        Next

        If Not arrSql Is Nothing AndAlso arrSql.Length > 0 Then
            ShowMess("删除记录 " + nDelIndex1.ToString + "～" + cRowIndex.ToString + " ", oWaitMess)
            cErrEnd = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.修改记录)
            If cErrEnd = "" Then
                If Not arrDelFile Is Nothing Then
                    Wj1cOperBatch(oWj8RowV, arrDelFile, DatumOperDetail.删除附件文件夹)
                End If
            Else
                cErr = cErr & vbNewLine & cErrEnd
            End If
        End If
        Return cErr
    End Function

    ''' <summary>
    ''' Groups the bmc-sorted rows into chunks of comma-separated quoted dates, one table row per
    ''' chunk, with Bmc, the count in RqsjNum and the sorted position of the chunk's first row in
    ''' IndexStar.
    ''' </summary>
    Private Shared Function z_GetRqsjIn(ByVal oWj1View As System.Data.DataView) As DataTable
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then
            Return Nothing
        End If

        Dim oWj1View_a As DataView
        oWj1View_a = CreaTbView(oWj1View.Table, "bmc")

        Dim nIndex As Integer
        Dim oRqsjIn As DataTable '要删除的记录
        Dim oCoulum As DataColumn
        Dim oRowi As DataRow

        oRqsjIn = New DataTable
        oCoulum = New DataColumn("Bmc", GetType(String))
        oRqsjIn.Columns.Add(oCoulum)
        oCoulum = New DataColumn("RqsjIn", GetType(String))
        oRqsjIn.Columns.Add(oCoulum)
        oCoulum = New DataColumn("RqsjNum", GetType(Integer))
        oRqsjIn.Columns.Add(oCoulum)
        oCoulum = New DataColumn("IndexStar", GetType(Integer))
        oRqsjIn.Columns.Add(oCoulum)
        nIndex = -1
        '查找文件集 Wj1Table
        For Each oWj1Row_i As DataRowView In oWj1View_a
            ' nIndex advances before the skip checks, so IndexStar counts skipped rows as well.
            nIndex = nIndex + 1
            ' Rows whose z_CheckWjnrQx result is 2 or more, or whose wjzy holds any value, are
            ' left out of every chunk.
            If z_CheckWjnrQx(oWj1Row_i.Row, False) >= 2 Then
                Continue For
            End If
            If Not oWj1Row_i("wjzy") Is DBNull.Value Then
                Continue For
            End If

            Dim nRowsCount As Integer

            nRowsCount = oRqsjIn.Rows.Count
            ' A new chunk starts on the first row, on a category change, or once the last chunk
            ' already has more than 100 dates, so a chunk can reach 101.
            If nRowsCount = 0 _
             OrElse oRqsjIn.Rows(nRowsCount - 1)("RqsjNum") > 100 _
             OrElse oRqsjIn.Rows(nRowsCount - 1)("Bmc") <> oWj1Row_i("bmc") Then
                oRowi = oRqsjIn.NewRow
                oRqsjIn.Rows.Add(oRowi)
                oRowi("IndexStar") = nIndex
                oRowi("RqsjNum") = 1
                oRowi("RqsjIn") = "'" + oWj1Row_i("rqsj").Trim + "'"
            Else
                oRowi = oRqsjIn.Rows(nRowsCount - 1)
                oRowi("RqsjNum") += 1
                oRowi("RqsjIn") += ",'" + oWj1Row_i("rqsj").Trim + "'"
            End If
            oRowi("Bmc") = oWj1Row_i("bmc").Trim
        Next

        ' AcceptChanges leaves every chunk row in the Unchanged state.
        oRqsjIn.AcceptChanges()

        Return oRqsjIn
    End Function

    ''' <summary>
    ''' Finds the child rows in the sub-category table that point to this parent by date and
    ''' category, and passes each to Wj1Delete; the count returned is the number of rows found,
    ''' whatever Wj1Delete returns.
    ''' </summary>
    Private Shared Function Wj1DelChi(ByVal cBmc_c As String, ByVal cBmc_p As String, ByVal cRqsj_p As String, ByVal oWj8RowV As DataRowView) As Integer
        Dim nNum As Integer = 0

        Dim cSql As String
        Dim cTbName As String = "wj1_" + cBmc_c


        cSql = "Select bmc, rqsj, rqsj_p, filenames From " & cTbName & " Where rqsj_p='" & cRqsj_p.Replace("'", "''") & "' AND bmc_p='" & cBmc_p.Replace("'", "''") & "'"
        Dim oWj1_cTable As DataTable = GetXxkTable(cTbName, oWj8RowV, cSql)
        If oWj1_cTable Is Nothing OrElse oWj1_cTable.Rows.Count <= 0 Then
            Return 0
        End If

        For Each oWj1_cRow As DataRow In oWj1_cTable.Rows
            nNum = nNum + 1
            Wj1Delete(oWj1_cRow, oWj8RowV)
        Next

        Return nNum
    End Function


    ''' <summary>
    ''' Returns 1 when the row ends up added, 0 when the user skips it, -1 when the retry fails and
    ''' -2 for choice 4; nOperate is ByRef so a remembered choice applies to later calls without
    ''' asking again.
    ''' </summary>
    Public Shared Function Wj1AddJl(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, ByVal cRqsj_new As String, ByRef nOperate As Integer) As Integer

        Dim nSele As Integer           '用户选择的处理方式
        ' Any failure of this first insert is treated as the record already existing.
        Dim nAdd As Integer = Wj1AddJl(oWj8RowV, oWj1Row)
        If nAdd > 0 Then
            Return 1
        End If

        '记录已存在，询问处理方式
        If nOperate = 0 Then
            Dim oFilesOu3 As New forFilesOu3(oWj1Row("rqsj").ToString.Trim)
            oFilesOu3.ShowDialog()
            nSele = oFilesOu3.z_GetSeleVal()
            If oFilesOu3.CjCheckBox1.Checked Then
                nOperate = nSele
            End If
            oFilesOu3.Dispose()
        Else
            nSele = nOperate
        End If

        Select Case nSele
            Case 1
                Return 0
            Case 2
                ' Choice 2 deletes the stored record with this row's key, then inserts the row
                ' again.
                Wj1Delete(oWj1Row, oWj8RowV)
                nAdd = Wj1AddJl(oWj8RowV, oWj1Row)
            Case 3
                ' Choice 3 changes the caller's row itself, so the new date stays in oWj1Row after
                ' the call.
                oWj1Row("rqsj") = cRqsj_new
                nAdd = Wj1AddJl(oWj8RowV, oWj1Row)
            Case 4
                ' Choice 4 is always stored, so later calls in the same run return -2 without
                ' showing the dialog.
                nOperate = nSele
                Return -2
        End Select

        ' A choice outside 1 to 4 leaves nAdd from the first failed insert, which also ends here
        ' as -1.
        If nAdd <= 0 Then
            Return -1
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Builds an Insert plus up to two parameterised Updates and runs them together in one
    ''' ChangeTable call; returns 1 on success and -1001 on any error.
    ''' </summary>
    Public Shared Function Wj1AddJl(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow) As Integer

        Dim arrSql() As String = Nothing
        Dim arrData() As String = Nothing
        Dim nAdd As Integer = 0
        Dim nIndex As Integer = 0
        ' The target table comes from the row's own bmc, so rows of different categories go to
        ' different tables.
        Dim cTbName As String = "wj1_" + oWj1Row("bmc").ToString.Trim
        Dim cRqsj As String = oWj1Row("rqsj").ToString.Trim
        Dim cErr As String

        ReDim Preserve arrSql(nIndex)
        ReDim Preserve arrData(nIndex)

        ' The ",wjzy,filenames," list is passed to InsertFdValExpe, and those two fields are then
        ' written by the Updates below; arrData runs in parallel with arrSql, and this first entry
        ' gets the "--NO--NO" marker instead of a bound value.
        arrSql(nIndex) = "Insert Into " + cTbName + " " + DataBase.InsertFdValExpe(oWj1Row, ",wjzy,filenames,")
        arrData(nIndex) = "--NO--NO"
        nIndex = nIndex + 1

        ' Each Update is added only when its field is non-empty, and it finds the new row by the
        ' trimmed rqsj.
        If oWj1Row("wjzy") <> "" Then
            ReDim Preserve arrSql(nIndex)
            ReDim Preserve arrData(nIndex)
            ' The value is bound through the ? placeholder from arrData at the same index, while
            ' the date is embedded with its quotes doubled.
            arrSql(nIndex) = "Update " + cTbName + " Set wjzy= ? Where rqsj='" + cRqsj.Replace("'", "''") + "'"
            arrData(nIndex) = oWj1Row("wjzy")
            nIndex = nIndex + 1
        End If

        If oWj1Row("filenames") <> "" Then
            ReDim Preserve arrSql(nIndex)
            ReDim Preserve arrData(nIndex)
            arrSql(nIndex) = "Update " + cTbName + " Set filenames= ? Where rqsj='" + cRqsj.Replace("'", "''") + "'"
            arrData(nIndex) = oWj1Row("filenames")
            nIndex = nIndex + 1
        End If


        cErr = ChangeTable(oWj8RowV, arrSql, arrData, DatumOperDetail.修改记录)
        If cErr = "" Then
            nAdd = 1
        Else
            nAdd = -1001
        End If

        Return nAdd
    End Function

End Class
