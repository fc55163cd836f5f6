'数据行与表的构造: SQL 栏目/值表达式、记录行 (wj1)、附件文本索引行 (wj1c)、建表命令
Public Module DataBase
    ''' <summary>wj1_bmc 表的基本栏目 (其余栏目由 wj1b 的 sx_zd 定义)</summary>
    Private ReadOnly za_Wj1Base(,) As String = {{"rqsj", "nvarchar(50) NOT NULL PRIMARY KEY"}, {"bmc", "nvarchar(10)"} _
        , {"wjfl", "nvarchar(100)"}, {"wjdj", "int"}, {"yhname", "nvarchar(50)"}, {"wj1mtime", "datetime"} _
        , {"rqsj_p", "nvarchar(50)"}, {"bmc_p", "nvarchar(10)"}, {"filenames", "ntext"}, {"wjzy", "ntext"}, {"rowfcolor", "int"}}

#Region "SQL 表达式"
    ''' <summary>栏目是否在排除列表 (逗号分隔, 两端逗号可有可无, 不分大小写) 中</summary>
    Private Function z_IsExclude(ByVal cField As String, ByVal cExclude As String) As Boolean
        If cExclude Is Nothing OrElse cExclude.Trim = "" Then Return False
        ' Both ends are wrapped in commas so that only whole names match: ",bmc" becomes ",BMC,",
        ' and "bm" does not match it. Items are compared as written, so spaces beside commas
        ' become part of a name.
        Dim cList As String = "," & cExclude.Trim.Trim(","c).ToUpper & ","
        Return cList.IndexOf("," & cField.ToUpper & ",") >= 0
    End Function

    ''' <summary>值的 SQL 文字</summary>
    Public Function z_SqlLiteral(ByVal oVal As Object) As String
        ' Nothing and DBNull both become the SQL keyword NULL, without quotes.
        If oVal Is Nothing OrElse oVal Is DBNull.Value Then Return "NULL"
        Select Case Type.GetTypeCode(oVal.GetType)
            Case TypeCode.String, TypeCode.Char
                ' Doubling single quotes keeps the value inside one SQL string, e.g. O'Brien
                ' becomes 'O''Brien'.
                Return "'" & oVal.ToString.Replace("'", "''") & "'"
            Case TypeCode.DateTime
                Return "'" & CDate(oVal).ToString("yyyy-MM-dd HH:mm:ss") & "'"
            Case TypeCode.Boolean
                ' Booleans become 1 and 0 instead of True and False, which SQL does not take as
                ' numbers.
                Return If(CBool(oVal), "1", "0")
            Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Byte, TypeCode.SByte _
                , TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                ' The invariant culture always writes "." as the decimal point, e.g. 1.5 stays 1.5
                ' and never becomes 1,5.
                Return Convert.ToString(oVal, Globalization.CultureInfo.InvariantCulture)
            Case Else
                ' Any other type falls back to a quoted, quote-doubled ToString text.
                Return "'" & oVal.ToString.Replace("'", "''") & "'"
        End Select
    End Function

    ''' <summary>
    ''' Insert 的 "(f1, f2, …) Values (v1, v2, …)" 部分, 不含 cExclude 中列出的栏目
    ''' </summary>
    Public Function InsertFdValExpe(ByVal oRow As DataRow, ByVal cExclude As String) As String
        Dim aFd As New List(Of String), aVal As New List(Of String)
        For Each oCol As DataColumn In oRow.Table.Columns
            ' Excluded columns are dropped from both lists together, so names and values stay in
            ' the same order.
            If z_IsExclude(oCol.ColumnName, cExclude) Then Continue For
            aFd.Add(oCol.ColumnName)
            aVal.Add(z_SqlLiteral(oRow(oCol)))
        Next
        Return "(" & String.Join(", ", aFd.ToArray) & ") Values (" & String.Join(", ", aVal.ToArray) & ")"
    End Function

    ''' <summary>
    ''' Update 的 "f1=v1, f2=v2" 部分, 只含改动过的栏目 (新行为全部栏目); 无改动时为 ""
    ''' </summary>
    Public Function UpdateFdValExpe(ByVal oRow As DataRow, ByVal cExclude As String) As String
        Dim aExpe As New List(Of String)
        ' Added rows have no Original version, so every column except the excluded ones is
        ' written.
        Dim lHasOrig As Boolean = oRow.HasVersion(DataRowVersion.Original)
        For Each oCol As DataColumn In oRow.Table.Columns
            If z_IsExclude(oCol.ColumnName, cExclude) Then Continue For
            ' Object.Equals compares boxed values, so an unchanged 5 or two DBNulls are skipped.
            ' If all columns are unchanged the result is "".
            If lHasOrig AndAlso Object.Equals(oRow(oCol, DataRowVersion.Original), oRow(oCol)) Then Continue For
            aExpe.Add(oCol.ColumnName & "=" & z_SqlLiteral(oRow(oCol)))
        Next
        Return String.Join(", ", aExpe.ToArray)
    End Function

    ''' <summary>把 oSource 中与 oTarget 同名的栏目值复制过去 (cExclude 中的除外)</summary>
    Public Sub RowDataCopy(ByVal oTarget As DataRow, ByVal oSource As DataRow, ByVal cExclude As String)
        For Each oCol As DataColumn In oSource.Table.Columns
            If z_IsExclude(oCol.ColumnName, cExclude) Then Continue For
            ' Columns only in the source are ignored, so rows of differently shaped tables can be
            ' copied.
            If Not oTarget.Table.Columns.Contains(oCol.ColumnName) Then Continue For
            Dim oTarCol As DataColumn = oTarget.Table.Columns(oCol.ColumnName)
            ' Assigning to read-only or expression columns raises an exception, so those target
            ' columns are left as they are.
            If oTarCol.ReadOnly OrElse oTarCol.Expression <> "" Then Continue For
            oTarget(oTarCol) = oSource(oCol)
        Next
    End Sub

    ''' <summary>
    ''' 性质栏目的更新: 记录行的用户名栏目 (yhname) 置为当前用户
    ''' </summary>
    Public Sub UpdaSqlCommand(ByVal oRow As DataRow, ByVal cYhname As String)
        If oRow.Table.Columns.Contains("yhname") Then oRow("yhname") = cYhname
    End Sub
#End Region

#Region "行与表"
    ''' <summary>新行: 各栏目填默认值 (文字 ""、数值 0、日期 当前时间), 用户名栏目为 cYhname; 已加入表 (如 z_AddTb_903 由表保存各行)</summary>
    Public Function Wj1NewRow(ByVal oTable As DataTable, ByVal cYhname As String) As DataRow
        If oTable Is Nothing Then Return Nothing
        Dim oRow As DataRow = oTable.NewRow
        For Each oCol As DataColumn In oTable.Columns
            ' Read-only, auto-increment and expression columns cannot be set, so they keep the
            ' table's own values.
            If oCol.ReadOnly OrElse oCol.AutoIncrement OrElse oCol.Expression <> "" Then Continue For
            Select Case Type.GetTypeCode(oCol.DataType)
                Case TypeCode.String
                    oRow(oCol) = ""
                Case TypeCode.DateTime
                    oRow(oCol) = Now
                Case TypeCode.Boolean
                    oRow(oCol) = False
                ' Types not listed here, such as unsigned integers, keep the column default.
                Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Byte, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    oRow(oCol) = 0
            End Select
        Next
        If cYhname <> "" AndAlso oTable.Columns.Contains("yhname") Then oRow("yhname") = cYhname
        ' The row is added to the table here, so it has state Added. UpdateFdValExpe would then
        ' write all of its columns.
        oTable.Rows.Add(oRow)
        Return oRow
    End Function

    ''' <summary>新记录表的基本栏目 (无 wj1b 定义的栏目)</summary>
    Public Function Wj1BaseTable() As DataTable
        Dim oTable As New DataTable("wj1")
        For i As Integer = 0 To za_Wj1Base.GetLength(0) - 1
            ' z_FieldType maps each SQL type text to a .NET type. "int" gives Integer, "datetime"
            ' gives Date, and nvarchar or ntext give String.
            oTable.Columns.Add(za_Wj1Base(i, 0), z_FieldType(za_Wj1Base(i, 0), za_Wj1Base(i, 1)))
        Next
        Return oTable
    End Function

    ''' <summary>空记录表: 基本栏目加 wj1b 定义的栏目</summary>
    Public Function Wj1Table_new(ByVal oWj1bView As DataView) As DataTable
        Dim oTable As DataTable = Wj1BaseTable()
        If oWj1bView Is Nothing Then Return oTable
        For Each oRowV As DataRowView In oWj1bView
            ' Column types come from the name prefix alone, e.g. "WJ1_I03" gives int, hence
            ' Integer. Duplicates of existing columns are skipped.
            Dim cZd As String = oRowV("sx_zd").ToString.Trim
            If cZd <> "" AndAlso Not oTable.Columns.Contains(cZd) Then oTable.Columns.Add(cZd, z_FieldType(cZd, ""))
        Next
        Return oTable
    End Function

    ''' <summary>Select 的栏目列表: 基本栏目 (wjzy 除外) 加 wj1b 定义的栏目</summary>
    Public Function Wj1FieldList(ByVal oWj1bView As DataView) As String
        Dim aFd As New List(Of String)
        For i As Integer = 0 To za_Wj1Base.GetLength(0) - 1
            ' Only wjzy is left out of the base columns. Every other base column is always
            ' selected.
            If za_Wj1Base(i, 0) <> "wjzy" Then aFd.Add(za_Wj1Base(i, 0))
        Next
        If oWj1bView IsNot Nothing Then
            For Each oRowV As DataRowView In oWj1bView
                Dim cZd As String = oRowV("sx_zd").ToString.Trim
                ' List.Contains is case-sensitive, so names differing only in case are both
                ' listed.
                If cZd <> "" AndAlso Not aFd.Contains(cZd) Then aFd.Add(cZd)
            Next
        End If
        Return String.Join(", ", aFd.ToArray)
    End Function

    ''' <summary>记录的标题: WJ1_C01 栏目, 没有时为 rqsj</summary>
    Public Function Wj1Title(ByVal oWj1Row As DataRow) As String
        If oWj1Row.Table.Columns.Contains("WJ1_C01") Then
            Dim cTitle As String = oWj1Row("WJ1_C01").ToString.Trim
            ' A WJ1_C01 that is blank or only spaces also falls back to rqsj.
            If cTitle <> "" Then Return cTitle
        End If
        Return oWj1Row("rqsj").ToString.Trim
    End Function

    ''' <summary>附件文本索引表 (wj1_bmc c) 的结构</summary>
    Public Function Wj1cTable() As DataTable
        Dim oTable As New DataTable("wj1c")
        oTable.Columns.Add("rqsj_1c", GetType(String))
        oTable.Columns.Add("wjmc_1c", GetType(String))
        oTable.Columns.Add("wjcc_1c", GetType(Integer))
        oTable.Columns.Add("xgrq_1c", GetType(Date))
        oTable.Columns.Add("uniquekey", GetType(String))
        oTable.Columns.Add("wbnr_1c", GetType(String))
        oTable.Columns.Add("wbnr_sy", GetType(String))
        Return oTable
    End Function

    Public Function Wj1cNewRow() As DataRow
        ' Each call builds a new wj1c table. The row is already added to it, with wjcc_1c 0,
        ' xgrq_1c the current time and text columns "".
        Return Wj1NewRow(Wj1cTable(), "")
    End Function

    ''' <summary>行的独立副本 (在复制结构的新表中)</summary>
    Public Function NewRow(ByVal oRow As DataRow) As DataRow
        ' Clone copies columns and constraints but no rows, so the copy is the only row and sits
        ' at index 0.
        Dim oTable As DataTable = oRow.Table.Clone
        ' A detached row is added through its values. Other rows go through ImportRow, which keeps
        ' the row state and original values, so UpdateFdValExpe behaves the same on the copy.
        If oRow.RowState = DataRowState.Detached Then oTable.Rows.Add(oRow.ItemArray) Else oTable.ImportRow(oRow)
        Return oTable.Rows(0)
    End Function

    ''' <summary>行的独立副本的 DataRowView</summary>
    Public Function NewRowView(ByVal oRow As DataRow) As DataRowView
        ' DefaultView of the one-row clone table lists the copy at position 0.
        Return NewRow(oRow).Table.DefaultView(0)
    End Function
    Public Function NewRowView(ByVal oRowV As DataRowView) As DataRowView
        Return NewRowView(oRowV.Row)
    End Function
#End Region

#Region "建表命令"
    ''' <summary>栏目名对应的 SQL 类型: WJ1_C 文字 (长度 nLen), WJ1_I 整数, WJ1_T 日期, WJ1_N 数值, WJ1_M 长文字</summary>
    Public Function z_SqlType(ByVal cZd As String, ByVal nLen As Integer) As String
        ' The fifth character picks the kind, e.g. "WJ1_N02" gives "N" and so float. Names without
        ' the WJ1_ prefix count as "C".
        Dim cKind As String = If(cZd.Length > 4 AndAlso cZd.StartsWith("WJ1_", StringComparison.OrdinalIgnoreCase), cZd.Substring(4, 1).ToUpper, "C")
        Select Case cKind
            Case "I" : Return "int"
            Case "T" : Return "datetime"
            Case "N" : Return "float"
            Case "M" : Return "ntext"
            Case Else
                ' Lengths outside 1 to 4000 become 255, so ("WJ1_C01", 0) gives nvarchar(255).
                If nLen <= 0 OrElse nLen > 4000 Then nLen = 255
                Return "nvarchar(" & nLen.ToString & ")"
        End Select
    End Function

    Private Function z_FieldType(ByVal cZd As String, ByVal cSqlType As String) As Type
        If cSqlType = "" Then cSqlType = z_SqlType(cZd, 0)
        ' Checks are done in this order on the start of the text. "nvarchar(…)" and "ntext" match
        ' none of them and become String.
        If cSqlType.StartsWith("int") Then Return GetType(Integer)
        If cSqlType.StartsWith("datetime") Then Return GetType(Date)
        If cSqlType.StartsWith("float") Then Return GetType(Double)
        Return GetType(String)
    End Function

    ''' <summary>按 wj1b 的栏目定义 (sx_zd, sx_cd) 构造 CREATE TABLE wj1_bmc</summary>
    Public Function Wj1CreateStr(ByVal oWj1bTable As DataTable, ByVal cBmc As String) As String
        Dim aFd As New List(Of String), aNames As New List(Of String)
        For i As Integer = 0 To za_Wj1Base.GetLength(0) - 1
            ' Base columns of type ntext get DEFAULT '', so new rows have empty text instead of
            ' NULL.
            aFd.Add(za_Wj1Base(i, 0) & " " & za_Wj1Base(i, 1) & If(za_Wj1Base(i, 1) = "ntext", " DEFAULT ''", ""))
            aNames.Add(za_Wj1Base(i, 0).ToUpper)
        Next
        If oWj1bTable IsNot Nothing Then
            For Each oRow As DataRow In oWj1bTable.Rows
                ' Fields of a deleted DataRow cannot be read, so deleted definition rows are
                ' skipped.
                If oRow.RowState = DataRowState.Deleted Then Continue For
                Dim cZd As String = oRow("sx_zd").ToString.Trim
                ' Names are compared in upper case, so "wjfl" or a repeated "WJ1_C01" does not
                ' create a second column.
                If cZd = "" OrElse aNames.Contains(cZd.ToUpper) Then Continue For
                Dim nLen As Integer = 0
                ' Val reads a leading number, e.g. "100" gives 100. Text that is not a number
                ' gives 0, which z_SqlType turns into 255.
                If oWj1bTable.Columns.Contains("sx_cd") Then nLen = CInt(Val(oRow("sx_cd").ToString))
                aFd.Add(cZd & " " & z_SqlType(cZd, nLen))
                aNames.Add(cZd.ToUpper)
            Next
        End If
        Return "CREATE TABLE wj1_" & cBmc & " (" & String.Join(", ", aFd.ToArray) & ")"
    End Function

    ''' <summary>CREATE TABLE wj1_bmc c (附件文本索引)</summary>
    Public Function Wj1c_CreateStr(ByVal cBmc As String) As String
        ' The index table name is the record table name plus "c", e.g. cBmc "a1" gives wj1_a1c.
        ' uniquekey is its primary key.
        Return "CREATE TABLE wj1_" & cBmc & "c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50)" _
            & ", wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '')"
    End Function
#End Region

#Region "检索条件"
    ''' <summary>
    ''' 比较关系的名称 (显示用), 序号同 JsgxArr2; “介于”用两个值。nFlag = 1: 数值字段的关系;
    ''' 其他: 另加文字字段的“包含”“不包含” (序号在 JsgxArr2 之后)
    ''' </summary>
    Public Function JsgxArr1(ByVal nFlag As Integer) As String()
        ' Index 6, "介于" (between), is the one relation that uses both values, jsnr1 and jsnr2.
        If nFlag = 1 Then Return New String() {"等于", "大于", "大于等于", "小于", "小于等于", "不等于", "介于"}
        ' Indexes 7 and 8 have no entry in JsgxArr2. z_CondiOne recognises them by that array's
        ' length and builds LIKE conditions for them.
        Return New String() {"等于", "大于", "大于等于", "小于", "小于等于", "不等于", "介于", "包含", "不包含"}
    End Function

    ''' <summary>与 JsgxArr1 同序的 SQL 比较符</summary>
    Public Function JsgxArr2() As String()
        Return New String() {"=", ">", ">=", "<", "<=", "<>", "BETWEEN"}
    End Function

    ''' <summary>
    ''' 由检索条件构造记录表 wj1_cBmc 的 Where 条件: 类别 cWjfl 内 (含下级类别; cWjfl 为 "" 时不含废纸篓 zzzzzz),
    ''' 不在用户组不可访问的类别 cFlfw_m (以回车换行分隔) 中, 且满足 oSCondiView 的条件 (SCondi 行, 按 bh 的顺序,
    ''' 到第一个 jstj &lt;= 0 的行为止; jstj 1 为“并且”, 2 为“或者”; jsgx 为 JsgxArr1(2) 的序号)。
    ''' 结果作为 SQL 字串交给 GetWj1View 等, 故值写为 SQL 文字 (单引号加倍, LIKE 通配符转义); 字段名只接受字母、数字和下划线。
    ''' </summary>
    Public Function GetWhere_sql(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal cWjfl As String _
                                 , ByVal cFlfw_m As String, ByVal oSCondiView As DataView) As String
        Dim cWhere As String = DatumDea_.GetWj1SqlComm_2(cWjfl, cFlfw_m)
        ' The check for IS NULL keeps records without a category. In SQL, NULL<>'zzzzzz' is not
        ' true, so those rows would otherwise drop out.
        If cWjfl Is Nothing OrElse cWjfl.Trim = "" Then cWhere &= " AND (wjfl IS NULL OR wjfl<>'zzzzzz')"
        Dim cCondi As String = z_CondiWhere(oSCondiView, cBmc)
        ' Search conditions are joined to the category condition by AND, as one bracketed group.
        If cCondi <> "" Then cWhere &= " AND " & cCondi
        Return cWhere
    End Function

    ''' <summary>
    ''' 组合检索: 子项目 cBmc_c (其记录以 bmc_p、rqsj_p 指向项目 cBmc 的记录) 的检索条件 oSCondiView_c,
    ''' 作为项目 cBmc 的记录的条件 "rqsj IN (Select rqsj_p From wj1_cBmc_c Where …)"; 无条件时为 ""。
    ''' </summary>
    Public Function GetWhere_sql_c(ByVal oWj8RowV As DataRowView, ByVal cBmc_c As String _
                                   , ByVal oSCondiView_c As DataView, ByVal cBmc As String) As String
        ' The subproject name becomes part of a table name, so it must pass the letters, digits
        ' and underscore check or the whole condition is dropped.
        If cBmc_c Is Nothing OrElse Not z_IsName(cBmc_c.Trim) Then Return ""
        Dim cCondi As String = z_CondiWhere(oSCondiView_c, cBmc_c.Trim)
        If cCondi = "" Then Return ""
        ' cBmc is placed inside quotes with single quotes doubled. The subquery excludes the
        ' wastebasket category just as GetWhere_sql does.
        Return "rqsj IN (Select rqsj_p From wj1_" & cBmc_c.Trim & " Where bmc_p='" & If(cBmc, "").Trim.Replace("'", "''") _
            & "' AND (wjfl IS NULL OR wjfl<>'zzzzzz') AND " & cCondi & ")"
    End Function

    '字段名 (表名) 只含字母、数字和下划线
    Private Function z_IsName(ByVal cName As String) As Boolean
        Return cName <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(cName, "^[A-Za-z0-9_]+$")
    End Function

    '各检索条件连成一个条件: 按顺序左结合, 如 ((c1 AND c2) OR c3)
    Private Function z_CondiWhere(ByVal oSCondiView As DataView, ByVal cBmc As String) As String
        If oSCondiView Is Nothing Then Return ""
        Dim cWhere As String = ""
        For Each oRowV As DataRowView In oSCondiView
            Dim nJstj As Integer = CInt(Val(oRowV("jstj").ToString))
            ' Reading stops at the first row whose jstj is 0, empty or not a number. Rows after it
            ' are ignored even if they are filled in.
            If nJstj <= 0 Then Exit For
            Dim cOne As String = z_CondiOne(oRowV("jszd").ToString.Trim, CInt(Val(oRowV("jsgx").ToString)) _
                                            , oRowV("jsnr1").ToString.Trim, oRowV("jsnr2").ToString.Trim, cBmc)
            ' A row with an invalid field name gives "", and its AND or OR is not applied.
            If cOne = "" Then Continue For
            If cWhere = "" Then
                cWhere = cOne
            Else
                ' The first condition's jstj only needs to be positive. Each later one is AND
                ' unless jstj is 2. Rows c1, c2(1), c3(2) give ((c1 AND c2) OR c3).
                cWhere = "(" & cWhere & If(nJstj = 2, " OR ", " AND ") & cOne & ")"
            End If
        Next
        If cWhere = "" Then Return ""
        ' The outer brackets keep the whole group together when the caller joins it with AND.
        Return "(" & cWhere & ")"
    End Function

    '一个条件: “包含”“不包含”为 LIKE, 其他由 DatumDea_.GetWj1SqlComm_1 构造
    Private Function z_CondiOne(ByVal cField As String, ByVal nGx As Integer, ByVal cVal1 As String _
                                , ByVal cVal2 As String, ByVal cBmc As String) As String
        ' Only names of letters, digits and underscores are accepted, because the field is put
        ' into the SQL without quotes.
        If Not z_IsName(cField) Then Return ""
        ' nLike is 7, the length of JsgxArr2. So 7 means "包含" (contains) and 8 means "不包含" (does
        ' not contain), matching JsgxArr1.
        Dim nLike As Integer = JsgxArr2().Length
        If nGx = nLike OrElse nGx = nLike + 1 Then
            ' Wildcards are escaped with $ before quotes are doubled. Value "5%" gives field LIKE
            ' '%5$%%' ESCAPE '$', which matches a literal "5%".
            Dim cLike As String = cField & " LIKE '%" & dllCommon_cj.commonClass.z_ChecLikeStri(cVal1, "$"c).Replace("'", "''") & "%' ESCAPE '$'"
            If nGx = nLike Then Return cLike
            ' NULL fields are counted as not containing the text, because NOT LIKE on NULL is not
            ' true in SQL.
            Return "(" & cField & " IS NULL OR NOT " & cLike & ")"
        End If
        ' All other relations, indexes 0 to 6, are built by DatumDea_.GetWj1SqlComm_1.
        Return DatumDea_.GetWj1SqlComm_1(Nothing, cBmc, cField, nGx, cVal1, cVal2)
    End Function
#End Region
End Module
