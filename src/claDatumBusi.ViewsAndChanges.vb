' Reads and changes tables in the questionnaire database that a wj8 row view points to. Each
' method gets the password, path structure and connection parameters from oWj8RowV through
' z_GetXxkMM, SplitXxkLj and XxkConnPara_jh. It then runs the command through a DatumBusin built
' on cUrlDatumFile or, when IsSqlComm_sq accepts the command for the row's xxkbh, through the
' JL-table helpers. Read methods filter or adjust the loaded rows locally and call AcceptChanges,
' so callers get tables with no pending edits. Writes through DatumBusin that report success are
' passed to modAutoBackup_s.ChangeTable, and Wj1 deletion removes attachments first, then
' child-table rows, then the wj1 record.
Imports System


Imports System.Data.SqlServerCe

Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.DatumBusin
Imports dllEvrerel_cj.DatumDatabase
Imports dllEvrerel_cj.DatumDea_
Imports dllEvrerel_cj.modSortField
Imports dllCommon_cj
Imports dllCommon_cj.commonClass
Imports dllCommon_cj.namArrays
Imports dllEvrerel_cj.claDatumAccess
Imports dllEvrerel_cj.modUserJurisdict
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' 从 问卷1 库中获取5-6-7-8行等
''' </summary>
''' <remarks></remarks>
Partial Public Class claDatumBusi

#Region "从 问卷1 库中获取5-6-7-8行等"
    ''' <summary>
    ''' Loads the single wj5 row for cBmc, joined with the YhzFwqx permission row of the current
    ''' group, and normalises its permission columns. Returns Nothing when there is no group id, the
    ''' table cannot be built or no wj5 row matches.
    ''' </summary>
    Public Shared Function GetWj5RowV(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As DataRowView
        Dim cXxkMM, cConnPara_jh As String
        Dim cCommandStr As String
        Dim cTbName As String
        Dim oTable As DataTable
        Dim oView As DataView
        Dim oColumn As DataColumn
        Dim oRowV As DataRowView
        Dim GroupId As String
        Dim xXkLj As struXxkLj

        Dim oRetRowv As DataRowView = Nothing

        cXxkMM = z_GetXxkMM(oWj8RowV)
        xXkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)


        GroupId = GetGroupId(oWj8RowV)
        ' An empty or missing group id stops here, before any query is run.
        If GroupId Is Nothing OrElse GroupId = "" Then Return oRetRowv
        GroupId = GroupId.Trim
        ' Quotes in GroupId and cBmc are doubled so they stay literal. Because of the left outer
        ' join, a wj5 row with no YhzFwqx row for this group still comes back, with every b column
        ' set to DBNull.
        cCommandStr = "Select a.bmc, a.bmc_c, a.bxm, a.xmsx, a.bkey, a.bpxzd, a.ckpl, a.bzgd, " & _
            "a.bzx, a.bylms, b.XmQx_i, b.WjdjAllow_i, b.UniqueKey, " & _
            "b.Zdfw_i, b.Zdfw_m, b.Fjgl_i, b.Flfw_i, b.Flfw_m " & _
            "from wj5 a Left Outer Join YhzFwqx b On a.bmc=b.bmc and b.GroupId='" & _
            GroupId.Replace("'", "''") & "' Where a.bmc='" & Replace(cBmc, "'", "''") & "'"
        cTbName = "Wj5"

        oTable = CreaTable(cXxkMM, cConnPara_jh, xXkLj.cUrlDatumFile, cCommandStr, cTbName)
        If oTable Is Nothing Then Return oRetRowv
        ' Wj2View is added as an extra DataView-typed column, and it is cleared again just before
        ' the row is committed.
        oColumn = New DataColumn("Wj2View", GetType(System.Data.DataView))
        oTable.Columns.Add(oColumn)
        oView = CreaTbView(oTable, "")
        If oView Is Nothing OrElse oView.Count = 0 Then Return oRetRowv

        oRowV = GetRowView(oView, "", "")
        ' Two cases get the default extra permissions below: no group row at all (UniqueKey null),
        ' or an explicit allCanManage. Only the first case also recomputes XmQx_i.
        If oRowV("UniqueKey") Is DBNull.Value OrElse oRowV("XmQx_i") = XmAccessQx.allCanManage Then
            '如果表独立记录键（UniqueKey）为空，则按默认值转化权限(UniqueKey是表独立记录键)


            If oRowV("UniqueKey") Is DBNull.Value Then
                ' Order of rules: bmc 998 always gets allCanManage. Bmc 997 and required items
                ' (bzx = 1) get allCanManage only when the group has it, and allCanFl otherwise. A
                ' group value of cannotAccess is raised to canRead. Any other group value is
                ' copied. Example: group canRead, bmc 123, bzx 0 gives canRead.
                Dim groupQx As XmAccessQx = z_GroupIdToXmQx(GroupId)
                If oRowV("bmc") = "998" Then
                    oRowV("XmQx_i") = XmAccessQx.allCanManage
                ElseIf oRowV("bmc") = "997" Then
                    If groupQx = XmAccessQx.allCanManage Then
                        oRowV("XmQx_i") = XmAccessQx.allCanManage
                    Else
                        oRowV("XmQx_i") = XmAccessQx.allCanFl
                    End If
                ElseIf oRowV("bzx") = 1 Then
                    '还是必做项
                    If groupQx = XmAccessQx.allCanManage Then
                        oRowV("XmQx_i") = groupQx
                    Else
                        oRowV("XmQx_i") = XmAccessQx.allCanFl
                    End If
                ElseIf groupQx = XmAccessQx.cannotAccess Then
                    oRowV("XmQx_i") = XmAccessQx.canRead
                Else
                    oRowV("XmQx_i") = groupQx
                End If

            End If

            ' Defaults: anonymous-query registration level, field range flag and list empty,
            ' attachment flag 0, classification range flag and list empty.
            oRowV("WjdjAllow_i") = Wjdj.NiMingCx
            oRowV("Zdfw_i") = 0
            oRowV("Zdfw_m") = ""
            oRowV("Fjgl_i") = 0
            oRowV("Flfw_i") = 0
            oRowV("Flfw_m") = ""

        Else
            ' When bylms is 0, the registration level is forced to NiMingCx whatever the group row
            ' said.
            If oRowV("bylms") = 0 Then
                oRowV("WjdjAllow_i") = Wjdj.NiMingCx
            End If

            ' Keeps each _m range list empty whenever its _i flag is 0, so the list only has
            ' content while its flag is set.
            If oRowV("Zdfw_i") = 0 AndAlso oRowV("Zdfw_m") <> "" Then
                oRowV("Zdfw_m") = ""
            End If

            If oRowV("Flfw_i") = 0 AndAlso oRowV("Flfw_m") <> "" Then
                oRowV("Flfw_m") = ""
            End If


        End If

        oRowV("Wj2View") = Nothing
        ' Commits the edits made above, so the returned row is not seen as modified and a later
        ' update does not write these derived values back.
        oRowV.Row.Table.AcceptChanges()
        Return oRowV

    End Function


    ''' <summary>
    ''' Looks the row up by bmc in a view that is already loaded, with no database access.
    ''' </summary>
    Public Shared Function GetWj5RowV(ByVal oWJ5View As DataView, ByVal cBmc As String) As DataRowView

        Return GetRowView(oWJ5View, "bmc", cBmc)
    End Function



    ''' <summary>
    ''' Loads the Wj6 row through GetXmDataSet with mode 2 and hands it to GetWjmmWj6RowV with the
    ''' same connection data. Returns Nothing when the dataset lacks a Wj6 table or the table is
    ''' empty.
    ''' </summary>
    Public Shared Function GetWj6RowV(ByVal oWj8RowV As DataRowView) As DataRowView
        Dim oDataSet As DataSet
        Dim otable As DataTable
        Dim oView As DataView
        Dim oRowv As DataRowView
        Dim oRetRowv As DataRowView = Nothing

        oDataSet = GetXmDataSet(oWj8RowV, "", 2)
        If oDataSet Is Nothing OrElse Not oDataSet.Tables.Contains("Wj6") Then Return oRetRowv
        otable = oDataSet.Tables("Wj6")
        oView = CreaTbView(otable, "")
        If oView Is Nothing OrElse oView.Count = 0 Then Return oRetRowv

        oRowv = GetRowView(oView, "", "")
        '当前用户对信息库的权限 Tmp_nXxkQx、Tmp_nYhcan（forWj6Edit 据此确定可否修改）
        If Not otable.Columns.Contains("Tmp_nXxkQx") Then otable.Columns.Add("Tmp_nXxkQx", GetType(Integer))
        ' The columns are added to the row's own table after the row view was taken, so oRowv sees
        ' them. The Contains checks keep repeated calls on the same table from adding them twice.
        If Not otable.Columns.Contains("Tmp_nYhcan") Then otable.Columns.Add("Tmp_nYhcan", GetType(Integer))
        Return GetWjmmWj6RowV(z_GetXxkMM(oWj8RowV), XxkConnPara_jh(oWj8RowV), SplitXxkLj(oWj8RowV).cUrlDatumFile, oRowv)
    End Function

    ''' <summary>
    ''' Runs a batch of commands as a select (datum_select_) with no parameter array and returns
    ''' DatumOpera3's result string. Nothing is passed to the auto-backup here.
    ''' </summary>
    Public Shared Function DatumOpera3_sele(ByVal oWj8RowV As DataRowView, _
            ByVal arrCommandStr() As String) As String


        Dim cRetStr As String = Nothing
        Dim nXxkbh As String = oWj8RowV("xxkbh").ToString
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)


        Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)

        cRetStr = Nothing


        Dim arrParaStri() As String = Nothing
        Dim nDetail As DatumOperDetail = DatumOperDetail.datum_select_
        cRetStr = oDatumBusiness.DatumOpera3(cXxkMM, cConnPara_jh, _
            arrCommandStr, arrParaStri, nDetail)

        Return cRetStr

    End Function

    ''' <summary>
    ''' 取得wj1b表视图
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cSqlCommand"></param>
    ''' <param name="cZdFw_m"></param>
    ''' <returns></returns>
    ''' <remarks>2015-4-26增加cZdFw_m，过滤cZdFw_m中的字段</remarks>
    Public Shared Function GetWj1bView(ByVal TbName As String, ByVal oWj8RowV As DataRowView, _
        ByVal cSqlCommand As String, ByVal cZdFw_m As String) As DataView
        ' Removes every row whose sx_zd value appears in cZdFw_m. An empty list, a null view or an
        ' empty view returns the view untouched.
        Dim oView As DataView = GetXmTbView(TbName, oWj8RowV, cSqlCommand)
        If cZdFw_m = "" OrElse oView Is Nothing OrElse oView.Count = 0 Then
            Return oView
        End If
        Dim arrZdFw As String() = StrToArr(cZdFw_m, False)
        If arrZdFw Is Nothing OrElse arrZdFw.Length <= 0 Then
            Return oView
        End If

        Dim oTable As DataTable = oView.Table
        ' Committing first leaves the deletions below as the only pending changes, so the
        ' AcceptChanges at the end removes exactly those rows.
        oTable.AcceptChanges()

        Dim cWhere As String
        Dim arrRows() As DataRow
        For N As Integer = 0 To arrZdFw.Length - 1
            ' Example: if cZdFw_m parses to A and B, rows with sx_zd = 'A' or 'B' are removed and
            ' the others stay in the view.
            cWhere = "sx_zd='" & arrZdFw(N) & "'"
            arrRows = oTable.Select(cWhere)
            If arrRows IsNot Nothing AndAlso arrRows.Length > 0 Then
                For N1 As Integer = 0 To arrRows.Length - 1
                    arrRows(N1).Delete()
                Next

            End If
        Next
        ' AcceptChanges turns the Deleted rows into removed rows. The view is built on this same
        ' table, so the rows disappear from oView as well.
        oTable.AcceptChanges()
        Return oView
    End Function

    ''' <summary>
    ''' 根据oWj8RowV取得wj2表记录的视图（限cFlFw_m的返回记录，cFlFw_m='' 则不检索返回记录）
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cBmc"></param>
    ''' <param name="cFlFw_m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj2View(ByVal oWj8RowV As DataRowView, _
            ByVal cBmc As String, ByVal cFlFw_m As String) As DataView


        ' Loads all wj2 rows for cBmc and then removes those whose wjfl contains any
        ' classification code in cFlFw_m. An empty cFlFw_m returns every row.
        Dim cTbName As String = "wj2"
        Dim cCommandStr As String = "Select * From " & cTbName & " Where bmc='" & _
            cBmc.Trim.Replace("'", "''") & "'"

        Dim oView As DataView = GetXmTbView(cTbName, oWj8RowV, cCommandStr)
        If cFlFw_m = "" OrElse oView Is Nothing OrElse oView.Count = 0 Then
            Return oView
        End If
        Dim arrFz As String() = StrToArr(cFlFw_m, False)
        If arrFz Is Nothing OrElse arrFz.Length <= 0 Then
            Return oView
        End If

        Dim cWhere As String
        '因为选择pb存储的字串以逗号开头，
        Dim cZv As String
        Dim oTable As DataTable = oView.Table
        oTable.AcceptChanges()
        Dim arrRows() As DataRow
        For N As Integer = 0 To arrFz.Length - 1
            ' The code is matched as a comma followed by the value, and wjfl gets a comma
            ' prefixed. This lets a value at the start of a wjfl without a leading comma match
            ' too. Example: wjfl ",01,03" with code 03 becomes ",,01,03", which contains ",03", so
            ' the row is deleted.
            cZv = "," & arrFz(N)
            ' The value goes through z_ChecLikeStri with '$', the same escape character named in
            ' the Escape clause of the filter.
            cWhere = "','+wjfl Like '%" & z_ChecLikeStri(cZv, "$"c) & "%' Escape '$'"
            arrRows = oTable.Select(cWhere)
            If arrRows IsNot Nothing AndAlso arrRows.Length > 0 Then
                For N1 As Integer = 0 To arrRows.Length - 1
                    arrRows(N1).Delete()
                Next

            End If
        Next
        ' Commits the deletions so they leave both the table and the view.
        oTable.AcceptChanges()
        Return oView
    End Function
    ''' <summary>
    ''' Builds a sorted view of wj1 records. Name WJ1_998 reads from the JL store with a plain
    ''' select on wj1_&lt;xxkbh&gt;. Any other name goes through GetWj1DataSet, which also receives
    ''' the sort key, start number and record count.
    ''' </summary>
    Public Shared Function GetWj1View(ByVal oWj8RowV As DataRowView, ByVal cWj1Name As String, _
             ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer) As DataView

        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim oDataView As DataView
        Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim oTable As DataTable = Nothing
        If cWj1Name.ToUpper = "WJ1_998" Then

            Dim cTbName As String = "wj1_" & oWj8RowV("xxkbh").ToString
            Dim cCommandStr As String = "Select " & cFieldList & " From " & cTbName & " Where " & _
                cWhere
            ' In this branch cSortFD_jh, nStartNu and nRecCount are not part of the query; only
            ' the local sort below applies.
            oTable = GetJlTable(cWj1Name, cCommandStr)

        Else
            Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)


            Dim oDataSet As DataSet = oDatumBusiness.GetWj1DataSet(cXxkMM, cConnPara_jh, cWj1Name, cFieldList, cWhere, cSortFD_jh, nStartNu, nRecCount)

            If Not oDataSet Is Nothing Then
                oTable = oDataSet.Tables(0)
            End If
        End If

        If Not oTable Is Nothing Then

            ' The sort spec from BpxzdToSort is used only when it names a column that exists in
            ' the loaded table; otherwise the view is unsorted.
            Dim oSortFD As struGridSort = BpxzdToSort(cSortFD_jh)

            Dim cSortExpression As String
            If oSortFD.cColName Is Nothing OrElse oSortFD.cColName = "" OrElse Not oTable.Columns.Contains(oSortFD.cColName) Then
                cSortExpression = ""

            Else
                If oSortFD.nSortDirection = ListSortDirection.Ascending Then
                    cSortExpression = oSortFD.cColName
                Else
                    ' Example: a descending sort on rqsj gives "[rqsj] DESC". An ascending sort
                    ' uses the bare column name.
                    cSortExpression = "[" & oSortFD.cColName & "] DESC"
                End If
            End If
            oDataView = CreaTbView(oTable, cSortExpression)

        Else
            ' 2015-2-10记。出现过网络不稳定时，导入回收包时，返回null,出现异常错误
            oDataView = Nothing
        End If

        Return oDataView
    End Function

    ''' <summary>
    ''' 取得wj1的记录数，0表示没有，-1表示出错
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cWher_jh"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetHbjsCount(ByVal oWj8RowV As DataRowView, ByVal cWher_jh As String) As Integer

        ' Returns the count that DatumBusin.GetHbjsCount gives for cWher_jh.
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)


        Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)


        Return oDatumBusiness.GetHbjsCount(cXxkMM, cConnPara_jh, cWher_jh)

    End Function

    ''' <summary>
    ''' Opens a view on TbName with a fixed sort column per table: flsx for WJ2, sx_sx for WJ1B,
    ''' ybbh for WJ1D, none for others. Table names are compared case-insensitively.
    ''' </summary>
    Public Shared Function GetXmTbView(ByVal TbName As String, ByVal oWj8RowV As DataRowView, _
        ByVal cSqlCommand As String) As DataView
        Dim cXxkMM, cConnPara_jh As String
        Dim xXkLj As struXxkLj
        Dim cSortField, cXxkbh As String
        Dim oDataView As DataView
        Dim bIsSqlCo_sq As Boolean


        cXxkMM = z_GetXxkMM(oWj8RowV)
        xXkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)

        cSortField = ""

        cXxkbh = oWj8RowV("xxkbh").ToString
        bIsSqlCo_sq = False  '2014-8-12增加对问卷2、问卷1b的限制检查
        ' Only WJ2 and WJ1B commands are offered to IsSqlComm_sq. For every other table the
        ' command always goes to the questionnaire database, unless the table is WJ1_998.
        If TbName.ToUpper = "WJ2" Then
            bIsSqlCo_sq = IsSqlComm_sq(cSqlCommand, cXxkbh)
            cSortField = "flsx"
        ElseIf TbName.ToUpper = "WJ1B" Then
            bIsSqlCo_sq = IsSqlComm_sq(cSqlCommand, cXxkbh)
            cSortField = "sx_sx"
        ElseIf TbName.ToUpper = "WJ1D" Then
            cSortField = "ybbh"
        Else
            cSortField = ""
        End If


        If TbName.ToUpper = "WJ1_998" Then
            ' WJ1_998 always reads from the JL store through GetJlView, whatever the command.
            oDataView = GetJlView(TbName, cSqlCommand)
        ElseIf bIsSqlCo_sq Then
            Dim otable As DataTable = GetJlTable(TbName, cSqlCommand)
            oDataView = CreaTbView(otable, cSortField)
            Dim oRowVView As DataRowView

            ' Rows read from the JL store are relabelled with bmc 998 and committed, so they carry
            ' no pending edits.
            For Each oRowVView In oDataView
                oRowVView("bmc") = "998"
            Next
            Call oDataView.Table.AcceptChanges()
        Else
            ' The normal path builds the view directly from the questionnaire database using the
            ' derived connection data.
            oDataView = CreaTbView(cXxkMM, cConnPara_jh, xXkLj.cUrlDatumFile, _
                cSqlCommand, TbName, cSortField)
        End If
        Return oDataView
    End Function
    ''' <summary>
    '''  用from oWj8的TbName表中取得标量值
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cCommandStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetXmTbScalar(ByVal oWj8RowV As DataRowView, _
                ByVal cCommandStr As String) As Object
        ' Returns the single value that GetScalar yields for cCommandStr on this questionnaire
        ' database.
        Dim cXxkMM, cConnPara_jh As String
        Dim xXkLj As struXxkLj

        cXxkMM = z_GetXxkMM(oWj8RowV)
        xXkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)

        Return GetScalar(cXxkMM, cConnPara_jh, xXkLj.cUrlDatumFile, cCommandStr)

    End Function

    ''' <summary>
    ''' to oWj8RowV's xxkbh record database
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cCommandStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, _
            ByVal cCommandStr As String) As Integer


        Dim cRxxbh As String
        Dim bIsSqlCo_sq As Boolean
        cRxxbh = oWj8RowV("xxkbh").ToString


        '检查是否是合法操作
        bIsSqlCo_sq = IsSqlComm_sq(cCommandStr, cRxxbh)
        If bIsSqlCo_sq Then

            Return ChangeJlTable(cCommandStr)


        Else

            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)


            Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

            Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)
            ' DatumDealOper's result is converted with CInt and returned as the count or status
            ' code.
            Dim nRet As Integer = CInt(oDatumBusiness.DatumDealOper(cXxkMM, cConnPara_jh, _
                cCommandStr, DatumOperDetail.datum_change_))
            ' The change is replayed to the auto-backup only when the result is neither 0 nor
            ' -1001. Example: 3 is backed up, while 0 is not.
            If nRet <> -1001 AndAlso nRet <> 0 Then
                Call modAutoBackup_s.ChangeTable(oWj8RowV, cCommandStr)
            End If

            Return nRet
        End If

    End Function
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, _
            ByVal cCommandStr As String, ByVal cPara1 As String) As Integer

        Dim cRxxbh As String
        Dim bIsSqlCo_sq As Boolean
        cRxxbh = oWj8RowV("xxkbh").ToString


        '检查是否是合法操作
        bIsSqlCo_sq = IsSqlComm_sq(cCommandStr, cRxxbh)
        If bIsSqlCo_sq Then

            ' A JL-store command runs with its single parameter and, as in the overload above, is
            ' not backed up.
            Return ChangeJlTable(cCommandStr, cPara1)

        Else

            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
            Dim nReadValue As Integer
            Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)


            ' nReadValue starts at 0 and is passed both to DatumDealPara and to the backup call.
            nReadValue = 0
            Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)
            Dim nRet As Integer = oDatumBusiness.DatumDealPara(cXxkMM, cConnPara_jh, _
                cCommandStr, cPara1, nReadValue)
            ' Same backup rule as the one-command overload: any result other than 0 and -1001.
            If nRet <> -1001 AndAlso nRet <> 0 Then
                Call modAutoBackup_s.ChangeTable(oWj8RowV, cCommandStr, cPara1, nReadValue)
            End If

            Return nRet
        End If
    End Function
    ''' <summary>
    ''' 与DatumOpera2功能基本相同
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="arrCommandStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, _
        ByVal arrCommandStr() As String, ByVal nDetail As DatumOperDetail) As String
        Dim cRxxbh As String
        Dim bIsSqlCo_sq As Boolean
        Dim cRet As String
        cRxxbh = oWj8RowV("xxkbh").ToString
        ' The route is chosen from the first command alone. The later commands are passed to
        ' IsSqlComm_sq in the loop, but the loop's result does not change the route.
        bIsSqlCo_sq = IsSqlComm_sq(arrCommandStr(0), cRxxbh)
        If bIsSqlCo_sq Then
            If arrCommandStr.Length > 1 Then
                For N As Integer = 1 To arrCommandStr.Length - 1
                    '因为该函数用于事务处理，这里只检查即可
                    bIsSqlCo_sq = IsSqlComm_sq(arrCommandStr(N), cRxxbh)
                Next
            End If

            cRet = ChangeJlTable(arrCommandStr)
            ' A non-empty result from the JL batch is shown in a message box and still returned to
            ' the caller.
            If cRet <> "" Then
                MessageBox.Show(cRet & vbCrLf & _
                    "本过程是 arrCommandStr 数组的事务操作，出错原因可能是arrCommandStr数组" & _
                    "中包含了调用 JL数据库和‘信息库’这两个数据库的语句。", "claDatumBusi.ChangeTable " & _
                    "--错误提示")
            End If
            Return cRet

        Else

            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)


            Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

            Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)
            cRet = oDatumBusiness.DatumOpera2(cXxkMM, cConnPara_jh, _
                       arrCommandStr, nDetail)
            ' Backup happens only when DatumOpera2 returns exactly an empty string and the
            ' operation is datum_change_. A Nothing result or any other detail skips it.
            If cRet IsNot Nothing AndAlso cRet = "" AndAlso nDetail = DatumOperDetail.datum_change_ Then

                Call modAutoBackup_s.ChangeTable(oWj8RowV, arrCommandStr)
            End If

            Return cRet

        End If

    End Function
    ''' <summary>
    ''' Always runs the command and parameter arrays through DatumBusin.DatumOpera3, with no
    ''' IsSqlComm_sq routing to the JL store.
    ''' </summary>
    Public Shared Function ChangeTable(ByVal oWj8RowV As DataRowView, _
     ByVal arrCommandStr() As String, ByVal arrParaStri() As String, _
     ByVal nDetail As DatumOperDetail) As String

        Dim nXxkbh As String = oWj8RowV("xxkbh").ToString
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)


        Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

        Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)


        Dim cRetStr As String = oDatumBusiness.DatumOpera3(cXxkMM, cConnPara_jh, _
            arrCommandStr, arrParaStri, nDetail)
        If Not cRetStr Is Nothing Then
            ' datum_change_ is backed up only on an empty result. datum_change_hfzt_ is backed up
            ' for any non-null result, even one carrying message text.
            If (cRetStr = "" AndAlso nDetail = DatumOperDetail.datum_change_) OrElse _
                    nDetail = DatumOperDetail.datum_change_hfzt_ Then

                Call modAutoBackup_s.ChangeTable(oWj8RowV, arrCommandStr, arrParaStri)
            End If
        End If

        Return cRetStr

    End Function
    ''' <summary>
    ''' 数据库操作不记录
    ''' </summary>
    ''' <param name="oWj8RowV"></param>
    ''' <param name="cCommandStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChangeTb_NoBack(ByVal oWj8RowV As DataRowView, _
           ByVal cCommandStr As String) As Integer

        ' Same routing as the one-command ChangeTable, but the non-JL path uses
        ' datum_changeNoBack_ and never calls the auto-backup.
        Dim nRet As Integer = 0
        Dim cRxxbh As String
        Dim bIsSqlCo_sq As Boolean
        cRxxbh = oWj8RowV("xxkbh").ToString


        '检查是否是合法操作
        bIsSqlCo_sq = IsSqlComm_sq(cCommandStr, cRxxbh)
        If bIsSqlCo_sq Then

            nRet = ChangeJlTable(cCommandStr)

        Else



            Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)


            Dim xXkLj As struXxkLj = SplitXxkLj(oWj8RowV)
            Dim cConnPara_jh As String = XxkConnPara_jh(oWj8RowV)

            Dim oDatumBusiness As New DatumBusin(xXkLj.cUrlDatumFile)
            nRet = CInt(oDatumBusiness.DatumDealOper(cXxkMM, cConnPara_jh, _
                cCommandStr, DatumOperDetail.datum_changeNoBack_))

        End If
        Return nRet
    End Function

    ''' <summary>
    ''' Runs paired command and parameter arrays with per-command retry (flag 1), so a failure comes
    ''' back as the list of failed commands, one per line. arrCommand1a must have at least as many
    ''' entries as arrCommand1, because both are read by the same index.
    ''' </summary>
    Private Shared Function ChangeTabl_every(ByVal oWj8RowV As DataRowView, _
            ByVal arrCommand1() As String, ByVal arrCommand1a() As String, _
            ByVal enDetail As DatumOperDetail) As String
        Dim cXxkMM, cConnPara_jh, cRetStr As String
        Dim xXkLj As struXxkLj
        Dim oDatumBusiness As DatumBusin

        cXxkMM = z_GetXxkMM(oWj8RowV)


        xXkLj = SplitXxkLj(oWj8RowV)
        cConnPara_jh = XxkConnPara_jh(oWj8RowV)

        oDatumBusiness = New DatumBusin(xXkLj.cUrlDatumFile)

        cRetStr = z_DatumOpera3FromArr(oDatumBusiness, cXxkMM, cConnPara_jh, _
            arrCommand1, arrCommand1a, enDetail, 1)

        If enDetail = DatumOperDetail.datum_change_ Then
            ' On full success every pair is backed up.
            If cRetStr = "" Then
                Call modAutoBackup_s.ChangeTable(oWj8RowV, arrCommand1, arrCommand1a)
            Else
                ' On partial failure the result is split on CRLF, and only the pairs whose command
                ' text is not in that list are backed up. Example: three commands where the second
                ' fails give "cmd2" + CRLF, so cmd1 and cmd3 are backed up with their parameters.
                Dim aFail() As String = cRetStr.Split(New String() {vbCrLf}, StringSplitOptions.None)
                Dim lstComm As New System.Collections.Generic.List(Of String)
                Dim lstCommA As New System.Collections.Generic.List(Of String)
                For N As Integer = 0 To arrCommand1.Length - 1
                    ' The match is by command text, so a command string identical to a failed one
                    ' is also left out.
                    If Array.IndexOf(aFail, arrCommand1(N)) < 0 Then
                        lstComm.Add(arrCommand1(N))
                        lstCommA.Add(arrCommand1a(N))
                    End If
                Next
                If lstComm.Count > 0 Then
                    Call modAutoBackup_s.ChangeTable(oWj8RowV, lstComm.ToArray(), lstCommA.ToArray())
                End If
            End If
        End If

        Return cRetStr
    End Function

    ''' <summary>
    ''' 整体执行arrCommand1；出错且nFlag=1时逐条执行，返回出错的命令
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function z_DatumOpera3FromArr(ByVal oDtBusiness As DatumBusin, ByVal cXxkMM As String, _
            ByVal cConnPara_jh As String, ByVal arrCommand1() As String, ByVal arrCommand1a() As String, _
            ByVal enDetail As DatumOperDetail, ByVal nFlag As Integer) As String
        ' Returns DatumOpera3's result unchanged when nFlag is not 1 or the batch succeeds.
        Dim cRetStr As String = ""

        cRetStr = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrCommand1, arrCommand1a, enDetail)
        If cRetStr <> "" AndAlso nFlag = 1 Then
            ' After a batch failure with nFlag 1, the batch error text is discarded. Each command
            ' is re-run alone with its parameter, and only the commands that fail again are
            ' collected, each followed by CRLF.
            cRetStr = ""
            ' The same one-element arrays are reused and refilled on every iteration.
            Dim arrComm(0) As String
            Dim arrCommA(0) As String
            For N As Integer = 0 To arrCommand1.Length - 1
                Dim cRet1 As String
                arrComm(0) = arrCommand1(N)
                arrCommA(0) = arrCommand1a(N)
                cRet1 = oDtBusiness.DatumOpera3(cXxkMM, cConnPara_jh, arrComm, arrCommA, enDetail)
                If cRet1 <> "" Then
                    cRetStr = cRetStr & arrComm(0) & vbCrLf
                End If
            Next
        End If

        Return cRetStr
    End Function

    ''' <summary>
    ''' 删除Wj1记录，并处理该表的附件（如果有附件的话）及独立表记录（如果是独立表的话）
    ''' </summary>
    ''' <param name="oWj1Row"></param>
    ''' <param name="oWj8RowV"></param>
    ''' <returns></returns>
    ''' <remarks>2015-1-2</remarks>
    Public Shared Function Wj1Delete(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView) As Integer
        ' Returns 0 both when the row is Nothing and when the attachment deletion fails; otherwise
        ' it returns ChangeTable's result for the final delete.
        Dim nRet As Integer = 0
        Dim cBmc1 As String
        Dim cRqsj_jh As String
        Dim oWj5Rowv As DataRowView

        If oWj1Row Is Nothing Then
            Return nRet
        End If

        Dim FjStri As String
        Dim cResult As String
        cRqsj_jh = oWj1Row("rqsj").ToString.Trim

        cBmc1 = oWj1Row("bmc").ToString.Trim
        ' The attachment list is located by the record's bmc and rqsj values, both trimmed.
        FjStri = GetLjwjJ(oWj8RowV, cBmc1, cRqsj_jh)

        cResult = FjOperate1(oWj8RowV, FjStri, "", DatumOperDetail.file_delete2_)

        ' If attachments cannot be removed, neither the child rows nor the wj1 record are touched.
        If cResult <> "" Then
            '删除失败了
            Return nRet     '直接返回
        End If

        ' The wj5 row comes from modXxkCMStripAcce.GetWj5RowV by xxkbh, not from the overloads in
        ' this class. A non-empty bmc_c names the child table whose matching rows Wj1DelChi
        ' removes.
        oWj5Rowv = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc1)

        '附件删除成功，再删除独立表的该记录（如果不是独立表，则该记录不存在，无需再进行判断）
        If oWj5Rowv IsNot Nothing AndAlso oWj5Rowv("bmc_c") <> "" Then
            Call Wj1DelChi(oWj5Rowv("bmc_c").Trim, cBmc1, cRqsj_jh, oWj8RowV)


        End If


        ' 删除Wj1的数据库记录
        Dim cTbName1 As String = "wj1_" & cBmc1
        ' The delete goes through ChangeTable, so it follows that method's routing and backup
        ' rules, and rqsj quotes are doubled.
        Dim cCommand As String = "Delete From " & cTbName1 & " Where rqsj='" & _
            cRqsj_jh.Replace("'", "''") & "'"
        nRet = ChangeTable(oWj8RowV, cCommand)
        Return nRet
    End Function

    ''' <summary>
    ''' Deletes each record in aRqsj and returns one message line per problem. An empty string means
    ''' every step succeeded or there was nothing to delete.
    ''' </summary>
    Public Shared Function Wj1Delete(ByVal oWj8RowV As DataRowView, _
            ByVal cBmc1 As String, ByVal aRqsj() As String, ByVal hasFj As Boolean) As String
        Dim strMessage As String = ""

        '没有转换要删除的记录 ,返回，无需操作
        If aRqsj Is Nothing OrElse aRqsj.Length <= 0 Then Return strMessage

        For N As Integer = 0 To aRqsj.Length - 1
            Dim FjStri As String = Nothing
            Dim cResult As String
            ' Attachments are handled only when hasFj is True. Unlike the single-row overload, an
            ' attachment failure is recorded but the record is still deleted.
            If hasFj = True Then
                FjStri = GetLjwjJ(oWj8RowV, cBmc1, aRqsj(N))

                cResult = FjOperate1(oWj8RowV, FjStri, "", DatumOperDetail.file_delete2_)

                If cResult <> "" Then
                    strMessage = strMessage & aRqsj(N) & " -- " & _
                        cResult & vbCrLf
                End If
            End If
            ' The wj5 row is fetched again on each pass, so every record's child rows are removed
            ' whenever bmc_c is set.
            Dim oWj5Rowv As DataRowView = modXxkCMStripAcce.GetWj5RowV(oWj8RowV("xxkbh"), cBmc1)
            If oWj5Rowv IsNot Nothing AndAlso oWj5Rowv("bmc_c") <> "" Then
                Call Wj1DelChi(oWj5Rowv("bmc_c").Trim, cBmc1, aRqsj(N), oWj8RowV)

            End If
            '附件同时删除了，再删除本题的源记录
            Dim cTbName1 As String = "wj1_" & cBmc1
            Dim cCommand As String = "Delete From " & cTbName1 & " Where rqsj='" & _
                 Replace(aRqsj(N), "'", "''") & "'"
            Dim nRet As Integer = ChangeTable(oWj8RowV, cCommand)
            ' Only a negative ChangeTable result is reported. A result of 0, meaning no row was
            ' deleted, adds no message.
            If nRet < 0 Then
                strMessage = strMessage & aRqsj(N) & " --删除" & cTbName1 & _
                    "源表记录有误" & vbCrLf
            End If

        Next


        Return strMessage
    End Function


#End Region


End Class
