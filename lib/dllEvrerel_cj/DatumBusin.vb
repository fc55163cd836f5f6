'数据业务类: 本地库 (New DatumBusin("")) 与 Web 库的客户端
'本地: 直接在信息库文件上执行 (.sdf 经 DatumDea_s, .mdf 经 DatumDea_m); Web: 调用 WebDatumDeal.asmx
'参数: cXxkMM = "用户~,~密码~,~数据库类型", cConnPara = 信息库文件路径 (Web 时为服务器上的相对路径)
Imports System.Data.Common
Imports System.IO
Imports dllEvrerel_cj.Enums

Namespace DatumBusin
    ''' <summary>
    ''' Client for one information database, local or web, fixed at construction by zc_UrlDatumFile.
    ''' Each public method first checks IsWeb and, if set, sends its own name and all its arguments
    ''' in order to z_Web. Otherwise it works locally, opening a connection from z_Conn inside Using
    ''' for that one call, so no connection outlives a call. Results and error values are kept the
    ''' same shape in both modes, so callers need not know which mode is active.
    ''' </summary>
    Public Class DatumBusin
        ''' <summary>
        ''' Trimmed service address; the empty string selects local mode for every method of this
        ''' instance.
        ''' </summary>
        Private zc_UrlDatumFile As String

        ''' <summary>cUrlDatumFile: "" 为本地库; 否则为 WebDatumDeal.asmx 的地址</summary>
        Public Sub New(ByVal cUrlDatumFile As String)
            ' If(…, "") turns Nothing into "" before Trim, so Nothing, "" and whitespace-only all
            ' give local mode.
            zc_UrlDatumFile = If(cUrlDatumFile, "").Trim
        End Sub

        Private ReadOnly Property IsWeb As Boolean
            Get
                Return zc_UrlDatumFile <> ""
            End Get
        End Property

        ''' <summary>本地库连接 (未打开): .mdf 为 SQL Server, 其余为 SQL Server Compact</summary>
        Private Function z_Conn(ByVal cConnPara As String) As DbConnection
            ' The extension test ignores case, so "D:\xxk\Info.MDF" goes to DatumDea_m, while
            ' ".sdf", any other extension or none goes to DatumDea_s; the connection is returned
            ' unopened and the caller disposes it.
            If cConnPara.EndsWith(".mdf", StringComparison.OrdinalIgnoreCase) Then Return DatumDea_m.GetConnectObj(cConnPara)
            Return DatumDea_s.GetConnectObj(cConnPara)
        End Function

#Region "数据"
        ''' <summary>检索 (cSql 为空时取整个表); 结果为 DataSet 的第一个表 (名为 cTbName); 出错返回 Nothing</summary>
        Public Function DatumDealAcce_ds(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cSql As String, ByVal cTbName As String) As DataSet
            ' In web mode a failed connection also comes back as Nothing, so callers cannot tell a
            ' local query error from a web failure.
            If IsWeb Then Return z_Web("DatumDealAcce_ds", cXxkMM, cConnPara, cSql, cTbName)
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' The table is named cTbName, so callers can find it by that name in the returned
                ' DataSet.
                Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, cSql, cTbName)
                If oTable Is Nothing Then Return Nothing
                Dim oDs As New DataSet
                oDs.Tables.Add(oTable)
                Return oDs
            End Using
        End Function

        ''' <summary>每条 Select 一个表, 表名为命令中 From 后的表名; 出错的命令不产生表</summary>
        Public Function GetDataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String, ByVal nFlag As Integer) As DataSet
            If IsWeb Then Return z_Web("GetDataSet", cXxkMM, cConnPara, arrSql, nFlag)
            Dim oDs As New DataSet
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' Each command's table name comes from z_TbName, and a later command for a name
                ' already present is skipped: {"Select * From wj5", "Select bmc From wj5"} yields
                ' one table wj5 from the first command only.
                For Each cSql As String In arrSql
                    Dim cTbName As String = z_TbName(cSql)
                    If oDs.Tables.Contains(cTbName) Then Continue For
                    Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, cSql, cTbName)
                    ' A command that gives Nothing adds no table, so the DataSet can hold fewer
                    ' tables than commands and must be read by name, not by index.
                    If oTable IsNot Nothing Then oDs.Tables.Add(oTable)
                Next
            End Using
            Return oDs
        End Function

        ''' <summary>命令中 From 后的第一个表名</summary>
        Private Shared Function z_TbName(ByVal cSql As String) As String
            ' The part is split on spaces, commas and parentheses and its second word is taken, so
            ' a part such as "From wj5 a" gives "wj5"; with fewer than two words the whole trimmed
            ' part is used as the name.
            Dim cPart As String = DatumDea_.ExtractFromSQL(cSql, 2).Trim
            Dim aWord() As String = cPart.Split(New Char() {" "c, ","c, "("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
            If aWord.Length >= 2 Then Return aWord(1)
            Return cPart
        End Function

        ''' <summary>
        ''' 项目数据集: nFlag 2 = 表 Wj6; 3 = 表 Wj5 (不含 cNoBmc 中的项目, 如 "'998','999'"); 4 = 同 3 (含子项目)
        ''' </summary>
        Public Function GetXmDataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cNoBmc As String, ByVal nFlag As Integer) As DataSet
            If IsWeb Then Return z_Web("GetXmDataSet", cXxkMM, cConnPara, cNoBmc, nFlag)
            ' Only nFlag 2 reads Wj6; every other value, including 3 and 4, takes the Wj5 path
            ' below, which treats them alike.
            If nFlag = 2 Then Return DatumDealAcce_ds(cXxkMM, cConnPara, "Select * From Wj6", "Wj6")
            '3/4: Wj5 各行加上当前用户的用户组对该数据表的权限 (YhzFwqx; 没有时按用户组取缺省权限)
            Dim cSql As String = "Select a.*, b.XmQx_i, b.WjdjAllow_i, b.UniqueKey, b.Zdfw_i, b.Zdfw_m, b.Fjgl_i, b.Flfw_i, b.Flfw_m" _
                & " From Wj5 a Left Outer Join YhzFwqx b On a.bmc=b.bmc AND b.GroupId=?"
            ' cNoBmc is pasted verbatim into NOT IN, so it must already be a quoted,
            ' comma-separated list such as "'998','999'"; Nothing or blank adds no filter.
            If cNoBmc IsNot Nothing AndAlso cNoBmc.Trim <> "" Then cSql &= " Where a.bmc NOT IN (" & cNoBmc & ")"
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' The user's group must be resolved first because it is the ? parameter of the
                ' join; a wrong password, unknown or forbidden user gives "" and the whole call
                ' returns Nothing.
                Dim cGroupId As String = z_GroupId(oConn, cXxkMM)
                If cGroupId = "" Then Return Nothing
                Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, cSql, "Wj5", New Object() {cGroupId})
                If oTable Is Nothing Then Return Nothing
                ' Rows with no YhzFwqx match have NULL permission columns from the outer join;
                ' z_Wj5RowQx fills them from the group defaults.
                For Each oRow As DataRow In oTable.Rows
                    z_Wj5RowQx(oRow, cGroupId)
                Next
                ' Marks every row Unchanged, so the filled-in defaults are not seen as pending
                ' edits if the table is later used for updates.
                oTable.AcceptChanges()
                Dim oDs As New DataSet
                oDs.Tables.Add(oTable)
                Return oDs
            End Using
        End Function

        ''' <summary>信息库密码串中的用户 (YhCode 中未禁用的) 的用户组; 没有时为 ""</summary>
        Private Shared Function z_GroupId(ByVal oConn As DbConnection, ByVal cXxkMM As String) As String
            Dim cUser As String = "", cPwd As String = ""
            ' The user and password are split out of cXxkMM and passed as ? parameters, not pasted
            ' into the SQL text.
            DatumDea_.z_SplitXxkMm(cXxkMM, cUser, cPwd)
            Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, "Select GroupId From YhCode Where Yhname=? AND AccessMm=? AND IsForbid_i=0" _
                                                           , "YhCode", New Object() {cUser, cPwd})
            If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then Return ""
            ' Only the first matching row is used, trimmed; a user found more than once gets the
            ' first row's group.
            Return oTable.Rows(0)("GroupId").ToString.Trim
        End Function

        ''' <summary>一个 Wj5 行的权限栏目: 没有 YhzFwqx 行时按用户组取缺省值 (998 书签可管理, 997 及必做项至少可分类)</summary>
        Private Shared Sub z_Wj5RowQx(ByVal oRow As DataRow, ByVal cGroupId As String)
            ' The first branch covers two cases: no YhzFwqx row (UniqueKey NULL) or a stored
            ' allCanManage. Both get the full-access values for the columns that follow; any other
            ' stored permission keeps its row and only has dependent values cleared.
            If oRow("UniqueKey") Is DBNull.Value OrElse CInt(oRow("XmQx_i")) = XmAccessQx.allCanManage Then
                If oRow("UniqueKey") Is DBNull.Value Then
                    ' Example: a group whose default is cannotAccess gets allCanManage on "998",
                    ' allCanFl on "997" or on a row with bzx = 1, and canRead on an ordinary row
                    ' such as "105". A group whose default is allCanManage keeps it on every row.
                    Dim enQx As XmAccessQx = DatumDea_.z_GroupIdToXmQx(cGroupId)
                    Dim cBmc As String = oRow("bmc").ToString.Trim
                    If cBmc = "998" Then
                        enQx = XmAccessQx.allCanManage
                    ElseIf (cBmc = "997" OrElse Val(oRow("bzx").ToString) = 1) AndAlso enQx <> XmAccessQx.allCanManage Then
                        enQx = XmAccessQx.allCanFl
                    ElseIf enQx = XmAccessQx.cannotAccess Then
                        enQx = XmAccessQx.canRead
                    End If
                    oRow("XmQx_i") = enQx
                End If
                ' Manage or default rows get no record-level restriction and empty field (Zdfw)
                ' and category (Flfw) ranges.
                oRow("WjdjAllow_i") = Wjdj.NiMingCx
                oRow("Zdfw_i") = 0 : oRow("Zdfw_m") = "" : oRow("Fjgl_i") = 0
                oRow("Flfw_i") = 0 : oRow("Flfw_m") = ""
            Else
                ' A zero bylms forces WjdjAllow_i to NiMingCx whatever is stored.
                If Val(oRow("bylms").ToString) = 0 Then oRow("WjdjAllow_i") = Wjdj.NiMingCx
                ' A range text is kept only while its flag is nonzero, so readers may rely on an
                ' empty Zdfw_m or Flfw_m whenever the flag is 0.
                If Val(oRow("Zdfw_i").ToString) = 0 Then oRow("Zdfw_m") = ""
                If Val(oRow("Flfw_i").ToString) = 0 Then oRow("Flfw_m") = ""
            End If
        End Sub

        ''' <summary>未注册软件对本地信息库的限定容量 (记录数); 接近 (九成) 时提示, 达到时不能再添加, 超过时不能调用</summary>
        Public Const zn_RegiRecLimit As Integer = 1000

        ''' <summary>信息库各数据表的记录总数与限定容量比较</summary>
        Private Shared Function z_XxkRegiCheck(ByVal oConn As DbConnection) As XxkIsFull
            ' If Wj5 cannot be read, the total stays 0 and the result is Normal.
            Dim oWj5 As DataTable = DatumDea_.z_GetTable(oConn, "Select bmc From Wj5", "Wj5")
            Dim nCount As Integer = 0
            If oWj5 IsNot Nothing Then
                For Each oRow As DataRow In oWj5.Rows
                    ' Counts every wj1_<bmc> table listed in Wj5; a table whose count returns
                    ' Nothing adds nothing instead of stopping the check.
                    Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, "Select Count(*) From wj1_" & oRow("bmc").ToString.Trim)
                    If oVal IsNot Nothing Then nCount += CInt(oVal)
                Next
            End If
            ' With the limit 1000: a total above 1000 gives BloomLocking, exactly 1000 gives
            ' Manner_1000, 900 to 999 gives Full (1000 * 9 \ 10 = 900 by integer division), and
            ' below 900 gives Normal.
            If nCount > zn_RegiRecLimit Then Return XxkIsFull.BloomLocking
            If nCount = zn_RegiRecLimit Then Return XxkIsFull.Manner_1000
            If nCount >= zn_RegiRecLimit * 9 \ 10 Then Return XxkIsFull.Full
            Return XxkIsFull.Normal
        End Function

        ''' <summary>
        ''' 分页检索记录表: cSortFD 如 "rqsj_ASC" / "uniquekey_DESC"; nStartNu 从 1 起; nRecCount = 0 表示全部
        ''' </summary>
        Public Function GetWj1DataSet(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cWj1Name As String _
                                      , ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD As String _
                                      , ByVal nStartNu As Integer, ByVal nRecCount As Integer) As DataSet
            If IsWeb Then Return z_Web("GetWj1DataSet", cXxkMM, cConnPara, cWj1Name, cFieldList, cWhere, cSortFD, nStartNu, nRecCount)
            ' Empty field lists and conditions are replaced so the built Select stays valid: "*"
            ' and "1=1".
            If cFieldList Is Nothing OrElse cFieldList.Trim = "" Then cFieldList = "*"
            If cWhere Is Nothing OrElse cWhere.Trim = "" Then cWhere = "1=1"
            ' The sort order defaults to rqsj when cSortFD is Nothing or blank.
            Dim cOrder As String = "rqsj"
            If cSortFD IsNot Nothing AndAlso cSortFD.Trim <> "" Then
                ' Only the text after the last underscore is read as a direction: "uniquekey_DESC"
                ' or "_DES" gives "uniquekey DESC", "rqsj_ASC" gives "rqsj", and "sx_zd" is used
                ' whole because "ZD" is no direction. nPo > 0 keeps a leading underscore from
                ' being read as the separator.
                Dim nPo As Integer = cSortFD.LastIndexOf("_")
                If nPo > 0 AndAlso (cSortFD.Substring(nPo + 1).ToUpper = "DESC" OrElse cSortFD.Substring(nPo + 1).ToUpper = "DES") Then
                    cOrder = cSortFD.Substring(0, nPo) & " DESC"
                ElseIf nPo > 0 AndAlso cSortFD.Substring(nPo + 1).ToUpper = "ASC" Then
                    cOrder = cSortFD.Substring(0, nPo)
                Else
                    cOrder = cSortFD
                End If
            End If
            Dim cFrom As String = cWj1Name
            ' Table 001 is virtual: each permitted table contributes "Select cFieldList From wj1_x
            ' Where its condition", joined by UNION ALL into the derived table hbjs. cFieldList
            ' must therefore exist in every such table, and the outer condition becomes 1=1
            ' because the filters already sit inside.
            If cWj1Name.Equals("wj1_001", StringComparison.OrdinalIgnoreCase) Then
                '组合检索: 各数据表中满足条件的记录合在一起 (cWhere 为 GetHbjsCount 的条件文字)
                Dim oWhere As Dictionary(Of String, String) = z_HbjsWhere(cXxkMM, cConnPara, cWhere)
                ' A condition text that cannot be resolved, or that leaves no table, returns
                ' Nothing instead of running an empty UNION.
                If oWhere Is Nothing OrElse oWhere.Count = 0 Then Return Nothing
                cFrom = "(" & String.Join(" UNION ALL ", oWhere.Select(Function(o) "Select " & cFieldList & " From " & o.Key & " Where " & o.Value)) & ") AS hbjs"
                cWhere = "1=1"
            End If
            Dim cSql As String
            ' A zero or negative nRecCount returns all rows. Otherwise rows nStartNu to nStartNu +
            ' nRecCount - 1 are returned: a start of 21 and a count of 20 gives rows 21 to 40.
            ' GetWj1SqlComm_00 builds the paging SQL for the database type read from cXxkMM.
            If nRecCount <= 0 Then
                cSql = "Select " & cFieldList & " From " & cFrom & " Where " & cWhere & " Order By " & cOrder
            Else
                cSql = DatumDea_.GetWj1SqlComm_00(DatumDea_.z_GetDaType(cXxkMM), cFrom, cFieldList, cWhere, cOrder _
                                                  , nStartNu, nStartNu + nRecCount - 1)
            End If
            ' The result table is named cWj1Name even when it came from the hbjs union.
            Return DatumDealAcce_ds(cXxkMM, cConnPara, cSql, cWj1Name)
        End Function

        ''' <summary>组合检索 (数据表 001) 的记录数; -1 表示出错</summary>
        Public Function GetHbjsCount(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cWhere As String) As Integer
            If IsWeb Then
                Dim oVal As Object = z_Web("GetHbjsCount", cXxkMM, cConnPara, cWhere)
                ' A web failure (Nothing) is mapped to the same -1 as a local error.
                Return If(oVal Is Nothing, -1, CInt(oVal))
            End If
            Dim oWhere As Dictionary(Of String, String) = z_HbjsWhere(cXxkMM, cConnPara, cWhere)
            ' Nothing gives -1, but an empty dictionary gives 0 because the loop below does not
            ' run.
            If oWhere Is Nothing Then Return -1
            Dim nCount As Integer = 0
            Using oConn As DbConnection = z_Conn(cConnPara)
                For Each oItem As KeyValuePair(Of String, String) In oWhere
                    Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, "Select Count(*) From " & oItem.Key & " Where " & oItem.Value)
                    ' One table that cannot be counted makes the whole result -1, never a partial
                    ' sum.
                    If oVal Is Nothing Then Return -1
                    nCount += CInt(oVal)
                Next
            End Using
            Return nCount
        End Function

        ''' <summary>
        ''' 组合检索的各数据表 (wj1_bmc) 及其 Where 条件: 当前用户可访问的、代码小于 900 的数据表 (001 除外)。
        ''' cWher_jh 为条件文字: 第一行为类别, 其后每行一个条件 "jstj~,~jszd~,~jsgx~,~jsnr1~,~jsnr2";
        ''' 一行 "~,~" 之后的条件为各数据表的子项目 (wj5.bmc_c) 的条件 (见 DataBase.GetWhere_sql、GetWhere_sql_c)
        ''' </summary>
        Private Function z_HbjsWhere(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cWher_jh As String) As Dictionary(Of String, String)
            Dim aLine() As String = Split(If(cWher_jh, ""), vbCrLf)
            ' Two condition tables with the same five columns: index 0 for the tables' own
            ' conditions, index 1 for their sub-item conditions.
            Dim aCondi() As DataTable = {New DataTable, New DataTable}
            For Each oTable As DataTable In aCondi
                For Each cCol As String In New String() {"jstj", "jszd", "jsgx", "jsnr1", "jsnr2"}
                    oTable.Columns.Add(cCol)
                Next
            Next
            Dim nPart As Integer = 0
            ' A line that is exactly "~,~" switches every later line to the sub-item table, with
            ' no way back. A line that does not split into exactly five items, such as a blank
            ' one, is dropped.
            For i As Integer = 1 To aLine.Length - 1
                If aLine(i) = "~,~" Then nPart = 1 : Continue For
                Dim aItem() As String = Split(aLine(i), "~,~")
                If aItem.Length = 5 Then aCondi(nPart).Rows.Add(aItem)
            Next
            ' Reuses GetXmDataSet mode 3 with "'001'" excluded, so each row already carries the
            ' user's XmQx_i and Flfw_m, defaults included.
            Dim oWj5 As DataSet = GetXmDataSet(cXxkMM, cConnPara, "'001'", 3)
            If oWj5 Is Nothing Then Return Nothing
            Dim oWhere As New Dictionary(Of String, String)
            For Each oRow As DataRow In oWj5.Tables(0).Rows
                Dim cBmc As String = oRow("bmc").ToString.Trim
                ' Codes are compared numerically through Val, so "905" is skipped while "105" is
                ' kept; rows whose XmQx_i is 0 or less are also left out of the combined search.
                If Val(cBmc) >= 900 OrElse Val(oRow("XmQx_i").ToString) <= 0 Then Continue For
                Dim cWhere As String = DataBase.GetWhere_sql(Nothing, cBmc, aLine(0), oRow("Flfw_m").ToString, aCondi(0).DefaultView)
                Dim cWhere_c As String = DataBase.GetWhere_sql_c(Nothing, oRow("bmc_c").ToString, aCondi(1).DefaultView, cBmc)
                ' The sub-item condition is joined with AND only when it is non-empty; each key is
                ' the physical table name wj1_<bmc>.
                If cWhere_c <> "" Then cWhere &= " AND " & cWhere_c
                oWhere.Add("wj1_" & cBmc, cWhere)
            Next
            Return oWhere
        End Function

        ''' <summary>
        ''' 单项操作 (由 nDetail 决定): 标量、修改数据 (返回行数, -1001 为失败)、记录数、建表、附件文件操作 ("" 为成功) 等
        ''' </summary>
        Public Function DatumDealOper(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cPara As String, ByVal nDetail As DatumOperDetail) As Object
            If IsWeb Then Return z_Web("DatumDealOper", cXxkMM, cConnPara, cPara, nDetail)
            Select Case nDetail
                Case DatumOperDetail.GetScalar
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Return DatumDea_.z_ExeScalar(oConn, cPara)
                    End Using
                ' A count that cannot be read gives -1 instead of Nothing, so callers can rely on
                ' an Integer result.
                Case DatumOperDetail.GetRowCount
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, cPara)
                        If oVal Is Nothing Then Return -1
                        Return CInt(oVal)
                    End Using
                ' Every data-changing kind, table creation included, runs cPara as one non-query
                ' and returns its result unchanged.
                Case DatumOperDetail.datum_change_, DatumOperDetail.datum_change_hfzt_, DatumOperDetail.datum_changeNoBack_ _
                     , DatumOperDetail.NoShowMess, DatumOperDetail.SaaCreateTable
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        Return DatumDea_.z_ExeNonQuery(oConn, cPara, Nothing)
                    End Using
                ' XxkRegiCheck needs no user and returns early. The other three resolve the group
                ' first, so an unknown user gives "" for Get_wj7_GroupId, whatever
                ' z_GroupIdToXxkQx gives for "" for Allow_xxkAccess, and cannotAccess for CheckQx.
                Case DatumOperDetail.Get_wj7_GroupId, DatumOperDetail.Allow_xxkAccess, DatumOperDetail.CheckQx, DatumOperDetail.XxkRegiCheck
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        If nDetail = DatumOperDetail.XxkRegiCheck Then Return z_XxkRegiCheck(oConn)
                        Dim cGroupId As String = z_GroupId(oConn, cXxkMM)
                        If nDetail = DatumOperDetail.Get_wj7_GroupId Then Return cGroupId
                        If nDetail = DatumOperDetail.Allow_xxkAccess Then Return DatumDea_.z_GroupIdToXxkQx(cGroupId)
                        If cGroupId = "" Then Return XmAccessQx.cannotAccess
                        ' For CheckQx, cPara is the table code. The single row goes through the
                        ' same z_Wj5RowQx as GetXmDataSet, so this check agrees with the
                        ' permission shown in the table list.
                        Dim oTable As DataTable = DatumDea_.z_GetTable(oConn, "Select a.*, b.XmQx_i, b.WjdjAllow_i, b.UniqueKey, b.Zdfw_i, b.Zdfw_m" _
                            & ", b.Fjgl_i, b.Flfw_i, b.Flfw_m From Wj5 a Left Outer Join YhzFwqx b On a.bmc=b.bmc AND b.GroupId=? Where a.bmc=?" _
                            , "Wj5", New Object() {cGroupId, cPara})
                        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then Return XmAccessQx.cannotAccess
                        z_Wj5RowQx(oTable.Rows(0), cGroupId)
                        Return CType(CInt(oTable.Rows(0)("XmQx_i")), XmAccessQx)
                    End Using
                Case DatumOperDetail.查询, DatumOperDetail.GetAllFilenames
                    '文件夹 cPara 中 (含子文件夹) 全部文件的相对路径, 回车换行分隔; 没有时为 ""
                    Dim aRela() As String = modFileSystem.GetRelaFiles(cPara)
                    ' Paths are joined with CR LF; a Nothing result from GetRelaFiles becomes "".
                    Return If(aRela Is Nothing, "", String.Join(vbCrLf, aRela))
                Case DatumOperDetail.Delete_File_21, DatumOperDetail.Delete_FileFolder_22 _
                     , DatumOperDetail.RenameFile, DatumOperDetail.ChangeItemKey
                    Return z_FileOper(cPara, nDetail)
                Case DatumOperDetail.添加
                    ' cPara holds "templateCode~,~newCode"; z_CopyXmTb reads only the first two
                    ' items.
                    Return z_CopyXmTb(cConnPara, Split(cPara, "~,~"))
                Case DatumOperDetail.ClearXxkStru
                    Return z_ClearXxkStru(cXxkMM, cConnPara)
                Case Else
                    ' An unknown kind returns -1001, the same failure value as a data change, so
                    ' callers need test only one value.
                    Return -1001    '没有这种操作: 同修改数据的失败
            End Select
        End Function

        ''' <summary>以数据表 aBmc(0) 为样板新建数据表 aBmc(1): 复制其分类、报表样板、字段 (wj2, wj1d, wj1b) 并建表; "" 为成功</summary>
        Private Function z_CopyXmTb(ByVal cConnPara As String, ByVal aBmc() As String) As String
            Using oConn As DbConnection = z_Conn(cConnPara)
                Dim oWj1b As DataTable = Nothing
                ' The order matters: after the loop oWj1b still holds the template's wj1b rows,
                ' the field definitions used to build the new table, so wj1b must stay last.
                For Each cTb As String In New String() {"wj2", "wj1d", "wj1b"}
                    oWj1b = DatumDea_.z_GetTable(oConn, "Select * From " & cTb & " Where bmc=?", cTb, New Object() {aBmc(0)})
                    If oWj1b Is Nothing Then Return "DatumBusin --调用样板数据表的 " & cTb & " 有误！"
                    ' Rows already filed under the new code are deleted first, so running the copy
                    ' again does not duplicate them.
                    DatumDea_.z_ExeNonQuery(oConn, "Delete From " & cTb & " Where bmc=?", New Object() {aBmc(1)})
                    ' The template rows pass through DatumDea_.ModiTableKey with the new code
                    ' before each row is inserted.
                    DatumDea_.ModiTableKey(cTb, oWj1b, aBmc(1), 0)
                    For Each oRow As DataRow In oWj1b.Rows
                        If DatumDea_.z_ExeNonQuery(oConn, "Insert Into " & cTb & " " & DataBase.InsertFdValExpe(oRow, ""), Nothing) < 0 Then Return "DatumBusin --添加 " & cTb & " 有误！"
                    Next
                Next
                ' The table and its "c" companion are built from the copied wj1b rows. Only -1001
                ' counts as failure here; any other result is taken as success.
                If DatumDea_.z_ExeNonQuery(oConn, DataBase.Wj1CreateStr(oWj1b, aBmc(1)), Nothing) = -1001 _
                    OrElse DatumDea_.z_ExeNonQuery(oConn, DataBase.Wj1c_CreateStr(aBmc(1)), Nothing) = -1001 Then Return "DatumBusin --创建新表 wj1 有误！"
            End Using
            Return ""
        End Function

        ''' <summary>
        ''' 清理信息库的结构 (从备份恢复之前): 删去设置表的行及各数据表 (wj1_*), 用户 (YhCode、YhzCode) 保留;
        ''' 没有完全权限时返回 Nothing, 出错时返回错误信息, 成功时为 ""
        ''' </summary>
        Private Function z_ClearXxkStru(ByVal cXxkMM As String, ByVal cConnPara As String) As String
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' Anything short of FullQx returns Nothing, which is distinct from both ""
                ' (success) and an error message.
                If DatumDea_.z_GroupIdToXxkQx(z_GroupId(oConn, cXxkMM)) <> XxkAccessQx.FullQx Then Return Nothing
                ' Wj5 must be read before its rows are deleted below, because it is the only list
                ' of wj1_ tables to drop.
                Dim oWj5 As DataTable = DatumDea_.z_GetTable(oConn, "Select bmc From wj5", "wj5")
                If oWj5 Is Nothing Then Return "DatumBusin --调用 wj5 有误！"
                For Each oRow As DataRow In oWj5.Rows
                    ' Results of both drops are ignored, so a missing wj1_<bmc> or wj1_<bmc>c
                    ' table does not stop the clearing.
                    DatumDea_.z_ExeNonQuery(oConn, "Drop Table wj1_" & oRow("bmc").ToString.Trim, Nothing)
                    DatumDea_.z_ExeNonQuery(oConn, "Drop Table wj1_" & oRow("bmc").ToString.Trim & "c", Nothing)
                Next
                ' The six setting tables are emptied in one transaction, and its result string is
                ' returned; YhCode and YhzCode are not in the list.
                Return DatumDea_.z_Exec_Tran(oConn, New String() {"Delete From wj2", "Delete From wj1d", "Delete From wj1b", _
                                                                 "Delete From wj6", "Delete From wj5", "Delete From YhzFwqx"}, Nothing)
            End Using
        End Function

        ''' <summary>本地附件操作: 删除文件 (21)、删除文件夹 (22)、改名 (27/28, cPara = "源~,~新名"); "" 为成功</summary>
        Private Function z_FileOper(ByVal cPara As String, ByVal nDetail As DatumOperDetail) As String
            Try
                Select Case nDetail
                    Case DatumOperDetail.Delete_File_21
                        ' A missing file or folder is not an error and still returns "". Folders
                        ' are deleted with all their contents.
                        If File.Exists(cPara) Then File.Delete(cPara)
                    Case DatumOperDetail.Delete_FileFolder_22
                        If Directory.Exists(cPara) Then Directory.Delete(cPara, True)
                    Case Else
                        ' The new name replaces only the last path segment:
                        ' "D:\fj\Ljwj_105\a.txt~,~b.txt" moves the file to "D:\fj\Ljwj_105\b.txt".
                        ' A trailing backslash on the source is trimmed, so folders rename the
                        ' same way.
                        Dim aStr() As String = Split(cPara, "~,~")
                        Dim cSource As String = aStr(0).TrimEnd("\"c)
                        Dim cNewName As String = If(aStr.Length > 1, aStr(1), "")
                        Dim nPo As Integer = cSource.LastIndexOf("\")
                        Dim cTarget As String = If(nPo >= 0, cSource.Substring(0, nPo + 1), "") & cNewName
                        ' Whether the source is a folder is checked first; anything else is moved
                        ' as a file.
                        If Directory.Exists(cSource) Then
                            Directory.Move(cSource, cTarget)
                        Else
                            File.Move(cSource, cTarget)
                        End If
                End Select
                Return ""
            Catch ex As Exception
                ' Any exception becomes a message with the "DatumBusin --" prefix instead of
                ' propagating, so callers must test for "".
                Return "DatumBusin --" & ex.Message
            End Try
        End Function

        ''' <summary>执行带一个 ? 参数的命令; 返回行数, -1001 为失败</summary>
        Public Function DatumDealPara(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal cSql As String _
                                      , ByVal cPara1 As String, ByRef nReadValue As Integer) As Integer
            If IsWeb Then Return z_Web("DatumDealPara", cXxkMM, cConnPara, cSql, cPara1)
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' cPara1 is bound as the single ? parameter; locally nReadValue is not set.
                Return DatumDea_.z_ExeNonQuery(oConn, cSql, New Object() {cPara1})
            End Using
        End Function

        ''' <summary>在一个事务中执行多个命令; "" 为成功</summary>
        Public Function DatumOpera2(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String, ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Return z_Web("DatumOpera2", cXxkMM, cConnPara, arrSql, nDetail)
            Select Case nDetail
                ' For packing, cXxkMM carries the table code and each arrSql entry is a record's
                ' rqsj. For example, cConnPara "D:\xxk\a.sdf" with code "105" and rqsj "r1" packs
                ' folder "D:\xxk\Slwl_fj\Ljwj_105\r1" under the name "r1".
                Case DatumOperDetail.PackDownFj, DatumOperDetail.PackDownLjwjJ
                    '此时 cXxkMM 为数据表的 bmc, arrSql 为各记录的 rqsj: 打包其附件文件夹
                    Dim cLjwj As String = Path.Combine(Path.GetDirectoryName(cConnPara), "Slwl_fj", "Ljwj_" & cXxkMM)
                    Return z_PackDown(cConnPara, arrSql.Select(Function(c) Path.Combine(cLjwj, c)).ToArray, arrSql, True)
                Case DatumOperDetail.Maintain_AllFjFileTime_42
                    ' Returns a file listing, not a transaction result; here arrSql holds folder
                    ' paths.
                    Return z_FjFileTime(arrSql)
            End Select
            ' Every other kind falls through to one transaction over all commands.
            Using oConn As DbConnection = z_Conn(cConnPara)
                Return DatumDea_.z_Exec_Tran(oConn, arrSql, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' 各文件夹中 (含子文件夹) 全部文件的 "名称~,~修改时间" (回车换行分隔);
        ''' 名称相对于附件根 (路径中 "\Ljwj_" 之前的文件夹)
        ''' </summary>
        Private Function z_FjFileTime(ByVal arrFolder() As String) As String
            Dim aLine As New List(Of String)
            For Each cFolder As String In arrFolder
                ' Nothing entries and missing folders are skipped without any marker in the
                ' result.
                If cFolder Is Nothing OrElse Not Directory.Exists(cFolder) Then Continue For
                ' The root is the part before "\Ljwj_": for "D:\xxk\Slwl_fj\Ljwj_105\r1", the file
                ' "…\r1\a.doc" is listed as "Ljwj_105\r1\a.doc". Without that marker, names are
                ' relative to the folder itself.
                Dim cRoot As String = cFolder.TrimEnd("\"c)
                Dim nPo As Integer = cRoot.IndexOf("\Ljwj_", StringComparison.OrdinalIgnoreCase)
                If nPo >= 0 Then cRoot = cRoot.Substring(0, nPo)
                For Each cFile As String In Directory.GetFiles(cFolder, "*", SearchOption.AllDirectories)
                    aLine.Add(cFile.Substring(cRoot.Length + 1) & "~,~" & dllCommon_cj.namDates.DateToStr_s(File.GetLastWriteTime(cFile)))
                Next
            Next
            Return String.Join(vbCrLf, aLine.ToArray)
        End Function

        ''' <summary>
        ''' 多个命令, 每条一个 ? 参数值 ("--NO--NO" 表示无参数), 一个事务中执行, "" 为成功;
        ''' datum_select_ 时每条 Select 一行结果: "序号" 或 "序号,第一个值", 以回车换行分隔
        ''' </summary>
        Public Function DatumOpera3(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrSql() As String _
                                    , ByVal arrPara() As String, ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Return z_Web("DatumOpera3", cXxkMM, cConnPara, arrSql, arrPara, nDetail)
            Select Case nDetail
                Case DatumOperDetail.PackDownFj, DatumOperDetail.PackDownLjwjJ
                    ' Here arrSql holds the source paths and arrPara the names inside the package;
                    ' only PackDownLjwjJ treats the sources as folders.
                    Return z_PackDown(cConnPara, arrSql, arrPara, nDetail = DatumOperDetail.PackDownLjwjJ)
                Case DatumOperDetail.datum_select_
                    ' One line per command, numbered from 0: a command that gives 12 produces
                    ' "0,12", and one that gives Nothing produces just its index, such as "1".
                    Dim aResu(arrSql.Length - 1) As String
                    Using oConn As DbConnection = z_Conn(cConnPara)
                        For i As Integer = 0 To arrSql.Length - 1
                            Dim oVal As Object = DatumDea_.z_ExeScalar(oConn, arrSql(i))
                            aResu(i) = i.ToString & If(oVal Is Nothing, "", "," & oVal.ToString)
                        Next
                    End Using
                    Return String.Join(vbCrLf, aResu)
            End Select
            Using oConn As DbConnection = z_Conn(cConnPara)
                ' Any other kind runs all commands in one transaction, each bound to its matching
                ' arrPara value.
                Return DatumDea_.z_Exec_Tran(oConn, arrSql, arrPara)
            End Using
        End Function

        ''' <summary>
        ''' 打包下载: aSour 为文件 (lFolder = False) 或文件夹 (其中全部文件), aRela 为包中相应的相对名;
        ''' 包在信息库文件夹的 Temp 中, 返回其路径; 出错时为 Nothing
        ''' </summary>
        Private Function z_PackDown(ByVal cConnPara As String, ByVal aSour() As String, ByVal aRela() As String, ByVal lFolder As Boolean) As String
            Dim lisFile As New List(Of String), lisRela As New List(Of String)
            ' aSour and aRela are parallel arrays and must have the same length; aRela(i) names
            ' aSour(i) inside the package.
            For i As Integer = 0 To aSour.Length - 1
                If lFolder Then
                    Dim aChild() As String = modFileSystem.GetRelaFiles(aSour(i))
                    If aChild Is Nothing Then Continue For
                    For Each cChild As String In aChild
                        ' In folder mode, each relative child path has its backslashes converted
                        ' for the local path, while the name in the package keeps "\" separators
                        ' under aRela(i).
                        lisFile.Add(Path.Combine(aSour(i), cChild.Replace("\"c, Path.DirectorySeparatorChar)))
                        lisRela.Add(aRela(i) & "\" & cChild)
                    Next
                ElseIf File.Exists(aSour(i)) Then
                    lisFile.Add(aSour(i)) : lisRela.Add(aRela(i))
                End If
            Next
            ' A random file name in the database folder's Temp subfolder keeps packages from
            ' clashing; the caller later deletes them with ServerOper.
            Dim cPack As String = Path.Combine(Path.GetDirectoryName(cConnPara), "Temp", Path.GetRandomFileName & ".evrerel")
            Dim cErr As String = ""
            ' A negative Compress result gives Nothing; the message in cErr is not returned.
            If modCompress.Compress(cPack, lisFile.ToArray, lisRela.ToArray, cErr) < 0 Then Return Nothing
            Return cPack
        End Function

        ''' <summary>两个信息库 (同一服务器) 之间复制或移动附件</summary>
        Public Function DatumFjToFj(ByVal cXxkMM1 As String, ByVal cConnPara1 As String, ByVal cSource As String _
                                    , ByVal cXxkMM2 As String, ByVal cConnPara2 As String, ByVal cTarget As String _
                                    , ByVal nDetail As DatumOperDetail) As String
            If IsWeb Then Return z_Web("DatumFjToFj", cXxkMM1, cConnPara1, cSource, cXxkMM2, cConnPara2, cTarget, nDetail)
            ' Locally the database credentials and paths are not used; only the two file paths and
            ' nDetail reach FileSysOperation.
            Return modFileSystem.FileSysOperation(cSource, cTarget, nDetail, False)
        End Function
#End Region

#Region "服务器"
        ''' <summary>服务器上的操作 (删除打包文件、同步回传 ...)</summary>
        Public Function ServerOper(ByVal cXxkMM As String, ByVal cConnPara As String, ByVal arrPara() As String, ByVal nDetail As DatumOperDetail) As Object
            If IsWeb Then Return z_Web("ServerOper", cXxkMM, cConnPara, arrPara, nDetail)
            '删除 (21): arrPara 中的各文件; 其余 (同步回传等) 本地没有要做的, 返回 0
            If nDetail = DatumOperDetail.删除 AndAlso arrPara IsNot Nothing Then
                For Each cFile As String In arrPara
                    modFileSystem.FileSysOperation(cFile)
                Next
            End If
            Return 0
        End Function

        ''' <summary>服务器参数; 本地库的服务器时间为本机时间, 识别码为本机识别码 (未注册); Web 库连接不上时返回 Nothing</summary>
        Public Function ServerPara(ByVal enServerPara As Enums.ServerPara, ByVal cPara1 As String) As Object
            If IsWeb Then Return z_Web("ServerPara", enServerPara, cPara1)
            Select Case enServerPara
                Case Enums.ServerPara.NetTime, Enums.ServerPara.Regi_Time
                    ' Both time values use the local clock in "yyyy-MM-dd HH:mm:ss" format.
                    Return Now.ToString("yyyy-MM-dd HH:mm:ss")
                Case Enums.ServerPara.Regi_Sbm
                    ' The suffix "~,~False" is appended to the machine code to mark the software
                    ' as unregistered.
                    Return claZchm.GetZCHM1() & "~,~False"
                Case Else
                    Return Nothing      '其余参数只有信息库网站才有
            End Select
        End Function

        ''' <summary>
        ''' 调用 WebDatumDeal.asmx 的方法 cMethod (HTTP POST 到 "地址/方法名"): 参数依次为表单字段 p0, p1 ...
        ''' (数组为 pN.n = 个数及 pN.0, pN.1 ...; Nothing 不发送). 返回 &lt;r t="类型"&gt;值&lt;/r&gt; (见 WebValue);
        ''' 连接不上或出错时为 Nothing
        ''' </summary>
        Private Function z_Web(ByVal cMethod As String, ByVal ParamArray aArg() As Object) As Object
            Try
                Dim oForm As New Text.StringBuilder
                ' Nothing arguments are skipped, but their index is still used, so the server
                ' reads each value by its position. For example, ("u~,~p~,~1", "a.sdf",
                ' {"s1","s2"}, 0) becomes p0=…&p1=…&p2.n=2&p2.0=s1&p2.1=s2&p3=0.
                For i As Integer = 0 To aArg.Length - 1
                    If aArg(i) Is Nothing Then Continue For
                    If TypeOf aArg(i) Is String() Then
                        Dim aStr() As String = CType(aArg(i), String())
                        z_FormAdd(oForm, "p" & i & ".n", aStr.Length.ToString)
                        For j As Integer = 0 To aStr.Length - 1
                            If aStr(j) IsNot Nothing Then z_FormAdd(oForm, "p" & i & "." & j, aStr(j))
                        Next
                    Else
                        ' Enums are sent as their integer value rather than their name, matching
                        ' how WriteWebValue writes them.
                        z_FormAdd(oForm, "p" & i, If(TypeOf aArg(i) Is [Enum], CInt(aArg(i)).ToString, aArg(i).ToString))
                    End If
                Next
                ' The method name is appended to the address as a path segment, for example
                ' "<address>/GetDataSet".
                Dim oRequest As Net.HttpWebRequest = CType(Net.WebRequest.Create(zc_UrlDatumFile & "/" & cMethod), Net.HttpWebRequest)
                oRequest.Method = "POST"
                oRequest.ContentType = "application/x-www-form-urlencoded"
                oRequest.Timeout = 120000    '默认 120 秒
                Dim aBody() As Byte = Text.Encoding.UTF8.GetBytes(oForm.ToString)
                Using oStream As Stream = oRequest.GetRequestStream()
                    oStream.Write(aBody, 0, aBody.Length)
                End Using
                ' Whitespace is preserved so string results keep their leading and trailing
                ' spaces.
                Dim oXml As New Xml.XmlDocument With {.PreserveWhitespace = True}
                Using oResponse As Net.WebResponse = oRequest.GetResponse()
                    oXml.Load(oResponse.GetResponseStream())
                End Using
                Return WebValue(oXml.DocumentElement)
            Catch ex As Exception
                ' Every failure, whether network, HTTP or XML parsing, becomes Nothing, which
                ' callers treat as their own error value.
                Return Nothing
            End Try
        End Function

        Private Shared Sub z_FormAdd(ByVal oForm As Text.StringBuilder, ByVal cName As String, ByVal cValue As String)
            ' Pairs are joined with "&"; only values are escaped, because the generated names "pN"
            ' and "pN.j" contain only safe characters.
            If oForm.Length > 0 Then oForm.Append("&")
            oForm.Append(cName).Append("=").Append(Uri.EscapeDataString(cValue))
        End Sub

        ''' <summary>Web 方法的结果写为 &lt;r t="DataSet 或 TypeCode 名"&gt;, Nothing 为 &lt;r nil="1"/&gt; (回车换行写为字符实体)</summary>
        Public Shared Sub WriteWebValue(ByVal oStream As Stream, ByVal oValue As Object)
            ' Entitizing line breaks keeps CR LF inside values intact, which raw line breaks would
            ' not survive in XML parsing. UTF-8 is written without a BOM.
            Dim oSet As New Xml.XmlWriterSettings With {.NewLineHandling = Xml.NewLineHandling.Entitize, .Encoding = New Text.UTF8Encoding(False)}
            Using oWriter As Xml.XmlWriter = Xml.XmlWriter.Create(oStream, oSet)
                oWriter.WriteStartElement("r")
                ' DBNull is also written as nil, so the client reads it back as Nothing.
                If oValue Is Nothing OrElse oValue Is DBNull.Value Then
                    oWriter.WriteAttributeString("nil", "1")
                ElseIf TypeOf oValue Is DataSet Then
                    oWriter.WriteAttributeString("t", "DataSet")
                    ' The schema is written with the data so WebValue rebuilds the column types,
                    ' not just strings.
                    CType(oValue, DataSet).WriteXml(oWriter, XmlWriteMode.WriteSchema)
                Else
                    ' Enums go out as Int32, so the client gets an Integer, never an enum type.
                    If TypeOf oValue Is [Enum] Then oValue = CInt(oValue)
                    oWriter.WriteAttributeString("t", Type.GetTypeCode(oValue.GetType).ToString)
                    ' Invariant culture keeps numbers such as 1.5 as "1.5" whatever the server's
                    ' locale is.
                    oWriter.WriteString(Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture))
                End If
                oWriter.WriteEndElement()
            End Using
        End Sub

        Private Shared Function WebValue(ByVal oElem As Xml.XmlElement) As Object
            ' Each nil element becomes Nothing, whether the server wrote Nothing or DBNull.
            If oElem.GetAttribute("nil") = "1" Then Return Nothing
            Dim cTypeName As String = oElem.GetAttribute("t")
            If cTypeName = "DataSet" Then
                Dim oDs As New DataSet
                ' The DataSet XML is the first child of <r>, read together with its schema.
                oDs.ReadXml(New Xml.XmlNodeReader(oElem.FirstChild), XmlReadMode.ReadSchema)
                Return oDs
            End If
            ' The t attribute names a TypeCode, and the text is converted back with invariant
            ' culture: t="Int32" with text "-1001" gives the Integer -1001.
            Return Convert.ChangeType(oElem.InnerText, CType([Enum].Parse(GetType(TypeCode), cTypeName), TypeCode), Globalization.CultureInfo.InvariantCulture)
        End Function
#End Region
    End Class
End Namespace
