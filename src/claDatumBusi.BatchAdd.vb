' Writes file-list records into the per-category tables wj1_<bmc> and their companion text tables
' wj1_<bmc>c by building SQL statements in growing string arrays and sending them in chunks
' through ChangeTable or ChangeTabl_every. arrSql and arrPars stay index-aligned: each Insert
' carries the "--NO--NO" marker, and each follow-up Update carries the long column value bound to
' its "?" placeholder. The copy routines read source rows with GetXxkTable, rewrite the parent and
' key columns in place with keys from UniqueLong plus a running offset, and then hand the table to
' the table-based adders. The rename and delete routines turn file-record operations into SQL
' through z_ModiWj1cSqlCommand.
Imports dllEvrerel_cj.DataBase
Imports System.Data.Common
Imports dllEvrerel_cj.Enums
Imports dllCommon_cj
Imports dllEvrerel_cj.modUniqueId
Imports dllEvrerel_cj.modSxAutoValue
Imports dllEvrerel_cj2.modRepeatCheck
Imports dllEvrerel_cj2

Partial Public Class claDatumBusi
    ''' <summary>
    ''' Returns "" on success, or the error text of the first chunk that fails. On a failure it
    ''' stops at once, so later rows are never sent, while chunks already passed to ChangeTable stay
    ''' sent.
    ''' </summary>
    Public Shared Function Wj1AddFromTb(ByVal oWj8RowV As DataRowView, _
                                        ByVal oWj1Table As DataTable, _
                                        ByVal oWaitMess As System.Windows.Forms.Label) As String
        '这个函数很重要,是修改成批处理
        Wj1AddFromTb = ""
        ' A null or empty table gives the same "" as a fully successful run.
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If
        Dim cTableName As String = ""
        Dim cBmc As String = ""
        ' Comma-wrapped list of the columns that get their own parameterised Update below. It is
        ' passed to InsertFdValExpe together with each row.
        Dim cFdlist As Object = ",wjzy,filenames,"
        Dim arrSql() As String = Nothing
        Dim arrPars() As String = Nothing
        ' Put in the parameter slot of every Insert, so that arrPars keeps one entry per statement
        ' in arrSql.
        Dim cRetCode As String = "--NO--NO"
        ' The flush is checked only after a whole row, and a row adds up to three statements, so a
        ' chunk holds 100 to 102 statements. For example, 99 pending statements plus a row with
        ' both Updates flushes at 102.
        Dim nAddDim As Integer = 100
        Dim nDimStt As Integer = 0
        Dim ni As Integer = 0
        For Each oRow As DataRow In oWj1Table.Rows
            ni += 1
            ' The table name is rebuilt only when bmc changes, so rows of different categories in
            ' one table each go to their own wj1_ table.
            If cBmc <> oRow("bmc").ToString.Trim Then
                cBmc = oRow("bmc").ToString.Trim
                cTableName = "wj1_" & cBmc
            End If
            ' rqsj is concatenated into the Update WHERE literals, so single quotes are doubled.
            ' It is the value that locates the just-inserted row.
            Dim rqsj As String = oRow("rqsj").ToString.Trim.Replace("'", "''")
            ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
            arrSql(nDimStt) = "Insert Into " & cTableName & " " & InsertFdValExpe(oRow, cFdlist)
            arrPars(nDimStt) = cRetCode
            nDimStt = nDimStt + 1
            ' The Update is sent only when the trimmed value is non-blank. Otherwise the column
            ' keeps whatever the Insert set.
            If oRow("wjzy").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
                arrSql(nDimStt) = "Update " & cTableName & " Set wjzy= ? Where rqsj='" & rqsj & "'"
                ' The untrimmed value is bound to the "?" placeholder rather than spliced into the
                ' SQL text.
                arrPars(nDimStt) = oRow("wjzy")
                nDimStt = nDimStt + 1
            End If
            If oRow("filenames").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
                arrSql(nDimStt) = "Update " & cTableName & " Set filenames= ? Where rqsj='" & rqsj & "'"
                arrPars(nDimStt) = oRow("filenames")
                nDimStt = nDimStt + 1
            End If
            ' Because the check comes after all of a row's statements, an Insert and its Updates
            ' always land in the same chunk.
            If nDimStt >= nAddDim Then
                Wj1AddFromTb = ChangeTable(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
                If Wj1AddFromTb <> "" Then Exit Function

                ' Nothing plus a zero index makes the next ReDim Preserve start a fresh
                ' one-element array.
                arrSql = Nothing
                arrPars = Nothing
                nDimStt = 0
            End If
        Next
        ' Flushes the remainder. Earlier chunks either returned "" or caused an exit, so this
        ' result alone decides the return value.
        If arrSql IsNot Nothing AndAlso arrSql.Length > 0 Then
            Wj1AddFromTb = ChangeTable(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
        End If
    End Function
    ''' <summary>
    ''' Same row-to-SQL expansion and early exit as Wj1AddFromTb, but with chunks of 60 to 62
    ''' statements and a remainder test on the counter.
    ''' </summary>
    Public Shared Function Wj1AddFromTb_o(ByVal oWj8RowV As DataRowView, _
                                        ByVal oWj1Table As DataTable, _
                                        ByVal oWaitMess As System.Windows.Forms.Label) As String
        '这个函数很重要,是修改成批处理
        Wj1AddFromTb_o = ""
        If oWj1Table Is Nothing OrElse oWj1Table.Rows.Count <= 0 Then
            Return ""
        End If
        Dim cTableName As String = ""
        Dim cBmc As String = ""
        Dim cFdlist As Object = ",wjzy,filenames,"
        Dim arrSql() As String = Nothing
        Dim arrPars() As String = Nothing
        Dim nDimStt As Integer = 0
        Dim nAddDim As Integer = 60
        Dim ni As Integer = 0
        For Each oRow As DataRow In oWj1Table.Rows
            ni += 1
            If cBmc <> oRow("bmc").ToString.Trim Then
                cBmc = oRow("bmc").ToString.Trim
                cTableName = "wj1_" & cBmc
            End If
            Dim rqsj As String = oRow("rqsj").ToString.Trim.Replace("'", "''")
            ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
            arrSql(nDimStt) = "Insert Into " & cTableName & " " & InsertFdValExpe(oRow, cFdlist)
            arrPars(nDimStt) = "--NO--NO"
            nDimStt = nDimStt + 1
            If oRow("wjzy").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
                arrSql(nDimStt) = "Update " & cTableName & " Set wjzy= ? Where rqsj='" & rqsj & "'"
                arrPars(nDimStt) = oRow("wjzy")
                nDimStt = nDimStt + 1
            End If
            If oRow("filenames").ToString.Trim.Length > 0 Then
                ReDim Preserve arrSql(nDimStt), arrPars(nDimStt)
                arrSql(nDimStt) = "Update " & cTableName & " Set filenames= ? Where rqsj='" & rqsj & "'"
                arrPars(nDimStt) = oRow("filenames")
                nDimStt = nDimStt + 1
            End If
            If nDimStt >= nAddDim Then
                Wj1AddFromTb_o = ChangeTable(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
                If Wj1AddFromTb_o <> "" Then Exit Function

                arrSql = Nothing
                arrPars = Nothing
                nDimStt = 0
            End If
        Next
        ' nDimStt is reset together with the arrays, so a count above zero means unsent statements
        ' remain.
        If nDimStt > 0 Then
            Wj1AddFromTb_o = ChangeTable(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
        End If
    End Function
    ''' <summary>
    ''' Copies the child rows in wj1_&lt;bmc_c1&gt; whose parent is (cBmc_p1, cRqsj_p1) into
    ''' wj1_&lt;bmc_c2&gt; under parent (cBmc_p2, cRqsj_p2). It returns -1 when the source query
    ''' yields Nothing, 0 when there are no rows or the insert fails, and otherwise the number of
    ''' rows copied.
    ''' </summary>
    Public Shared Function Wj1ChiAdd(ByVal oWj8RowV1 As DataRowView, _
                                  ByVal cBmc_c1 As String, _
                                  ByVal cBmc_p1 As String, _
                                  ByVal cRqsj_p1 As String, _
                                  ByVal oWj8RowV2 As DataRowView, _
                                  ByVal cBmc_c2 As String, _
                                  ByVal cBmc_p2 As String, _
                                  ByVal cRqsj_p2 As String) As Integer
        Wj1ChiAdd = 0
        Dim cTb_c As String = "Wj1_" & cBmc_c1
        ' Both parent values are quote-escaped before being spliced into the SELECT.
        Dim cWh As String = "Select * From " & cTb_c & " Where rqsj_p='" & Replace(cRqsj_p1, "'", "''") & "' AND bmc_p='" & Replace(cBmc_p1, "'", "''") & "'"
        Dim oTb_c_Source As DataTable = GetXxkTable(cTb_c, oWj8RowV1, cWh)
        If oTb_c_Source Is Nothing Then Return -1
        If oTb_c_Source.Rows.Count = 0 Then Return 0
        Dim bHasWj1_C98 As Boolean = False
        Dim cTb_c2 As String = "Wj1_" & cBmc_c2
        Dim nAddNumb As Integer = 0
        ' Each copied row gets key base+1, base+2 and so on. With a base of 5000, three rows get
        ' UniqueStr2(5001), UniqueStr2(5002) and UniqueStr2(5003).
        Dim nUniqueLong As Long = UniqueLong()
        Dim oNewRow As DataRow
        For Each oRow In oTb_c_Source.Rows
            ' oNewRow is the same object as the source row, so the loop edits the fetched table in
            ' place instead of creating new rows.
            oNewRow = oRow
            oNewRow("bmc_p") = cBmc_p2
            oNewRow("rqsj_p") = cRqsj_p2
            nAddNumb += 1
            oNewRow("rqsj") = UniqueStr2(nUniqueLong + nAddNumb)
            If bHasWj1_C98 Then oNewRow("WJ1_C98") = oNewRow("rqsj")
            oNewRow("bmc") = cBmc_c2
        Next
        ' Marks the in-place edits as accepted before the table is handed on as a plain batch of
        ' rows to insert.
        oTb_c_Source.AcceptChanges()
        Dim cErr As String = Wj1AddFromTb(oWj8RowV2, oTb_c_Source, Nothing)
        ' The copied count is reported only when Wj1AddFromTb returns exactly "".
        If cErr = "" Then Wj1ChiAdd = oTb_c_Source.Rows.Count
    End Function
    ''' <summary>
    ''' Each entry is either "source~,~target" for a rename or a bare source for a delete. The
    ''' source part is split by SplitLjwjJ into category, rqsj and file name, and entries lacking a
    ''' category or rqsj are skipped. SQL is sent in chunks of 200, and unlike Wj1AddFromTb every
    ''' chunk runs, with the error texts joined by line breaks.
    ''' </summary>
    Private Shared Function Wj1cOperBatch(oWj8RowV As System.Data.DataRowView, _
                                         ByVal arrFjOper_jh() As String, _
                                         ByVal nDetail As DatumOperDetail) As String
        'arrFjOpet_jh:所有操作的文件记号
        If nDetail = DatumOperDetail.DelFileRecycle Then nDetail = DatumOperDetail.DelFile
        ' The recycle variants are mapped to the plain deletes, so z_ModiWj1cSqlCommand only has
        ' to tell four cases apart.
        If nDetail = DatumOperDetail.DelItemRecycle Then nDetail = DatumOperDetail.DelItem
        If arrFjOper_jh Is Nothing OrElse arrFjOper_jh.Length <= 0 Then Return ""
        Dim retErrMess As String = ""
        Dim arrSql() As String = Nothing
        Dim nAddDim As Integer = 200
        Dim nDimStt As Integer = 0
        For i = 0 To arrFjOper_jh.Length - 1
            Dim nPos As Integer = arrFjOper_jh(i).IndexOf("~,~")
            Dim cFjOper_jh_left As String
            Dim cTar As String
            If nPos >= 0 Then
                '重命名
                cFjOper_jh_left = GetFgfLeft(arrFjOper_jh(i), "~,~")
                cTar = GetFgfRight(arrFjOper_jh(i), "~,~")
            Else
                '删除
                cFjOper_jh_left = arrFjOper_jh(i)
                cTar = ""
            End If
            Dim oRet As struLjwjJ = SplitLjwjJ(cFjOper_jh_left)
            If oRet.cBmc.Length > 0 AndAlso oRet.cRqsj.Length > 0 Then
                ReDim Preserve arrSql(nDimStt)
                arrSql(nDimStt) = z_ModiWj1cSqlCommand(oRet.cBmc, oRet.cRqsj, oRet.cFileName, cTar, nDetail)
                nDimStt = nDimStt + 1
            End If

            ' This check sits outside the If, so skipped entries still pass through it. Since the
            ' counter only grows by one, the flush happens at exactly 200.
            If nDimStt >= nAddDim Then
                Dim cErrMess As String = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.Modify)
                If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then
                    retErrMess = retErrMess & cErrMess & vbCrLf
                End If
                arrSql = Nothing
                nDimStt = 0
            End If
        Next
        If arrSql IsNot Nothing AndAlso arrSql.Length > 0 Then
            Dim cErrMess As String = ChangeTable(oWj8RowV, arrSql, DatumOperDetail.Modify)
            If cErrMess IsNot Nothing AndAlso cErrMess <> "" Then
                retErrMess = retErrMess & cErrMess & vbCrLf
            End If

        End If
        Return retErrMess
    End Function

    ''' <summary>
    ''' Single-record version of Wj1cOperBatch. It returns ChangeTable's integer result, or 0 when
    ''' no statement was built for nDetail.
    ''' </summary>
    Private Shared Function Wj1cOper(oWj8RowV As System.Data.DataRowView, _
                                     ByVal cBmc As String, _
                                     ByVal cRqsj As String, _
                                     ByVal cFileName As String, _
                                     ByVal cTarget As String, _
                                     ByVal nDetail As DatumOperDetail) As Integer
        '这个函数只操作了文件清单数据库:一条记录
        '但是没操作文件清单文件,已经操作过了!
        If nDetail = DatumOperDetail.DelFileRecycle Then nDetail = DatumOperDetail.DelFile
        If nDetail = DatumOperDetail.DelItemRecycle Then nDetail = DatumOperDetail.DelItem
        Wj1cOper = 0
        Dim cWh As String = z_ModiWj1cSqlCommand(cBmc, cRqsj, cFileName, cTarget, nDetail)
        If cWh <> "" Then
            Wj1cOper = ChangeTable(oWj8RowV, cWh)
        End If
    End Function
    ''' <summary>
    ''' Builds one statement against wj1_&lt;bmc&gt;c. File names are compared through UPPER on both
    ''' sides, so "Report.doc" matches a stored "REPORT.DOC". For ChangeItemKey, cTargetName is the
    ''' new rqsj_1c value; for RenameFile it is the new file name. Any other detail value returns
    ''' "".
    ''' </summary>
    Private Shared Function z_ModiWj1cSqlCommand(ByVal cBmc As String, ByVal cRqsj As String, ByVal cFileName_sou As String, ByVal cTargetName As String, ByVal nDetail As DatumOperDetail) As String
        z_ModiWj1cSqlCommand = ""
        Dim cSql As String = ""
        Dim cWjmc_1c As String = cFileName_sou.ToUpper
        Dim cTable As String = "wj1_" & cBmc & "c"
        If nDetail = DatumOperDetail.DelFile Then
            'cFileName是wjmc_1c  字段
            cSql = "Delete From " & cTable & " Where rqsj_1c='" & Replace(cRqsj, "'", "''") & "' and UPPER(wjmc_1c)='" & Replace(cWjmc_1c, "'", "''") & "'"
        ElseIf nDetail = DatumOperDetail.RenameFile Then
            cSql = "Update " & cTable & " Set wjmc_1c='" & Replace(cTargetName, "'", "''") & "' Where rqsj_1c='" & Replace(cRqsj, "'", "''") & "' and UPPER(wjmc_1c)='" & Replace(cWjmc_1c, "'", "''") & "'"
        ElseIf nDetail = DatumOperDetail.DelItem Then
            cSql = "Delete From " & cTable & " Where rqsj_1c='" & Replace(cRqsj, "'", "''") & "'"
        ElseIf nDetail = DatumOperDetail.ChangeItemKey Then
            cSql = "Update " & cTable & " Set rqsj_1c='" & Replace(cTargetName, "'", "''") & "' Where rqsj_1c='" & Replace(cRqsj, "'", "''") & "'"
        End If
        Return cSql
    End Function
    ''' <summary>
    ''' arrRqsj must be index-aligned with arrFiles. Blank names, missing files, and files whose
    ''' extracted text is null or blank are skipped. The remaining rows are gathered in a Wj1cTable
    ''' and sent through Wj1cAddFromTb every 100 rows, and all chunk errors are returned joined by
    ''' line breaks.
    ''' </summary>
    Public Shared Function Wj1cAddFromFiles(ByVal oWj8RowV As DataRowView, _
                                                ByVal cBmc As String, _
                                                ByVal arrRqsj() As String, _
                                                ByVal arrFiles() As String, _
                                                ByVal oExtractTex As dllEvrerel_cj2.claExtractTex) As String
        Wj1cAddFromFiles = ""
        If arrFiles Is Nothing OrElse arrFiles.Length <= 0 Then Return ""
        Dim cErr As String = Nothing
        Dim cTb As String = "wj1_" & cBmc & "c"
        Dim ot As DataTable = Wj1cTable()
        Dim arrFeilds As String = ",wbnr_1c,"
        Dim nAddDim As Integer = 100
        Dim nUniqueLong As Long = UniqueLong()
        For i As Integer = 0 To arrFiles.Length - 1
            If arrFiles(i) = "" Then Continue For
            If Not System.IO.File.Exists(arrFiles(i)) Then
                Continue For
            End If
            Dim cText As String = oExtractTex.ExtractTex(arrFiles(i))
            If cText Is Nothing Then Continue For
            If cText.Trim = "" Then Continue For

            Dim oNewRow = ot.NewRow
            oNewRow("rqsj_1c") = arrRqsj(i)
            oNewRow("wjmc_1c") = System.IO.Path.GetFileName(arrFiles(i))
            ' The file size is stored after conversion by z_ByteToKB.
            oNewRow("wjcc_1c") = z_ByteToKB(My.Computer.FileSystem.GetFileInfo(arrFiles(i)).Length)
            oNewRow("xgrq_1c") = System.IO.File.GetLastWriteTime(arrFiles(i))
            ' The key offset is the file index, not a count of added rows, so skipped files leave
            ' gaps in the key sequence but never cause repeats.
            oNewRow("uniquekey") = UniqueStr2(nUniqueLong + i)
            oNewRow("wbnr_1c") = cText.Trim
            ' Only a file named 题.doc, compared case-insensitively, gets its keys extracted into
            ' wbnr_sy.
            If oNewRow("wjmc_1c").ToUpper = "题.doc".ToUpper Then
                Dim cKeys As String = z_GetDocKeys_sy(oNewRow("wbnr_1c"))
                oNewRow("wbnr_sy") = cKeys
            End If
            ot.Rows.Add(oNewRow)

            If ot.Rows.Count >= nAddDim Then
                cErr = Wj1cAddFromTb(oWj8RowV, cBmc, ot)
                If cErr <> "" Then
                    Wj1cAddFromFiles = Wj1cAddFromFiles & cErr & vbCrLf
                End If
                ' Clearing and accepting empties the reused table, so the next chunk starts at
                ' zero rows and earlier rows are not sent again.
                ot.Clear()
                ot.AcceptChanges() '和上面的相同,故 仍然可以使用detchanges,以后不能用
            End If

        Next
        If ot.Rows.Count > 0 Then
            cErr = Wj1cAddFromTb(oWj8RowV, cBmc, ot)
            If cErr <> "" Then
                Wj1cAddFromFiles = Wj1cAddFromFiles & cErr & vbCrLf
            End If
            ot.Clear()
            ot.AcceptChanges()
        End If
    End Function
    ''' <summary>
    ''' Returns 0 when the file is missing or its extracted text is null or blank. Otherwise it
    ''' passes the trimmed text to the text overload.
    ''' </summary>
    Private Shared Function Wj1cAddFromFile(ByVal oWj8RowV As DataRowView, _
                                                ByVal cBmc As String, _
                                                ByVal cRqsj As String, _
                                                ByVal cFjName As String, _
                                                ByVal cFile As String, _
                                                ByVal cUniqueKey As String, _
                                                ByVal oExtractTex As dllEvrerel_cj2.claExtractTex) As Integer
        Wj1cAddFromFile = 0
        If Not System.IO.File.Exists(cFile) Then Return Wj1cAddFromFile
        Dim cText As String = oExtractTex.ExtractTex(cFile)
        If cText Is Nothing OrElse cText.Trim = "" Then Return 0
        cText = cText.Trim
        Wj1cAddFromFile = Wj1cAddFromFile(oWj8RowV, cBmc, cRqsj, cFjName, cFile, cUniqueKey, cText)
    End Function

    ''' <summary>
    ''' Builds one row with Wj1cNewRow from the file's size and timestamp and the given name, key
    ''' and text. It returns Wj1cAdd's result, which is 1 on success and 0 otherwise.
    ''' </summary>
    Private Shared Function Wj1cAddFromFile(ByVal oWj8RowV As DataRowView, _
                                            ByVal cBmc As String, _
                                            ByVal cRqsj As String, _
                                            ByVal cFjName As String, _
                                            ByVal cFile As String, _
                                            ByVal cUniqueKey As String, _
                                            ByVal cText As String) As Integer
        Wj1cAddFromFile = 0
        If Not System.IO.File.Exists(cFile) Then Return Wj1cAddFromFile
        If cText Is Nothing OrElse cText = "" Then Return 0
        Dim oNewRow = Wj1cNewRow()
        oNewRow("rqsj_1c") = cRqsj
        oNewRow("wjmc_1c") = cFjName
        oNewRow("wjcc_1c") = z_ByteToKB(My.Computer.FileSystem.GetFileInfo(cFile).Length)
        oNewRow("xgrq_1c") = System.IO.File.GetLastWriteTime(cFile)
        oNewRow("uniquekey") = cUniqueKey
        oNewRow("wbnr_1c") = cText
        If oNewRow("wjmc_1c").ToUpper = "题.doc".ToUpper Then
            Dim cKeys As String = modRepeatCheck.z_GetDocKeys_sy(oNewRow("wbnr_1c"))
            oNewRow("wbnr_sy") = cKeys
        End If
        Wj1cAddFromFile = Wj1cAdd(oWj8RowV, cBmc, oNewRow)

    End Function

    ''' <summary>
    ''' Replaces a single file record. Any existing record with the same rqsj_1c and
    ''' case-insensitive file name is deleted first, then the row is inserted, then wbnr_1c is set
    ''' through a bound parameter keyed by uniquekey. All three statements go to ChangeTable in one
    ''' call.
    ''' </summary>
    Public Shared Function Wj1cAdd(ByVal oWj8RowV As DataRowView, _
                              ByVal cBmc As String, _
                              ByVal oWj1cRow As DataRow) As Integer
        Wj1cAdd = 0
        Dim cTableName As String = "wj1_" & cBmc & "c"
        Dim arrSql() As String = Nothing
        Dim arrPars() As String = Nothing
        Dim ni As Integer = 0
        Dim cFeilds As String = ",wbnr_1c,"

        Dim cWjmc_1c As String = oWj1cRow("wjmc_1c").ToString.Trim
        Dim cWjmc_1c_ToUp As String = cWjmc_1c.ToUpper
        Dim rqsj As String = oWj1cRow("rqsj_1c").ToString.Trim
        ' wbnr_sy is computed only when it is empty, so keys the caller already filled in are
        ' kept.
        If oWj1cRow("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso oWj1cRow("wbnr_sy") = "" Then
            Dim cKeys As String = modRepeatCheck.z_GetDocKeys_sy(oWj1cRow("wbnr_1c"))
            oWj1cRow("wbnr_sy") = cKeys
        End If

        ReDim Preserve arrSql(ni)
        arrSql(ni) = "Delete From " & cTableName & " Where rqsj_1c='" & rqsj.Replace("'", "''") & "' and UPPER(wjmc_1c)='" & cWjmc_1c_ToUp.Replace("'", "''") & "'"
        ReDim Preserve arrPars(ni)
        arrPars(ni) = "--NO--NO"
        ni += 1

        ReDim Preserve arrSql(ni)
        arrSql(ni) = "Insert into " & cTableName & " " & InsertFdValExpe(oWj1cRow, cFeilds)
        ReDim Preserve arrPars(ni)
        arrPars(ni) = "--NO--NO"
        ni += 1
        ' The text Update is skipped for empty text, leaving wbnr_1c as the Insert set it.
        If oWj1cRow("wbnr_1c").Length > 0 Then
            ReDim Preserve arrSql(ni)
            arrSql(ni) = "Update " & cTableName & " Set wbnr_1c= ? Where uniquekey='" & oWj1cRow("uniquekey").ToString.Trim.Replace("'", "''") & "'"
            ReDim Preserve arrPars(ni)
            arrPars(ni) = oWj1cRow("wbnr_1c")
            ni += 1

        End If
        Dim cRetCode As String = ChangeTable(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
        ' Success is a returned string that is exactly "". Any message, or Nothing, leaves the
        ' result at 0.
        If cRetCode IsNot Nothing AndAlso cRetCode = "" Then
            Wj1cAdd = 1
        End If

    End Function
    ''' <summary>
    ''' Copies every wj1_&lt;bmc1&gt;c record under cRqsj1 to wj1_&lt;bmc2&gt;c under cRqsj2, giving
    ''' each a new uniquekey from a fresh base. It returns the copied count, or 0 on no rows or any
    ''' error.
    ''' </summary>
    Public Shared Function Wj1cAdd(ByVal oWj8RowV1 As DataRowView, _
                               ByVal cBmc1 As String, _
                               ByVal cRqsj1 As String, _
                               ByVal oWj8RowV2 As DataRowView, _
                               ByVal cBmc2 As String, _
                               ByVal cRqsj2 As String) As Integer
        Wj1cAdd = 0
        Dim cTb As String = "wj1_" & cBmc1 & "c"
        Dim cWh_c As String = "Select * From " & cTb & " Where rqsj_1c='" & Replace(cRqsj1, "'", "''") & "'"
        Dim oTb_c_Source As DataTable = GetXxkTable(cTb, oWj8RowV1, cWh_c)
        If oTb_c_Source Is Nothing OrElse oTb_c_Source.Rows.Count = 0 Then Return Wj1cAdd
        Dim nAddNumb As Integer = 0
        Dim nUniqueLong As Long = UniqueLong()
        For Each oRow In oTb_c_Source.Rows
            ' The fetched rows are changed in place and then re-inserted as a whole, so the old
            ' uniquekey values never reach the target table.
            oRow("rqsj_1c") = cRqsj2
            nAddNumb += 1
            oRow("uniquekey") = UniqueStr2(nUniqueLong + nAddNumb)
        Next
        Dim cError As String = Wj1cAddFromTb(oWj8RowV2, cBmc2, oTb_c_Source)
        If cError = "" Then Wj1cAdd = oTb_c_Source.Rows.Count
    End Function

    ''' <summary>
    ''' Inserts every row of oWj1cTb into wj1_&lt;bmc&gt;c without deleting matching records first,
    ''' unlike Wj1cAdd. Each row yields an Insert plus a keyed text Update, so a chunk of 100
    ''' statements holds 50 rows. Every chunk runs through ChangeTabl_every, and the errors are
    ''' joined by line breaks.
    ''' </summary>
    Public Shared Function Wj1cAddFromTb(ByVal oWj8RowV As DataRowView, _
                                                  ByVal cBmc As String, _
                                                  ByVal oWj1cTb As DataTable) As String
        If oWj1cTb Is Nothing OrElse oWj1cTb.Rows.Count <= 0 Then Return ""
        Dim retErrMes As String = ""
        Dim cTableName As String = "wj1_" & cBmc & "c"
        Dim arrSql() As String = Nothing
        Dim arrPars() As String = Nothing
        Dim nAddDim As Integer = 100
        Dim ni As Integer = 0

        Dim cFeilds As String = ",wbnr_1c,"
        For Each oRow In oWj1cTb.Rows
            ' As in Wj1cAdd, keys are derived only for 题.doc rows whose wbnr_sy is still empty.
            If oRow("wjmc_1c").ToUpper = "题.doc".ToUpper AndAlso oRow("wbnr_sy") = "" Then
                Dim cKeys As String = modRepeatCheck.z_GetDocKeys_sy(oRow("wbnr_1c"))
                oRow("wbnr_sy") = cKeys
            End If

            ReDim Preserve arrSql(ni)
            arrSql(ni) = "Insert into " & cTableName & " " & InsertFdValExpe(oRow, cFeilds)
            ReDim Preserve arrPars(ni)
            arrPars(ni) = "--NO--NO"
            ni += 1
            ReDim Preserve arrSql(ni)
            ' The Update finds its row by uniquekey, so keys must be distinct within the batch;
            ' the copy routines rely on their base-plus-offset keys for this.
            arrSql(ni) = "Update " & cTableName & " Set wbnr_1c= ? Where uniquekey='" + oRow("uniquekey").Trim.Replace("'", "''") + "'"
            ReDim Preserve arrPars(ni)
            arrPars(ni) = oRow("wbnr_1c").Trim
            ni += 1

            ' ni grows by two per row, so the check fires at exactly 100 statements.
            If ni >= nAddDim Then
                Dim cErr As String = ChangeTabl_every(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
                If cErr IsNot Nothing AndAlso cErr <> "" Then
                    retErrMes = retErrMes + cErr + vbCrLf
                End If
                arrSql = Nothing
                arrPars = Nothing
                ni = 0
            End If
        Next
        If arrSql IsNot Nothing AndAlso arrSql.Length > 0 Then
            Dim cErr As String = ChangeTabl_every(oWj8RowV, arrSql, arrPars, DatumOperDetail.Modify)
            If cErr IsNot Nothing AndAlso cErr <> "" Then
                retErrMes = retErrMes + cErr + vbCrLf
            End If
        End If
        Return retErrMes
    End Function

End Class
