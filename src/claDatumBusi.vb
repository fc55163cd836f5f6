' Builds file paths for library databases and for the home-directory JL database, and sends every
' JL read and write through one shared, lazily opened connection. When that connection cannot be
' opened, the calls fall back to the file-path overloads of DatumDea_s. On top of this it stores
' search records: a SearRecno row holds one search and is keyed by UniqueKey, its condition rows
' live in SCondi and are linked by PareKey, and an optional second condition set is linked through
' Unique_c. GetSearRecnoRow loads or creates a search row, ChangeSearRec inserts or refreshes it,
' and DeleSearRecno cuts the history down to the newest twenty. It also logs opened attachments in
' OpenFj and copies wj1 rows into a per-library wj1_<xxkbh> table, creating that table when it is
' absent.
Imports System.Data
Imports System.Data.SqlServerCe
Imports dllCommon_cj.namEnvironment
Imports dllCommon_cj.namReportSheet
Imports dllCommon_cj.namDates
Imports dllEvrerel_cj
Imports dllEvrerel_cj.modGlobal
Imports dllEvrerel_cj2
Imports dllEvrerel_cj2.modGloba2
Imports System.IO

Partial Public Class claDatumBusi
    ''' <summary>
    ''' Returns its argument unchanged, so the "connection string" the JL helpers pass to DatumDea_s
    ''' is just the database file path.
    ''' </summary>
    Public Shared Function LocaConnPara_jh(ByVal cSjkFile As String) As String
        Return cSjkFile
    End Function
#Region "客房层连接字符串"
    ''' <summary>
    ''' 函数:XxkConnPara_jh
    ''' 主要功能: 按信息库记录构造信息库连接字串
    ''' </summary>
    Private Shared Function XxkConnPara_jh(ByVal oWj8RowV As System.Data.DataRowView) As String
        Dim stru As struXxkLj
        stru = SplitXxkLj(oWj8RowV)
        Dim cUrlDatumFile As String
        ' With no explicit file in the split record, the file name is chosen by DaType_n: the
        ' Access type gets Slwl_wj.mdf and any other type gets Slwl_wj.sdf, appended to cXxkPath.
        ' With an explicit file, cXxkPath itself is returned.
        If stru.cUrlDatumFile = "" Then
            If oWj8RowV.Item("DaType_n") = Enums.SjkTYpe.Access Then
                cUrlDatumFile = stru.cXxkPath & "\Slwl_wj.mdf"
            Else
                cUrlDatumFile = stru.cXxkPath & "\Slwl_wj.sdf"
            End If
        Else
            cUrlDatumFile = stru.cXxkPath
        End If
        Return cUrlDatumFile
    End Function
#End Region '客房层连接字符串

#Region "家目录层数据库连接函数"
    ''' <summary>
    ''' SjjConnPara_jh
    ''' 根据家目录构造信息库连接字符串（jh）
    ''' </summary>
    Private Shared Function SjjConnPara_jh(ByVal cSjjlj As String) As String
        ' The home-directory database is always JL.sdf directly under the given directory.
        Dim cUrlDatumFile As String = cSjjlj + "\JL.sdf"
        Return LocaConnPara_jh(cUrlDatumFile)
    End Function
    ''' <summary>
    ''' z_JLConn
    ''' 确保家目录层 JL 表连接已经建立
    ''' </summary>
    Private Shared Function z_JLConn() As Boolean
        ' The shared connection is created only on the first call, from shaDataConllPath at that
        ' moment; later calls reuse it even if shaDataConllPath has changed since.
        If zo_JLConnObj Is Nothing Then
            Dim cUrlDatumFile As String = SjjConnPara_jh(shaDataConllPath)
            zo_JLConnObj = DatumDea_s.GetConnectObj(cUrlDatumFile)
        End If
        ' Close before Open resets a broken or closed connection; a False return sends callers to
        ' the file-path overloads instead of the shared object.
        If zo_JLConnObj.State <> ConnectionState.Open Then
            zo_JLConnObj.Close()
            zo_JLConnObj.Open()
            If zo_JLConnObj.State <> ConnectionState.Open Then
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' ChangeJlTable
    ''' 执行 “Insert” "Update"命令改变jl表内容
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal cCommandStr As String) As Integer
        Dim xxjn As Integer
        ' Every JL helper below follows this pattern: use the shared connection when z_JLConn
        ' succeeds, otherwise hand DatumDea_s the JL.sdf path. The result is whatever ExeNonQuery
        ' reports, and callers treat a value above zero as success.
        If z_JLConn() Then
            xxjn = DatumDea_s.ExeNonQuery(zo_JLConnObj, cCommandStr)
        Else
            Dim cUrlDatumFile As String = SjjConnPara_jh(shaDataConllPath)
            xxjn = DatumDea_s.ExeNonQuery(cUrlDatumFile, cCommandStr)
        End If
        Return xxjn
    End Function
    ''' <summary>
    ''' Passes one value for a placeholder in the command; AddReco_Sq uses this for its "filenames=
    ''' ?" update.
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal cCommandStr As String, ByVal cPara1 As String) As Integer
        Dim xxjn As Integer
        If z_JLConn() Then
            xxjn = DatumDea_s.ExeNonQPara(zo_JLConnObj, cCommandStr, cPara1)
        Else
            Dim cUrlDatumFile As String = SjjConnPara_jh(shaDataConllPath)
            xxjn = DatumDea_s.ExeNonQPara(cUrlDatumFile, cCommandStr, cPara1)
        End If
        Return xxjn
    End Function

    ''' <summary>
    ''' ChangeJlTable
    ''' 执行多个SQL命令，改变jl表内容
    ''' </summary>
    Public Shared Function ChangeJlTable(ByVal arrCommandStr() As String) As String
        ' Runs all commands in one DatumExec_Tran call; AddSCondi treats an empty returned string
        ' as success and any other text as failure.
        Dim xxjn As String
        If z_JLConn() Then
            xxjn = DatumDea_s.DatumExec_Tran(zo_JLConnObj, arrCommandStr)
        Else
            Dim cUrlDatumFile As String = SjjConnPara_jh(shaDataConllPath)
            xxjn = DatumDea_s.DatumExec_Tran(cUrlDatumFile, arrCommandStr)
        End If
        Return xxjn
    End Function
    ''' <summary>
    ''' GetJlTable
    ''' 检索jl表中表
    ''' </summary>
    Public Shared Function GetJlTable(ByVal cTbName As String, ByVal cSqlCommand As String) As DataTable
        Dim oTable As DataTable
        If z_JLConn() Then
            oTable = DatumDea_s.GetTable(zo_JLConnObj, cSqlCommand, cTbName)
        Else
            Dim cJlsjk As String = SjjConnPara_jh(shaDataConllPath)
            oTable = DatumDea_s.GetTable(cJlsjk, cSqlCommand, cTbName)
        End If
        Return oTable
    End Function
    ''' <summary>
    ''' GetJlView
    ''' </summary>
    Public Shared Function GetJlView(ByVal TbName As String, ByVal cSqlCommand As String) As DataView
        ' Returns Nothing when the table could not be read, so callers must test for that before
        ' using the view.
        Dim oView As DataView = Nothing
        Dim oTable As DataTable = GetJlTable(TbName, cSqlCommand)
        If oTable Is Nothing Then Return oView
        Dim xxkljAppl, xxks As String
        xxks = ""
        ' Only wj8 gets the four empty Tmp_ working columns and the xxksx key for CreaTbView;
        ' ReportSet gets ybbh, and any other table gets an empty key.
        If TbName.ToUpper = "wj8".ToUpper Then
            xxks = "xxksx"
            Dim dcT1 As New Data.DataColumn("Tmp_nConn", GetType(Integer))
            oTable.Columns.Add(dcT1)
            Dim dcT2 As New Data.DataColumn("Tmp_cXxkRelaPath", GetType(String))
            oTable.Columns.Add(dcT2)
            Dim dcT3 As New Data.DataColumn("Tmp_nXxkFull", GetType(Integer))
            oTable.Columns.Add(dcT3)
            Dim dcT4 As New Data.DataColumn("Tmp_nAcceKeepDays", GetType(Integer))
            oTable.Columns.Add(dcT4)
        ElseIf TbName.ToUpper = "ReportSet".ToUpper Then
            xxks = "ybbh"
        Else
            xxks = ""
        End If
        oView = CreaTbView(oTable, xxks)
        ' For wj8, xxklj and bfklj are resolved through GetXxkljAppl and written back only when
        ' the value differs. A web library whose PageRecNu_n is zero or negative gets 100.
        If TbName.ToUpper = "wj8".ToUpper Then
            For Each oRowV As DataRowView In oView
                Dim cXxkljOnly As String = oRowV.Item("xxklj").ToString.Trim()
                xxkljAppl = GetXxkljAppl(cXxkljOnly)
                If xxkljAppl <> cXxkljOnly Then oRowV.Item("xxklj") = xxkljAppl
                cXxkljOnly = oRowV.Item("bfklj").ToString.Trim()
                xxkljAppl = GetXxkljAppl(cXxkljOnly)
                If xxkljAppl <> cXxkljOnly Then oRowV.Item("bfklj") = xxkljAppl
                If IsWebPath(oRowV.Item("xxklj")) AndAlso oRowV.Item("PageRecNu_n") <= 0 Then
                    oRowV.Item("PageRecNu_n") = 100
                End If
            Next
        End If
        Return oView
    End Function
    ''' <summary>
    ''' 获得“Select 领域的唯一标量
    ''' </summary>
    Public Shared Function GetJlScalar(ByVal cCommandStr As String) As Object
        If z_JLConn() Then
            Return DatumDea_s.ExeScalar(zo_JLConnObj, cCommandStr)
        Else
            Dim cUrlDatumFile As String = SjjConnPara_jh(shaDataConllPath)
            Return DatumDea_s.ExeScalar(cUrlDatumFile, cCommandStr)
        End If
    End Function
    ''' <summary>
    ''' Looks up the wj8 view row whose xxkbh equals nXxkbh.
    ''' </summary>
    Public Shared Function GetWj8RowV(ByVal oWJ8_v As DataView, ByVal nXxkbh As Integer) As DataRowView
        Return GetRowView(oWJ8_v, "xxkbh", nXxkbh)
    End Function
#End Region '家目录层数据库连接函数
#Region "查询条件记录"
    ''' <summary>
    ''' GetSearRecnoRow
    ''' 查询条件记录
    ''' </summary>
    Public Shared Function GetSearRecnoRow(ByRef oSearRow As Data.DataRow _
                    , ByRef oSCondiView As DataView) As DataView
        Dim oSCondiView_c As DataView = Nothing
        Dim cUniqueKey As String
        cUniqueKey = Nothing
        ' Two sources: an open file-management form supplies its current search row, otherwise the
        ' newest stored SearRecno row is used. If there is no stored row, a default row is built
        ' for the current library, bmc and wjfl. A default row leaves cUniqueKey Nothing, so
        ' oSCondiView comes back Nothing.
        If forFileMana_.zo_FileMana_cur IsNot Nothing Then
            '来自“搜索条件界面”保存的当前查询条件记录
            oSearRow = CreaSearRow()
            ' Copies column by column into a fresh row rather than sharing the form's row, then
            ' accepts changes so the copy starts unmodified.
            For Each oCol As DataColumn In oSearRow.Table.Columns
                Dim fdName As String = oCol.ColumnName
                oSearRow.Item(fdName) = forFileMana_.zo_FileMana_cur.zo_SearRow.Item(fdName)
            Next
            oSearRow.AcceptChanges()
            cUniqueKey = oSearRow.Item("UniqueKey").ToString.Trim
        Else
            '来自“单位工作信息库选择的信息库”中最近记录
            Dim cSelect As String = "Select Top (1) * From SearRecno Order By creadate Desc"
            Dim oRecnoTable As DataTable = GetJlTable("SearRecno", cSelect)
            ' On a failed read this returns before either ByRef argument is set.
            If oRecnoTable Is Nothing Then Return Nothing
            If oRecnoTable.Rows.Count > 0 Then
                oSearRow = oRecnoTable.Rows(0)
                cUniqueKey = oSearRow.Item("UniqueKey").ToString.Trim
            Else
                oSearRow = z_CreaSearRow(claPubuni2.CurXxkbh _
                                , claPubuni2.CurBmc, claPubuni2.Curwjfl)
            End If
        End If
        If cUniqueKey IsNot Nothing Then
            oSCondiView = GetSCondiView(cUniqueKey)
        Else
            oSCondiView = Nothing
        End If
        ' A DBNull or blank Unique_c means there is no second condition set, and the function then
        ' returns Nothing.
        If oSearRow IsNot Nothing _
        AndAlso oSearRow.Item("Unique_c") IsNot System.DBNull.Value _
        AndAlso oSearRow.Item("Unique_c").Trim <> "" Then
            oSCondiView_c = GetSCondiView(oSearRow.Item("Unique_c").ToString.Trim)
        End If
        Return oSCondiView_c
    End Function
    ''' <summary>
    ''' 重载函数 GetSearRecnoRow
    ''' </summary>
    Public Shared Function GetSearRecnoRow(ByVal cUniqueKey As String _
                    , ByRef oSearRow As Data.DataRow _
                    , ByRef oSCondiView As DataView _
                    , ByVal nXxkbh As Integer, ByVal cBmc As String _
                    , ByVal cWjfl As String, ByVal nFlag As Integer) As DataView
        Dim cFoundKey As String
        Dim oSCondiView_c As DataView = Nothing
        cFoundKey = Nothing
        ' "--NO" skips the lookup, so a fresh default row is always built from nXxkbh, cBmc and
        ' cWjfl; the same happens when the key is not found.
        If cUniqueKey = "--NO" Then
            'NO TO DO
        Else
            Dim cSelect As String = "Select * From SearRecno Where UniqueKey='" & Replace(cUniqueKey, "'", "''") & "'"
            Dim oRecnoTable As DataTable = GetJlTable("SearRecno", cSelect)
            ' A failed read returns before the ByRef arguments are assigned.
            If oRecnoTable Is Nothing Then Return oSCondiView_c
            If oRecnoTable.Rows.Count > 0 Then
                oSearRow = oRecnoTable.Rows(0)
                cFoundKey = oSearRow.Item("UniqueKey").ToString.Trim
            End If
        End If
        If cFoundKey IsNot Nothing Then
            oSCondiView = GetSCondiView(cFoundKey)
            oSCondiView_c = GetSCondiView(oSearRow.Item("Unique_c").ToString.Trim)
        Else
            oSearRow = z_CreaSearRow(nXxkbh, cBmc, cWjfl)
            oSCondiView = Nothing
        End If

        ' With nFlag = 1 the resulting row is saved straight away through ChangeSearRec. For a
        ' fresh row this inserts it, provided jsfwms is not blank.
        If nFlag = 1 Then
            ChangeSearRec(oSearRow, oSCondiView, oSCondiView_c)
        End If
        Return oSCondiView_c
    End Function
    Private Shared Function z_CreaSearRow(ByVal nXxkbh As Integer, ByVal cBmc As String _
                , ByVal cWjfl As String) As DataRow
        ' Fills a new row with defaults: a fresh UniqueKey from UniqueStr, the current time, blank
        ' sortzd, bmc_c and Unique_c, and range and condition descriptions built from the row. It
        ' then accepts changes.
        Dim oSearRow As DataRow = CreaSearRow()
        oSearRow.Item("xxkbh") = nXxkbh
        oSearRow.Item("bmc") = cBmc
        oSearRow.Item("wjfl") = cWjfl
        oSearRow.Item("jsfwms") = GetJsfwms(oSearRow)
        oSearRow.Item("jstjms") = GetJstjms(Nothing, Nothing)
        oSearRow.Item("CreaDate") = Now
        oSearRow.Item("UniqueKey") = UniqueStr()
        oSearRow.Item("sortzd") = ""
        oSearRow.Item("bmc_c") = ""
        oSearRow.Item("Unique_c") = ""
        oSearRow.AcceptChanges()

        Return oSearRow
    End Function
    Private Shared Function GetSCondiView(ByVal cPareKey As String) As DataView
        Dim oSCondiView As DataView = Nothing
        ' Returns Nothing for an empty key, a failed read or zero matching rows, so Nothing always
        ' means "no conditions".
        If cPareKey Is Nothing OrElse cPareKey = "" Then Return oSCondiView
        Dim cSelect As String = "Select * From SCondi Where PareKey='" & Replace(cPareKey, "'", "''") & "'"
        Dim oTable As DataTable = GetJlTable("SCondi", cSelect)
        If oTable Is Nothing Then Return oSCondiView
        Dim nCount As Integer = oTable.Rows.Count
        If nCount <= 0 Then Return oSCondiView
        oSCondiView = CreaTbView(oTable, "bh")
        Return oSCondiView
    End Function
    ''' <summary>
    ''' ChangeSearRec
    ''' 添加或更新“查询条件记录”
    ''' </summary>
    Public Shared Function ChangeSearRec(ByVal oSearRow As Data.DataRow _
                    , ByVal oSCondiView As DataView _
                    , ByVal oSCondiVie_c As DataView) As Integer
        ' Return codes: 0 when nothing is saved (null row, blank jsfwms or failed lookup), 2 when
        ' a new record is inserted, 1 when an existing record is refreshed.
        Dim nRtn As Integer = 0
        If oSearRow Is Nothing Then Return nRtn
        Dim nXxkbh As Integer = oSearRow.Item("Xxkbh")
        Dim bmc, bmc_c, wjfl, jstjms, jsfwms As String
        bmc = oSearRow.Item("bmc").Trim
        bmc_c = oSearRow.Item("bmc_c").Trim
        wjfl = oSearRow.Item("wjfl").Trim
        jstjms = oSearRow.Item("jstjms").Trim
        jsfwms = oSearRow.Item("jsfwms").Trim
        ' jsfwms is already trimmed; a blank search range means the record is not stored at all.
        If jsfwms Is Nothing OrElse jsfwms.Trim = "" Then Return nRtn

        Dim nCount As Integer
        ' A search counts as the same when xxkbh, bmc, bmc_c and wjfl are equal and the first 553
        ' characters of the stored jstjms equal the row's jstjms.
        Dim cSelect As String = "Select sortzd, uniquekey" _
                + " From SearRecno Where Xxkbh =" + nXxkbh.ToString _
                + " AND bmc='" + Replace(bmc, "'", "''") + "' AND bmc_c='" + Replace(bmc_c, "'", "''") _
                + "' AND wjfl='" + Replace(wjfl, "'", "''") + "' AND SUBSTRING(jstjms, 1, 553)='" + Replace(jstjms, "'", "''") + "'"
        Dim oRecnoTable As DataTable = GetJlTable("SearRecno", cSelect)
        If oRecnoTable Is Nothing Then Return nRtn
        Dim oldSortZd As String
        Dim oldKey As String
        If oRecnoTable.Rows.Count <= 0 Then
            oldKey = Nothing
            oldSortZd = Nothing
        Else
            oldKey = oRecnoTable.Rows(0).Item("uniquekey")
            oldSortZd = oRecnoTable.Rows(0).Item("sortzd")
        End If
        ' For a new record, one UniqueLong base gives UniqueKey from n and Unique_c from n + 1, so
        ' the two keys never collide. The SCondi rows and shaSearUnique are written only when the
        ' insert reports affected rows.
        If oldKey Is Nothing Then
            Dim nUniq As Long = UniqueLong()
            Dim newKey As String = UniqueStr2(nUniq)
            oSearRow.Item("UniqueKey") = newKey
            If oSCondiVie_c IsNot Nothing Then
                oSearRow.Item("Unique_c") = UniqueStr2(nUniq + 1)
            Else
                oSearRow.Item("Unique_c") = ""
            End If
            FrashJsjlStrip(newKey, jsfwms, jstjms)
            Dim zcSelect As String = DataBase.InsertFdValExpe(oSearRow, "")
            cSelect = "Insert Into SearRecno " + zcSelect
            nCount = ChangeJlTable(cSelect)
            If nCount > 0 Then
                nRtn = 2
                AddSCondi(newKey, oSCondiView)
                shaSearUnique = newKey
                If oSCondiVie_c IsNot Nothing Then
                    AddSCondi(oSearRow.Item("Unique_c"), oSCondiVie_c)
                End If
            End If
        Else
            ' For an existing record, the stored key replaces the row's key. sortzd is compared
            ' without regard to case, and only a real change is added to the update.
            If oSearRow.Item("UniqueKey") <> oldKey Then oSearRow.Item("UniqueKey") = oldKey
            Dim zcTjString As String = ""
            Dim newSortZd As String = oSearRow.Item("sortzd").Trim
            If newSortZd.ToUpper <> oldSortZd.ToUpper Then zcTjString = ", sortzd='" + Replace(newSortZd, "'", "''") + "'"
            nCount = FrashJsjlStrip(oldKey)
            ' creaDate is refreshed only when FrashJsjlStrip reports rows or sortzd changed. A
            ' refresh moves the record to the top of the creadate order that GetSearRecnoRow and
            ' DeleSearRecno rely on.
            If nCount > 0 OrElse zcTjString <> "" Then
                nRtn = 1
                cSelect = "Update SearRecno Set creaDate='" + DateToStr_s(Now) + "'" _
                            + zcTjString + " Where uniquekey='" + oldKey + "'"
                nCount = ChangeJlTable(cSelect)
            End If
            shaSearUnique = oldKey
            ' Conditions are added only when none exist yet for that parent key, so saving the
            ' same search again does not duplicate SCondi rows.
            If oSCondiView IsNot Nothing Then
                cSelect = "Select Count(*) From SCondi Where PareKey='" & oldKey & "'"
                nCount = GetJlScalar(cSelect)
                If nCount <= 0 Then
                    nCount = AddSCondi(oldKey, oSCondiView)
                End If
            End If
            If oSCondiVie_c IsNot Nothing Then
                Dim TmpKey_c As String = oSearRow.Item("Unique_c").Trim
                cSelect = "Select Count(*) From SCondi Where PareKey='" & TmpKey_c & "'"
                nCount = GetJlScalar(cSelect)
                If nCount <= 0 Then
                    nCount = AddSCondi(TmpKey_c, oSCondiVie_c)
                End If
            End If
        End If
        ' Accepting changes after success leaves the caller's row unmodified, so later
        ' UpdateSortZd calls see only new edits.
        If nRtn > 0 AndAlso oSearRow IsNot Nothing Then oSearRow.AcceptChanges()
        Return nRtn
    End Function

    ''' <summary>
    ''' UpdateSortZd
    ''' 仅仅更新SortZd字段
    ''' </summary>
    Public Shared Function UpdateSortZd(ByVal oSearRow As DataRow) As Integer
        Dim nRtn As Integer = 0
        ' The SET list comes from the row's changed fields with uniquekey excluded; when nothing
        ' changed, no command runs and 0 is returned.
        Dim zcTjString As String = DataBase.UpdateFdValExpe(oSearRow, ",uniquekey,")
        If zcTjString IsNot Nothing AndAlso zcTjString <> "" Then
            Dim oldkey As String = oSearRow.Item("uniquekey").Trim
            Dim cSelect As String = "Update SearRecno Set " + zcTjString + " Where uniquekey='" + oldkey + "'"
            nRtn = ChangeJlTable(cSelect)
        End If
        If nRtn > 0 AndAlso oSearRow IsNot Nothing Then oSearRow.AcceptChanges()
        Return nRtn
    End Function

    Private Shared Function AddSCondi(ByVal cPareKey As String, ByVal oSCondiView As DataView) As Integer
        Dim nRtn As Integer = 0
        ' Returns 0 when nothing is inserted, 1 when the transaction succeeds and -1001 when it
        ' fails.
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then Return nRtn
        ' The caller's view rows are re-keyed in place before the inserts, so they now belong to
        ' cPareKey.
        ChangeCondiView(cPareKey, oSCondiView)
        Dim zcTjString As String
        Dim arrCommandStr() As String = Nothing
        Dim ni As Integer = -1
        For Each oRowV As DataRowView In oSCondiView
            ' Stops at the first row whose jstj is zero or less, so rows after it in view order
            ' are not stored. If the first row stops the loop, the array stays Nothing and 0 is
            ' returned.
            If oRowV.Item("jstj") <= 0 Then Exit For
            zcTjString = DataBase.InsertFdValExpe(oRowV.Row, "")
            ni = ni + 1
            ReDim Preserve arrCommandStr(ni)
            arrCommandStr(ni) = "Insert Into SCondi " + zcTjString
        Next
        If arrCommandStr IsNot Nothing AndAlso arrCommandStr.Length > 0 Then
            Dim rtCommand As String = ChangeJlTable(arrCommandStr)
            If rtCommand = "" Then
                nRtn = 1
            Else
                nRtn = -1001
            End If
        End If
        Return nRtn
    End Function

    Private Shared Sub ChangeCondiView(ByVal cPareKey As String, ByVal oSCondiView As DataView)
        If oSCondiView Is Nothing Then Return
        If oSCondiView.Count <= 0 Then Return
        ' Row keys come from consecutive values of one UniqueLong base: for three rows, base + 1,
        ' base + 2 and base + 3.
        Dim nUniqe As Long = UniqueLong()
        Dim newUnique As String
        Dim ni As Integer = 0
        For Each oRowV As DataRowView In oSCondiView
            ni = ni + 1
            newUnique = UniqueStr2(nUniqe + ni)
            oRowV.Item("Uniquekey") = newUnique
            oRowV.Item("PareKey") = cPareKey
        Next
    End Sub

    Public Shared Function DeleSearRecno() As Integer
        Dim nRtn As Integer = 0
        Dim cSelect As String = "SELECT uniquekey, unique_c From SearRecno ORDER BY CreaDate DESC"
        Dim oTable As DataTable = GetJlTable("SearRecno", cSelect)
        ' Keeps the 20 newest records by CreaDate. With 25 rows, indexes 20 to 24 (five rows) are
        ' deleted, together with their SCondi rows under both keys, and 25 is returned. That is
        ' the row count before deletion, not the number deleted.
        If oTable Is Nothing OrElse oTable.Rows.Count <= 20 Then Return 0
        nRtn = oTable.Rows.Count
        Dim cSearUnique As String = ""
        Dim cSearUnique_c As String = ""
        For ni As Integer = 20 To nRtn - 1
            cSearUnique += ",'" + oTable.Rows(ni).Item("uniquekey").Trim + "'"
            If oTable.Rows(ni).Item("unique_c").ToString.Trim <> "" Then
                cSearUnique_c += ",'" + oTable.Rows(ni).Item("unique_c").ToString.Trim + "'"
            End If
        Next
        If cSearUnique <> "" Then
            ' Removes the leading comma left by the loop, so the list fits the IN clause.
            cSearUnique = cSearUnique.Substring(1)
        End If
        If cSearUnique_c <> "" Then
            cSearUnique_c = cSearUnique_c.Substring(1)
        End If
        cSelect = "Delete SearRecno Where uniquekey IN (" + cSearUnique + ")"
        Dim nInte As Integer = ChangeJlTable(cSelect)
        cSelect = "Delete SCondi Where parekey IN (" + cSearUnique + ")"
        nInte = ChangeJlTable(cSelect)
        If cSearUnique_c <> "" Then
            cSelect = "Delete SCondi Where parekey IN (" + cSearUnique_c + ")"
            nInte = ChangeJlTable(cSelect)
        End If
        Return nRtn
    End Function

    Private Shared Function OpenFjAdd(ByVal oWj1Row As DataRow _
                , ByVal oWj8RowV As DataRowView, ByVal cFileName As String) As Integer
        ' Returns 0 for an empty file name, -1 when the attachment file does not exist, and
        ' otherwise the affected-row count of the update or insert.
        Dim nRtn As Integer = -1
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV)
        Dim stru As struXxkLj = SplitXxkLj(oWj8RowV)
        Dim nXxkbh As Integer = oWj8RowV.Item("xxkbh")
        Dim bmc As String = oWj1Row.Item("bmc").ToString.Trim
        Dim rqsj As String = oWj1Row.Item("rqsj").ToString.Trim
        Dim wjcc As Integer = 0
        If cFileName.Length = 0 Then Return wjcc
        Dim fjPath As String
        ' Web libraries keep attachments under TempWebModify\xxkbh\rqsj in the data folder instead
        ' of the library folder.
        If IsWebPath(oWj8RowV.Item("xxklj")) Then
            fjPath = shaDataConllPath & "\TempWebModify\" & nXxkbh & "\" & rqsj & "\" & cFileName
        Else
            fjPath = GetLjwjJ(oWj8RowV, bmc, rqsj) & "\" & cFileName
        End If
        If Not File.Exists(fjPath) Then Return -1
        Dim xgrq As DateTime = IO.File.GetLastWriteTime(fjPath)
        Dim wjmc As String = cFileName.ToUpper
        Dim rectime As DateTime = Now

        ' An existing entry is matched by library, bmc, rqsj and upper-cased file name. A match
        ' only gets a new Rectime; otherwise a new row is inserted with the file's last write
        ' time, wjcc 0 and a fresh key.
        Dim cSelect As String = "Select Uniquekey From OpenFj Where xxkbh=" _
                + nXxkbh.ToString + " and bmc='" + Replace(bmc, "'", "''") + "' and rqsj='" + Replace(rqsj, "'", "''") _
                + "' and UPPER(wjmc)='" + Replace(wjmc, "'", "''") + "'"
        Dim newKey As String
        newKey = GetJlScalar(cSelect)
        If newKey IsNot Nothing AndAlso newKey.Length > 0 Then
            cSelect = "Update OpenFj Set Rectime='" + DateToStr_s(rectime) _
                    + "' Where Uniquekey='" + newKey + "'"
            nRtn = ChangeJlTable(cSelect)
        Else
            newKey = UniqueStr()
            cSelect = "Insert into OpenFj (xxkbh, bmc, rqsj, wjmc, xgrq, wjcc, UniqueKey, Rectime) Values (" _
                    + nXxkbh.ToString + ", '" + Replace(bmc, "'", "''") + "', '" + Replace(rqsj, "'", "''") + "', '" + Replace(wjmc, "'", "''") + "', '" _
                    + DateToStr_s(xgrq) + "', " + wjcc.ToString + ", '" + newKey + "', '" + DateToStr_s(rectime) + "')"
            nRtn = ChangeJlTable(cSelect)
        End If
        Return nRtn
    End Function

#End Region '查询条件记录

    Public Shared Function AddReco_Sq(ByVal oWj8RowV As DataRowView _
                , ByVal oWj1View As DataView) As Integer
        ' Returns 0 when there are no rows; otherwise it returns the number of input rows, whether
        ' or not each insert succeeded.
        If oWj1View Is Nothing OrElse oWj1View.Count <= 0 Then Return 0
        '1、确保wj1表存在
        Dim cSelect As String
        Dim TbName As String = "wj1_" & oWj8RowV.Item("xxkbh").ToString
        ' "Where 1=2" reads the schema without rows; Nothing here means the table is missing, so
        ' it is created from the first row's bmc.
        cSelect = "Select * From " + TbName + " Where 1=2"
        Dim oTable As DataTable = GetJlTable(TbName, cSelect)
        If oTable Is Nothing Then
            Dim MainBm As String = oWj1View.Item(0).Item("bmc").Trim()

            ' CreaTb_sq returns an empty string on success and an error text otherwise; that text
            ' is shown and the copy is abandoned.
            Dim cTbName As String = CreaTb_sq(oWj8RowV, MainBm)
            If cTbName <> "" Then
                MessageBox.Show("创建‘标签’表有误！" + vbCrLf + cTbName, "提示 --claDatumBusi.AddReco_Sq", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            End If
            oTable = GetJlTable(TbName, cSelect)
        End If

        ' One new row is reused and overwritten for each source row, excluding WJZY.
        Dim oRowNew As DataRow = DataBase.Wj1NewRow(oTable, "")
        Dim txBm As String = "WJZY,"
        Dim nCount As Integer = oWj1View.Count, nRtn As Integer
        For ni As Integer = 0 To nCount - 1
            Dim oRowView As DataRowView
            Dim rqsj As String
            Dim cExcluFields, filenames As Object
            oRowView = oWj1View.Item(ni)
            DataBase.RowDataCopy(oRowNew, oRowView.Row, txBm)
            rqsj = oRowNew.Item("rqsj").ToString.Trim
            cExcluFields = ",wjzy,filenames,"
            ' The insert leaves out wjzy and filenames. filenames is then written by a
            ' parameterized update keyed only by rqsj, so every row sharing that rqsj receives the
            ' value.
            cSelect = "Insert Into " & TbName & " " & DataBase.InsertFdValExpe(oRowNew, cExcluFields)
            nRtn = ChangeJlTable(cSelect)
            If nRtn > 0 Then
                filenames = oRowNew.Item("filenames")
                If nRtn > 0 AndAlso filenames.Length > 0 Then
                    cSelect = "Update " + TbName + " Set filenames= ? Where rqsj='" + Replace(rqsj, "'", "''") + "'"
                    nRtn = ChangeJlTable(cSelect, filenames)
                End If
            End If
        Next


        Return nCount
    End Function

End Class
