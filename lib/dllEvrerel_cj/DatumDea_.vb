'数据处理的共用部分: 对 DbConnection 的执行 (DatumDea_s 与 DatumDea_m 共用)、SQL 文字工具、权限映射
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports dllEvrerel_cj.Enums

Public Module DatumDea_
#Region "共用执行"
    ''' <summary>确保连接已打开</summary>
    Friend Function z_Open(ByVal oConn As DbConnection) As DbConnection
        ' Any state other than Open or Closed (for example Broken) is closed first, because Open
        ' only succeeds on a closed connection; the connection is left open afterwards and closing
        ' it is up to the caller.
        If oConn.State <> ConnectionState.Open Then
            If oConn.State <> ConnectionState.Closed Then oConn.Close()
            oConn.Open()
        End If
        Return oConn
    End Function

    ''' <summary>构造命令; aPara 依次对应 SQL 中的 ? 参数</summary>
    Friend Function z_Command(ByVal oConn As DbConnection, ByVal cSql As String, ByVal aPara() As Object _
                              , Optional ByVal oTran As DbTransaction = Nothing) As DbCommand
        ' The command is created through z_Open, so callers may pass a closed connection.
        Dim oComm As DbCommand = z_Open(oConn).CreateCommand()
        Dim nPara As Integer = 0
        If aPara IsNot Nothing Then nPara = aPara.Length
        ' The rewrite runs only when there are values to bind, so SQL without parameters passes
        ' unchanged; for other connection types the ? marks stay in the text while the parameters
        ' are still named @p0, @p1 ... in array order.
        If TypeOf oConn Is SqlConnection AndAlso nPara > 0 Then cSql = z_ParaToNamed(cSql) 'SqlClient 不认 ?
        oComm.CommandText = cSql
        If oTran IsNot Nothing Then oComm.Transaction = oTran
        For i As Integer = 0 To nPara - 1
            Dim oPara As DbParameter = oComm.CreateParameter()
            ' Names follow the array position, matching the numbering z_ParaToNamed gives the n-th
            ' ?: aPara(0) binds @p0.
            oPara.ParameterName = "@p" & i.ToString
            ' Nothing becomes DBNull.Value, which is how a parameter carries SQL NULL.
            oPara.Value = If(aPara(i) Is Nothing, DBNull.Value, aPara(i))
            oComm.Parameters.Add(oPara)
        Next
        Return oComm
    End Function

    ''' <summary>把引号外的 ? 依次换成 @p0, @p1 ...</summary>
    Private Function z_ParaToNamed(ByVal cSql As String) As String
        Dim oSb As New System.Text.StringBuilder
        ' Each single quote toggles the in-literal flag, so a doubled '' toggles twice and leaves
        ' it unchanged; "Where a=? And b='?'" becomes "Where a=@p0 And b='?'".
        Dim lInQuot As Boolean = False, n As Integer = 0
        For Each c As Char In cSql
            If c = "'"c Then lInQuot = Not lInQuot
            If c = "?"c AndAlso Not lInQuot Then
                oSb.Append("@p" & n.ToString) : n += 1
            Else
                oSb.Append(c)
            End If
        Next
        Return oSb.ToString
    End Function

    Friend Function z_Adapter(ByVal oComm As DbCommand) As DbDataAdapter
        ' A SqlCeCommand gets a SqlCeDataAdapter; any other command is cast to SqlCommand, so only
        ' these two providers are handled.
        If TypeOf oComm Is SqlCeCommand Then Return New SqlCeDataAdapter(CType(oComm, SqlCeCommand))
        Return New SqlDataAdapter(CType(oComm, SqlCommand))
    End Function

    ''' <summary>检索表; cSql 为空时取整个表; 出错返回 Nothing</summary>
    Friend Function z_GetTable(ByVal oConn As DbConnection, ByVal cSql As String, ByVal cTbName As String _
                               , Optional ByVal aPara() As Object = Nothing) As DataTable
        Try
            ' A blank or Nothing cSql reads the whole table, e.g. cTbName "wj3c" gives "Select *
            ' From wj3c".
            If cSql Is Nothing OrElse cSql.Trim = "" Then cSql = "Select * From " & cTbName
            Dim oTable As New DataTable(cTbName)
            Using oComm As DbCommand = z_Command(oConn, cSql, aPara)
                z_Adapter(oComm).Fill(oTable)
            End Using
            Return oTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>执行命令, 返回影响行数; 出错返回 -1001</summary>
    Friend Function z_ExeNonQuery(ByVal oConn As DbConnection, ByVal cSql As String, ByVal aPara() As Object) As Integer
        Try
            Using oComm As DbCommand = z_Command(oConn, cSql, aPara)
                Return oComm.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' -1001 cannot come from ExecuteNonQuery itself, which returns -1 or a row count, so
            ' callers can tell a failure from a statement that reports -1.
            Return -1001
        End Try
    End Function

    ''' <summary>标量; 无行或出错返回 Nothing</summary>
    Friend Function z_ExeScalar(ByVal oConn As DbConnection, ByVal cSql As String) As Object
        Try
            Using oComm As DbCommand = z_Command(oConn, cSql, Nothing)
                Dim oVal As Object = oComm.ExecuteScalar()
                ' ExecuteScalar gives Nothing when there is no row and DBNull.Value for a NULL
                ' first column; both reach the caller as Nothing, as does any error.
                If oVal Is DBNull.Value Then Return Nothing
                Return oVal
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 在一个事务中执行多个命令; aPara(i) 为第 i 条命令的一个 ? 参数值 ("--NO--NO" 或 Nothing 表示无参数)
    ''' 返回 "" 表示成功, 否则为出错信息
    ''' </summary>
    Friend Function z_Exec_Tran(ByVal oConn As DbConnection, ByVal arrSql() As String, ByVal aPara() As String) As String
        ' A Nothing command array counts as success and no transaction is started.
        If arrSql Is Nothing Then Return ""
        Dim oTran As DbTransaction = Nothing
        Try
            ' All commands share this transaction, so a failure in any one undoes those already
            ' run.
            oTran = z_Open(oConn).BeginTransaction()
            For i As Integer = 0 To arrSql.Length - 1
                ' Blank entries are skipped but i still advances, so aPara stays aligned by index:
                ' arrSql {"Delete From t Where bmc=?", "", "Delete From u"} with aPara {"001",
                ' "x", "--NO--NO"} runs the first with "001", skips the second and runs the third
                ' with no parameter.
                If arrSql(i) Is Nothing OrElse arrSql(i).Trim = "" Then Continue For
                Dim aP() As Object = Nothing
                ' An aPara shorter than arrSql, a Nothing entry or the "--NO--NO" marker all mean
                ' no parameter; a command can carry at most one value.
                If aPara IsNot Nothing AndAlso i < aPara.Length AndAlso aPara(i) IsNot Nothing AndAlso aPara(i) <> "--NO--NO" Then
                    aP = New Object() {aPara(i)}
                End If
                Using oComm As DbCommand = z_Command(oConn, arrSql(i), aP, oTran)
                    oComm.ExecuteNonQuery()
                End Using
            Next
            oTran.Commit()
            Return ""
        Catch ex As Exception
            If oTran IsNot Nothing Then
                ' Rollback errors are swallowed so the returned text reports the original
                ' exception, prefixed "DatumExec_Tran --".
                Try
                    oTran.Rollback()
                Catch
                End Try
            End If
            Return "DatumExec_Tran --" & ex.Message
        End Try
    End Function

    ''' <summary>把 DataTable 的所有行加入表 cTbName (只取两边同名的栏目); 返回加入行数, 出错返回 -1</summary>
    Friend Function z_AddFromTable(ByVal oConn As DbConnection, ByVal cTbName As String, ByVal oTable As DataTable) As Integer
        If oTable Is Nothing Then Return -1
        ' "Where 1=2" returns no rows, only the target's columns, which are used to find the
        ' shared column names.
        Dim oTarget As DataTable = z_GetTable(oConn, "Select * From " & cTbName & " Where 1=2", cTbName)
        If oTarget Is Nothing Then Return -1
        Dim aCols As New List(Of String)
        For Each oCol As DataColumn In oTable.Columns
            ' Only columns present in both tables are inserted, in the source table's column
            ' order: source a,b,c and target a,c,d give "Insert Into T (a, c) Values (?, ?)".
            If oTarget.Columns.Contains(oCol.ColumnName) Then aCols.Add(oCol.ColumnName)
        Next
        ' With no shared column nothing can be inserted, reported as -1.
        If aCols.Count = 0 Then Return -1
        Dim aMarks(aCols.Count - 1) As String
        For i As Integer = 0 To aCols.Count - 1
            aMarks(i) = "?"
        Next
        Dim cSql As String = "Insert Into " & cTbName & " (" & String.Join(", ", aCols.ToArray) & ") Values (" & String.Join(", ", aMarks) & ")"
        Dim oTran As DbTransaction = Nothing
        Dim nRows As Integer = 0
        Try
            oTran = z_Open(oConn).BeginTransaction()
            For Each oRow As DataRow In oTable.Rows
                ' Deleted rows are skipped because their current values cannot be read.
                If oRow.RowState = DataRowState.Deleted Then Continue For
                Dim aP(aCols.Count - 1) As Object
                For i As Integer = 0 To aCols.Count - 1
                    aP(i) = oRow(aCols(i))
                Next
                Using oComm As DbCommand = z_Command(oConn, cSql, aP, oTran)
                    ' Summing the ExecuteNonQuery results gives the count; an error in any row
                    ' rolls back all rows and returns -1 instead of a partial count.
                    nRows += oComm.ExecuteNonQuery()
                End Using
            Next
            oTran.Commit()
            Return nRows
        Catch ex As Exception
            If oTran IsNot Nothing Then
                Try
                    oTran.Rollback()
                Catch
                End Try
            End If
            Return -1
        End Try
    End Function
#End Region

#Region "SQL 文字工具"
    ''' <summary>
    ''' 取 SQL 命令的一部分: 1 = 动词及栏目部分 (From/Into/Set 之前), 2 = 表名部分至 Where 之前 (如 "from wj3c"),
    ''' 3 = Where 之后的条件; 两端各留一空格
    ''' </summary>
    Public Function ExtractFromSQL(ByVal cSql As String, ByVal nPart As Integer) As String
        If cSql Is Nothing Then Return ""
        ' Padding both ends lets a keyword at the very start or end match " Where ", " From " and
        ' so on. Traced: " Select a,b From wj3c Where x=1 " gives part 1 " Select a,b ", part 2 "
        ' From wj3c " and part 3 " x=1 ".
        Dim cText As String = " " & cSql.Trim & " "
        Dim nWhere As Integer = cText.IndexOf(" Where ", StringComparison.CurrentCultureIgnoreCase)
        ' cHead keeps the space before Where (nWhere + 1), so part 2 ends with one blank.
        Dim cHead As String = If(nWhere >= 0, cText.Substring(0, nWhere + 1), cText)
        Dim nObj As Integer = -1
        ' Keys are tried in this order and the first one found wins; matching ignores case.
        For Each cKey As String In New String() {" From ", " Into ", " Update "}
            nObj = cHead.IndexOf(cKey, StringComparison.CurrentCultureIgnoreCase)
            If nObj >= 0 Then
                ' For Update the split falls after the keyword instead of before it: "Update t Set
                ' a=1" gives part 1 " Update " and part 2 " t Set a=1 ".
                If cKey = " Update " Then nObj += cKey.Length - 1
                Exit For
            End If
        Next
        ' With no key found, part 1 is a single space and part 2 is the whole head.
        If nObj < 0 Then nObj = 0
        Select Case nPart
            Case 1
                Return cHead.Substring(0, nObj) & " "
            Case 2
                Return cHead.Substring(nObj)
            Case Else
                If nWhere < 0 Then Return ""
                ' Starting at nWhere + 6 keeps the space after Where, giving the leading blank of
                ' part 3.
                Return cText.Substring(nWhere + " Where ".Length - 1)
        End Select
    End Function

    ''' <summary>取前 n 行的 TOP 子句 (SQL Server 与 SQL CE 同为 "TOP (n)")</summary>
    Public Function GetTopSqlComm(ByVal nDaType As SjkTYpe, ByVal nCount As Integer) As String
        ' nCount 5 gives " TOP (5) ", padded so it can be spliced between Select and the column
        ' list.
        Return " TOP (" & nCount.ToString & ") "
    End Function

    ''' <summary>
    ''' 分页 Select: 按 cOrderKey 排序后的第 nFrom 至 nTo 行 (从 1 起)
    ''' </summary>
    Public Function GetWj1SqlComm_00(ByVal nDaType As SjkTYpe, ByVal cTbName As String, ByVal cFields As String _
                                     , ByVal cFilter As String, ByVal cOrderKey As String _
                                     , ByVal nFrom As Integer, ByVal nTo As Integer) As String
        If cFields Is Nothing OrElse cFields.Trim = "" Then cFields = "*"
        If cFilter Is Nothing OrElse cFilter.Trim = "" Then cFilter = "1=1"
        ' A default order key keeps Order By present, which OFFSET/FETCH requires.
        If cOrderKey Is Nothing OrElse cOrderKey.Trim = "" Then cOrderKey = "rqsj"
        ' Rows count from 1: nFrom 11 and nTo 20 give OFFSET 10 ROWS FETCH NEXT 10 ROWS ONLY; an
        ' nTo below nFrom fetches 0 rows.
        If nFrom < 1 Then nFrom = 1
        Return "Select " & cFields & " From " & cTbName & " Where " & cFilter & " Order By " & cOrderKey _
            & " OFFSET " & (nFrom - 1).ToString & " ROWS FETCH NEXT " & Math.Max(nTo - nFrom + 1, 0).ToString & " ROWS ONLY"
    End Function

    ''' <summary>
    ''' 记录的基本条件: 类别 cWjfl (含下级类别) 内, 且不在 cNoFlFw (以回车换行分隔的类别代码) 中; cPrefix 为表别名如 "a."
    ''' </summary>
    Public Function GetWj1SqlComm_2(ByVal cWjfl As String, ByVal cNoFlFw As String, Optional ByVal cPrefix As String = "") As String
        ' Starting from "1=1" lets every condition be appended with " AND " and keeps the result
        ' valid when both inputs are empty.
        Dim cWhere As String = "1=1"
        If cWjfl IsNot Nothing AndAlso cWjfl.Trim <> "" Then
            ' Like 'code%' also matches every longer code that starts with it, so subclasses are
            ' included: cWjfl "01", prefix "a." and excluded "0103" give "1=1 AND a.wjfl Like
            ' '01%' AND a.wjfl NOT Like '0103%'". Quotes are doubled so a ' in a code stays inside
            ' the literal.
            cWhere &= " AND " & cPrefix & "wjfl Like '" & cWjfl.Trim.Replace("'", "''") & "%'"
        End If
        Dim aNoFl() As String = dllCommon_cj.namArrays.StrToArr(cNoFlFw, False)
        ' If StrToArr returns Nothing, no exclusions are added.
        If aNoFl IsNot Nothing Then
            For Each cFl As String In aNoFl
                cWhere &= " AND " & cPrefix & "wjfl NOT Like '" & cFl.Trim.Replace("'", "''") & "%'"
            Next
        End If
        Return cWhere
    End Function

    ''' <summary>
    ''' 一个栏目的条件: nGxIndex 为 DataBase.JsgxArr2 中的关系; 最后一个关系 (介于) 用两个值
    ''' </summary>
    Public Function GetWj1SqlComm_1(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal cField As String _
                                    , ByVal nGxIndex As Integer, ByVal cVal1 As String, ByVal cVal2 As String) As String
        Dim aGx() As String = DataBase.JsgxArr2()
        ' An out-of-range relation index falls back to the first relation.
        If nGxIndex < 0 OrElse nGxIndex >= aGx.Length Then nGxIndex = 0
        Dim lNumber As Boolean = cField.Length > 4 AndAlso "IN".IndexOf(Char.ToUpper(cField(4))) >= 0
        Dim cV1 As String = z_SqlValue(cVal1, lNumber), cV2 As String = z_SqlValue(cVal2, lNumber)
        ' The last entry of the relation list is a range that uses both values: "fld_n" with 3 and
        ' 7 gives "(fld_n>=3 AND fld_n<=7)".
        If nGxIndex = aGx.Length - 1 Then
            Return "(" & cField & ">=" & cV1 & " AND " & cField & "<=" & cV2 & ")"
        End If
        ' Other relations are plain concatenation of field, relation text and one value.
        Return cField & aGx(nGxIndex) & cV1
    End Function

    Private Function z_SqlValue(ByVal cVal As String, ByVal lNumber As Boolean) As String
        If cVal Is Nothing Then cVal = ""
        ' Numeric values go through Val, so "12abc" becomes 12 and empty text becomes 0; they are
        ' never emitted as unquoted text.
        If lNumber Then Return Val(cVal).ToString
        ' Text is quoted with inner quotes doubled; Nothing becomes ''.
        Return "'" & cVal.Replace("'", "''") & "'"
    End Function

    ''' <summary>把表中各行的 bmc 换成 cBmcNew, 有 uniquekey (或 bkey) 栏目时换新键值; nResu 返回改动的行数</summary>
    Public Sub ModiTableKey(ByVal cTableName As String, ByVal oTable As DataTable, ByVal cBmcNew As String, ByRef nResu As Integer)
        nResu = 0
        If oTable Is Nothing Then Return
        ' uniquekey and bkey each get a fresh 32-hex-digit GUID ("N" format) in every row.
        Dim lKey As Boolean = oTable.Columns.Contains("uniquekey")
        For Each oRow As DataRow In oTable.Rows
            ' Every row that is not deleted is counted, even when the table has neither a bmc
            ' column nor a key column.
            If oRow.RowState = DataRowState.Deleted Then Continue For
            If oTable.Columns.Contains("bmc") Then oRow("bmc") = cBmcNew
            If lKey Then
                oRow("uniquekey") = Guid.NewGuid.ToString("N")
            End If
            If oTable.Columns.Contains("bkey") Then oRow("bkey") = Guid.NewGuid.ToString("N")
            nResu += 1
        Next
    End Sub

    ''' <summary>从 "...\Ljwj_bmc\..." 路径或 "... wj1_bmc ..." 命令中取项目代码 bmc (3 位)</summary>
    Public Function z_GetBmc(ByVal cText As String) As String
        If cText Is Nothing Then Return ""
        ' "\Ljwj_" is tried before "wj1_", ignoring case; a key followed by fewer than 3
        ' characters falls through to the next key. "D:\x\Ljwj_001\a.doc" gives "001".
        For Each cKey As String In New String() {"\Ljwj_", "wj1_"}
            Dim nPo As Integer = cText.IndexOf(cKey, StringComparison.CurrentCultureIgnoreCase)
            If nPo >= 0 AndAlso nPo + cKey.Length + 3 <= cText.Length Then
                Return cText.Substring(nPo + cKey.Length, 3)
            End If
        Next
        Return ""
    End Function

    ''' <summary>把信息库密码串 "用户~,~密码~,~类型" 分开</summary>
    Public Sub z_SplitXxkMm(ByVal cXxkMM As String, ByRef cUser As String, ByRef cPwd As String)
        ' Split on "" still returns one element, so aStr(0) is always valid; a missing password
        ' part gives "".
        Dim aStr() As String = Split(If(cXxkMM, ""), "~,~")
        cUser = aStr(0)
        cPwd = If(aStr.Length > 1, aStr(1), "")
    End Sub

    ''' <summary>信息库密码串中的数据库类型 (第三部分)</summary>
    Public Function z_GetDaType(ByVal cXxkMM As String) As SjkTYpe
        Dim aStr() As String = Split(If(cXxkMM, ""), "~,~")
        ' The third part goes through Val, so "2" maps to Sqlserver and text not starting with a
        ' digit gives 0 (None); other numbers are cast as they are.
        If aStr.Length > 2 Then Return CType(CInt(Val(aStr(2))), SjkTYpe)
        Return SjkTYpe.None
    End Function

    ''' <summary>用户组 GroupId 对应的信息库权限</summary>
    Public Function z_GroupIdToXxkQx(ByVal cGroupId As String) As XxkAccessQx
        ' The id is trimmed first; the two special ids get full rights, a blank id gets none, and
        ' any other id gets query rights only.
        Select Case If(cGroupId, "").Trim
            Case "Unlimited", "_0123456789"
                Return XxkAccessQx.FullQx
            Case ""
                Return XxkAccessQx.None
            Case Else
                Return XxkAccessQx.QueryRt
        End Select
    End Function

    ''' <summary>用户组 GroupId 对应的项目权限</summary>
    Public Function z_GroupIdToXmQx(ByVal cGroupId As String) As XmAccessQx
        ' Same three-way split as z_GroupIdToXxkQx, mapped to project levels 4, 0 and 1.
        Select Case If(cGroupId, "").Trim
            Case "Unlimited", "_0123456789"
                Return XmAccessQx.allCanManage
            Case ""
                Return XmAccessQx.cannotAccess
            Case Else
                Return XmAccessQx.canRead
        End Select
    End Function

    ''' <summary>
    ''' 按修改日志 (XxkModiLog) 中的附件命令做本地文件操作: "路径" 删除该文件 (夹);
    ''' "目标~,~源" 把源复制到目标 (源已不在时不做). nDetail 为 BackupFilesJ_* 时是文件夹. "" 为成功
    ''' </summary>
    Public Function z_FjOperat1(ByVal nQx As XmAccessQx, ByVal cCommand As String, ByVal nDetail As DatumOperDetail) As String
        ' The comparison is numeric: FjWriteFile is 2, so XmModi, allCanFl and allCanManage pass,
        ' while canRead, cannotAccess and the negative group-leader codes are refused.
        If nQx < XmAccessQx.FjWriteFile Then Return "没有修改附件的权限！"
        ' An empty command counts as success.
        If cCommand Is Nothing OrElse cCommand.Trim = "" Then Return ""
        Dim aStr() As String = Split(cCommand, "~,~")
        ' Only the two BackupFilesJ_* kinds treat the paths as folders; every other detail means
        ' single files.
        Dim lFolder As Boolean = (nDetail = DatumOperDetail.BackupFilesJ_wj1 OrElse nDetail = DatumOperDetail.BackupFilesJ_wj2)
        If aStr.Length = 1 Then
            ' A single part is a path to delete.
            Return modFileSystem.FileSysOperation(aStr(0), "", If(lFolder, DatumOperDetail.Delete_FileFolder_22, DatumOperDetail.Delete_File_21), False)
        End If
        If lFolder Then
            ' Two parts are target~,~source; a missing source returns "" without copying.
            If Not IO.Directory.Exists(aStr(1)) Then Return ""
            ' FileSysOperation takes the source first and the target second, the reverse of their
            ' order in the command string.
            Return modFileSystem.FileSysOperation(aStr(1), aStr(0), DatumOperDetail.Copy_FileFolder_24, False)
        End If
        If Not IO.File.Exists(aStr(1)) Then Return ""
        Return modFileSystem.FileSysOperation(aStr(1), aStr(0), DatumOperDetail.Copy_File_23, False)
    End Function
#End Region
End Module
