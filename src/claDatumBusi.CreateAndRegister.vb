' Creates new information libraries, copies attachments between libraries, reads server parameters
' and registers the software, all through a DatumBusin service object built from the library's URL
' part, so the same calls work for local and web libraries. A new library is made by CreateXxk: it
' copies a template folder and then fills the new database from a sample library through
' CopyXxkSetTb_m (SQL Server) or CopyXxkSetTb_s (SQL Server CE). Registration runs RegistMm_zc,
' which derives a registration code with z_GetZcHm. RegiCheck asks the service whether a library
' is near its record limit and, if so, RegiNote shows the prompt dialog.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports dllEvrerel_cj.DatumBusin
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.Cjdb_m
Imports dllCommon_cj
Partial Public Class claDatumBusi
    '复制附件到全部档案人员的帐页中
    Public Shared Function CopyFltoAllXm(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        Dim cXxkMM As String
        Dim cConnPara As String
        Dim cSql As String
        Dim cResult As String = ""
        cXxkMM = z_GetXxkMM(oWj8RowV)
        Dim stXxkLj As struXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        cSql = cBmc
        Dim oDatumBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        cResult = CStr(oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cSql, DatumOperDetail.InWj3mmToWj8))
        If cResult = "" Then
            Dim cXxkbh As String = oWj8RowV.Item("xxkbh").ToString
            ' Doubling single quotes keeps a library number that contains an apostrophe from
            ' ending the SQL literal.
            cSql = "Delete From Wj2 Where bmc='" & cXxkbh.Replace("'", "''") & "'"
            ChangeJlTable(cSql)
            AddXmSet_sq(oWj8RowV, cBmc, "Wj2")
            modAutoBackup_s.CopyFltoAllXm(oWj8RowV, cBmc)
        End If
        Return cResult
    End Function

    Private Shared Function XxkFOpera(ByVal oWj8RowV1 As DataRowView, ByVal cSourceF As String, _
                                      ByVal oWj8RowV2 As DataRowView, ByVal cTargetF As String, nDetail As DatumOperDetail) As String
        ' The default return value stays when nDetail falls outside the XxkToXxk..XxkFDel range,
        ' so callers can tell that nothing was attempted.
        XxkFOpera = "XxkFOpera__No"
        If nDetail >= DatumOperDetail.XxkToXxk AndAlso nDetail <= DatumOperDetail.XxkFDel Then
            Dim cXxkMM1 As String
            Dim cConnPara1 As String
            cXxkMM1 = z_GetXxkMM(oWj8RowV1)
            Dim stXxkLj As struXxkLj = SplitXxkLj(oWj8RowV1)
            cConnPara1 = XxkConnPara_jh(oWj8RowV1)

            Dim cXxkMM2 As String
            Dim cConnPara2 As String
            cXxkMM2 = z_GetXxkMM(oWj8RowV2)
            cConnPara2 = XxkConnPara_jh(oWj8RowV2)

            ' The service object is built from the source library's URL part only, even when the
            ' target library sits elsewhere.
            Dim oDatumBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
            XxkFOpera = oDatumBusin.DatumFjToFj(cXxkMM1, cConnPara1, cSourceF, cXxkMM2, cConnPara2, cTargetF, nDetail)
        End If
    End Function

    ''' <summary>
    ''' Builds a new library in two steps and stops at the first error: copy the template folder for
    ''' the library's database type into xxklj, then fill the new database from the sample library
    ''' oWj8RowV_yb. Each error is shown in a message box and also returned, and an empty string
    ''' means success.
    ''' </summary>
    Public Shared Function CreateXxk(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String
        Dim cResult As String = ""
        Dim cXxkLj As String = oWj8RowV_new.Item("xxklj").ToString.Trim
        ''创建信息库结构的架构
        Dim cSource As String = dllEvrerel_cj2.modGloba2.Model_Path(oWj8RowV_new.Item("DaType_n")) & "\" & "_ModXxk"
        Dim cTarget As String = cXxkLj
        cResult = dllEvrerel_cj.modFileSystem.FileSysOperation(cSource, cTarget, DatumOperDetail.CopyToXxk, True)
        If cResult.Length > 0 Then
            MessageBox.Show(cResult, "claDatumBusi.CreateXxk --复制模板信息库有误！", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return cResult
        End If
        ' This is a single-line If, so the Dim and the nested If after the colons run only for SQL
        ' Server mdf libraries. In that case the log file copied with the template is deleted when
        ' it exists.
        If oWj8RowV_new.Item("DaType_n") = SjkTYpe.MsSql_mdf Then Dim cLdf As String = cTarget & "\Slwl_wj_log.LDF" : If IO.File.Exists(cLdf) Then IO.File.Delete(cLdf)
        ''复制信息库表单内容
        If oWj8RowV_new.Item("DaType_n") = SjkTYpe.MsSql_mdf Then
            cResult = CreateXxk_m(oWj8RowV_new, oWj8RowV_yb)
        Else
            cResult = CreateXxk_s(oWj8RowV_new, oWj8RowV_yb)
        End If
        If cResult.Length > 0 Then
            MessageBox.Show(cResult, "提示__claDatumBusi.CreateXxk", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return cResult
    End Function

    ''' <summary>
    ''' Opens the new SQL Server library and copies the sample's structure tables into it with nFlag
    ''' 0, so user and permission tables are not copied. Any exception from Open is reported as a
    ''' connection failure.
    ''' </summary>
    Private Shared Function CreateXxk_m(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String
        Dim cConnPara2 As String
        Dim cSourceInfo As String = ""
        cConnPara2 = XxkConnPara_jh(oWj8RowV_new)
        Using ConnObj As SqlConnection = dllEvrerel_cj.DatumDea_m.GetConnectObj(cConnPara2)
            Try
                ConnObj.Open()
                cSourceInfo = CopyXxkSetTb_m(oWj8RowV_yb, ConnObj, 0)
            Catch ex As Exception
                cSourceInfo = "claDatumBusi.CreateXxk_m --不能连接数据库！"
            End Try
        End Using
        Return cSourceInfo
    End Function

    ''' <summary>
    ''' The order matters. wj1b is copied into the target first, because the closing loop reads each
    ''' unit's wj1b rows back from the target connection to build that unit's ledger tables. Only
    ''' the YhCode and wj1b copies abort when the insert count is zero or less. The other tables'
    ''' counts are ignored. Exceptions are caught and their message returned.
    ''' </summary>
    Private Shared Function CopyXxkSetTb_m(ByVal oWj8RowV_yb As DataRowView, ByVal ConnObj2 As SqlConnection, ByVal nFlag As Integer) As String
        ''nReturn:=0:工作站连接发生错误
        ''nReturn>=1:可以正常连接
        ''nFlag=0: 只复制表单结构（wj1a,wj1b和wj2表）
        ''nFlag>=1:复制表单结构和微机中所有记录
        Dim cSql As String
        Dim cConnPara As String
        Dim cResult As String = ""
        Dim cTbName As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV_yb)
        Dim nReturn As Integer
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        Dim oDs As DataSet
        Dim oTable, oTable1 As DataTable
        Dim stXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_yb)
        cConnPara = XxkConnPara_jh(oWj8RowV_yb)

        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        '复制表单的数据记录
        '先添加：授权，用户代码
        Try
            ' User, user-group and group-permission tables are copied only when nFlag is 1 or
            ' more. YhCode and YhzCode are emptied first, but YhzFwqx is appended to as is.
            If nFlag >= 1 Then
                cTbName = "YhCode"
                cSql = "Delete From " & cTbName
                dllEvrerel_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSql)

                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                ' DatumDealAcce_ds may return Nothing, and the Nothing table is then handed to
                ' AddFromTable as is.
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)
                If nReturn <= 0 Then
                    oTable = Nothing
                    ' Assigning the function name and jumping to T101 returns this message. The
                    ' Return cResult under T100 is skipped.
                    CopyXxkSetTb_m = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
                    GoTo T101
                End If

                cTbName = "YhzCode"
                cSql = "Delete From " & cTbName
                dllEvrerel_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSql)
                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)

                cTbName = "YhzFwqx"
                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)
            End If
            '”讯息库(Wj1b)“
            cTbName = "wj1b"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)
            If nReturn <= 0 Then
                oTable = Nothing
                CopyXxkSetTb_m = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
                GoTo T101
            End If

            '”门类注册表（Wj1d）“
            cTbName = "wj1d"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)

            '录入文件（Wj2）
            cTbName = "wj2"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)

            '指标(Wj6)
            cTbName = "wj6"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable)

            '通行证(Wj5)(Wj7)(Wj8)
            cTbName = "wj5"
            ' The wj5 table is held in oTable1 rather than oTable, because its rows drive the
            ' ledger-table loop that follows.
            oTable = Nothing
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable1 = Nothing Else oTable1 = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_m.AddFromTable(ConnObj2, cTbName, oTable1)
            '创建帐页表(Wj1_BmCode)
            Dim cBmCode As String
            Dim cSql_Wj1b As String
            Dim oTable2 As DataTable
            cTbName = "wj1b"
            ' For each wj5 row, the bmc code selects the matching wj1b rows. Wj1CreateStr turns
            ' them into the statement that creates that unit's ledger table, and Wj1c_CreateStr
            ' gives a second statement for the same code. Rows whose bmc is "998" are skipped.
            For Each oDaterowView As DataRow In oTable1.Rows
                cBmCode = oDaterowView.Item("bmc").ToString.Trim
                If cBmCode = "998" Then Continue For
                cSql_Wj1b = "Select * From " & cTbName & " Where bmc='" & cBmCode.Replace("'", "''") & "'"
                oTable2 = dllEvrerel_cj.DatumDea_m.GetTable(ConnObj2, cSql_Wj1b, cTbName)
                cSql = dllEvrerel_cj.DataBase.Wj1CreateStr(oTable2, cBmCode)
                dllEvrerel_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSql)
                cSql = dllEvrerel_cj.DataBase.Wj1c_CreateStr(cBmCode)
                dllEvrerel_cj.DatumDea_m.ExeNonQuery(ConnObj2, cSql)
            Next
        Catch ex As Exception
            cResult = ex.Message
        End Try
' No GoTo targets T100, so this label is reached only by falling through after the Try block.
T100:
        oTable = Nothing
        Return cResult
T101:
        Exit Function
    End Function

    ''' <summary>
    ''' Same as CreateXxk_m but for a SQL Server CE library, using the DatumDea_s helpers and
    ''' SqlCeConnection.
    ''' </summary>
    Private Shared Function CreateXxk_s(ByVal oWj8RowV_new As DataRowView, ByVal oWj8RowV_yb As DataRowView) As String
        Dim cConnPara2 As String
        Dim cSourceInfo As String = ""
        cConnPara2 = XxkConnPara_jh(oWj8RowV_new)
        Using ConnObj As SqlCeConnection = dllEvrerel_cj.DatumDea_s.GetConnectObj(cConnPara2)
            Try
                ConnObj.Open()
                cSourceInfo = CopyXxkSetTb_s(oWj8RowV_yb, ConnObj, 0)
            Catch ex As Exception
                cSourceInfo = "claDatumBusi.CreateXxk_s --不能连接数据库！"
            End Try
        End Using
        Return cSourceInfo
    End Function
    ''' <summary>
    ''' Mirrors CopyXxkSetTb_m step for step on a SQL Server CE connection, with the same table
    ''' order, the same abort rules for YhCode and wj1b, and the same ledger-table loop. It also
    ''' posts a progress note to forThreadMdi before copying.
    ''' </summary>
    Private Shared Function CopyXxkSetTb_s(ByVal oWj8RowV_yb As DataRowView, ByVal ConnObj2 As SqlCeConnection, ByVal nFlag As Integer) As String
        ''nReturn:=0:工作站连接发生错误
        ''nReturn>=1:可以正常连接
        ''nFlag=0: 只复制表单结构（wj1a,wj1b和wj2表）
        ''nFlag>=1:复制表单结构和微机中所有记录
        Dim cSql As String
        Dim cConnPara As String
        Dim cNote As String
        Dim cResult As String = ""
        Dim cTbName As String
        Dim cXxkMM As String = z_GetXxkMM(oWj8RowV_yb)
        Dim nReturn As Integer
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        Dim oDs As DataSet
        Dim oTable, oTable1 As DataTable
        Dim stXxkLj As struXxkLj = SplitXxkLj(oWj8RowV_yb)
        cConnPara = XxkConnPara_jh(oWj8RowV_yb)

        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        '复制表单的数据记录
        '先添加：授权，用户代码
        cNote = "" & vbCrLf & "复制数据库结构 …"
        ' The note goes out before the Try block, so it appears even when the copy fails at once.
        forThreadMdi.z_AddNote(cNote, True)
        Try
            If nFlag >= 1 Then
                cTbName = "YhCode"
                cSql = "Delete From " & cTbName
                dllEvrerel_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSql)

                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)
                If nReturn <= 0 Then
                    oTable = Nothing
                    CopyXxkSetTb_s = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
                    GoTo T101
                End If

                cTbName = "YhzCode"
                cSql = "Delete From " & cTbName
                dllEvrerel_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSql)
                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)

                cTbName = "YhzFwqx"
                oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
                If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
                nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)
            End If
            '”讯息库(Wj1b)“
            cTbName = "wj1b"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)
            If nReturn <= 0 Then
                oTable = Nothing
                CopyXxkSetTb_s = "claDatumBusi.CopyXxkSetTb_s --添加数据有误！"
                GoTo T101
            End If

            '”门类注册表（Wj1d）“
            cTbName = "wj1d"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)

            '录入文件（Wj2）
            cTbName = "wj2"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)

            '指标(Wj6)
            cTbName = "wj6"
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable = Nothing Else oTable = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable)

            '通行证(Wj5)(Wj7)(Wj8)
            cTbName = "wj5"
            oTable = Nothing
            oDs = oDatumBusin.DatumDealAcce_ds(cXxkMM, cConnPara, "", cTbName)
            If oDs Is Nothing Then oTable1 = Nothing Else oTable1 = oDs.Tables(0)
            nReturn = dllEvrerel_cj.DatumDea_s.AddFromTable(ConnObj2, cTbName, oTable1)
            '创建帐页表(Wj1_BmCode)
            Dim cBmCode As String
            Dim cSql_Wj1b As String
            Dim oTable2 As DataTable
            cTbName = "wj1b"
            ' Ledger tables are built from the wj1b rows already inserted on ConnObj2, not from
            ' the sample, so this loop must stay after the wj1b copy.
            For Each oDatarowView As DataRow In oTable1.Rows
                cBmCode = oDatarowView.Item("bmc").ToString.Trim
                If cBmCode = "998" Then Continue For
                cSql_Wj1b = "Select * From " & cTbName & " Where bmc='" & cBmCode.Replace("'", "''") & "'"
                oTable2 = dllEvrerel_cj.DatumDea_s.GetTable(ConnObj2, cSql_Wj1b, cTbName)
                cSql = dllEvrerel_cj.DataBase.Wj1CreateStr(oTable2, cBmCode)
                dllEvrerel_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSql)
                cSql = dllEvrerel_cj.DataBase.Wj1c_CreateStr(cBmCode)
                dllEvrerel_cj.DatumDea_s.ExeNonQuery(ConnObj2, cSql)
            Next
        Catch ex As Exception
            cResult = ex.Message
        End Try
T100:
        oTable = Nothing
        Return cResult
T101:
        Exit Function
    End Function

    ''' <summary>
    ''' Builds the attachment folder for unit cBmc. A local library gives a file path, such as
    ''' cXxkPath "D:\a" and cBmc "12" giving "D:\a\Slwl_fj\Ljwj_12". A web library gives cUrl plus
    ''' the path with backslashes turned into slashes, such as "a\b" giving cUrl &amp;
    ''' "/a/b/Slwl_fj/Ljwj_12".
    ''' </summary>
    Public Shared Function GetXmml_down(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        Dim stXxkLj As struXxkLj
        stXxkLj = SplitXxkLj(oWj8RowV)
        If stXxkLj.cUrlDatumFile = "" Then
            Return stXxkLj.cXxkPath & "\Slwl_fj\Ljwj_" & cBmc
        Else
            Dim cXxkPath1 As String = stXxkLj.cXxkPath.Replace("\", "/")
            Return stXxkLj.cUrl & "/" & cXxkPath1 & "/Slwl_fj/Ljwj_" & cBmc
        End If
    End Function

    ''' <summary>
    ''' Returns -1 for a local library (no URL part) and 0 when the server's XxkSyncBack parameter
    ''' is missing or incomplete. Otherwise it returns the ServerOper result.
    ''' </summary>
    Public Shared Function ServXxkSyncBack(ByVal oWj8RowV As DataRowView) As Integer
        Dim cSql() As String
        Dim cXxkLj As String
        Dim cConnPara As String
        Dim cXxkMM As String
        Dim nResult As Integer

        Dim stXxkLj As struXxkLj
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        cXxkMM = z_GetXxkMM(oWj8RowV)
        stXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        If stXxkLj.cUrlDatumFile = "" Then
            Return -1
        Else
            Dim nDay As Integer = 0
            Dim cSbm As String = ""
            Dim cPara As String
            cXxkLj = oWj8RowV.Item("xxklj").Trim
            cPara = GetServPara(cXxkLj, ServerPara.XxkSyncBack)
            If cPara Is Nothing OrElse cPara = "" Then
                Return 0
            Else
                ' The first character of the parameter is read as the day count and the rest as a
                ' code. For example, "3AB" gives nDay 3 and cSbm "AB", while "3" leaves cSbm
                ' empty, so the method returns 0. A non-digit first character makes Val return 0,
                ' which also returns 0.
                nDay = Val(cPara.Substring(0, 1))
                If cPara.Length > 1 Then cSbm = cPara.Substring(1)
            End If
            If nDay = 0 OrElse cSbm = "" Then Return 0
            ' Only the day count is sent to the server, as a one-element array. cSbm serves only
            ' to decide whether to call.
            Dim strArray(0) As String
            strArray(0) = nDay.ToString
            cSql = strArray
            oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
            nResult = oDatumBusin.ServerOper(cXxkMM, cConnPara, cSql, 0)
            Return nResult
        End If
    End Function

    ''' <summary>
    ''' Overload with an empty extra parameter.
    ''' </summary>
    Public Shared Function GetServPara(ByVal cXxklj As String, ByVal enServerPara As ServerPara) As Object
        Return GetServPara(cXxklj, enServerPara, "")
    End Function
    ''' <summary>
    ''' For the four path-dependent parameters, the caller's cPara1 is overwritten with the library
    ''' path, and Nothing is returned for a library with no URL part. Any other parameter passes
    ''' cPara1 to the server unchanged.
    ''' </summary>
    Public Shared Function GetServPara(ByVal cXxklj As String, ByVal enServerPara As ServerPara, ByVal cPara1 As String) As Object
        Dim stXxkLj As struXxkLj
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        stXxkLj = SplitXxkLj_a(cXxklj)
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        If enServerPara = ServerPara.XkAddCon_Wj1b OrElse _
            enServerPara = ServerPara.Ls_XxkGdUrl OrElse _
            enServerPara = ServerPara.XxkSyncBack OrElse _
            enServerPara = ServerPara.XxkYsZlJs Then
            '需要添加 cPara1 为信息库信息库路径
            If stXxkLj.cUrlDatumFile = "" Then Return Nothing
            cPara1 = stXxkLj.cXxkPath
        End If
        Return oDatumBusin.ServerPara(enServerPara, cPara1)
    End Function
    ''' <summary>
    ''' Takes a URL directly instead of a library path, and returns Nothing unless IsWebPath accepts
    ''' it.
    ''' </summary>
    Public Shared Function GetServPara2(ByVal cUrlDatumFile As String, ByVal enServerPara As ServerPara, ByVal cPara1 As String) As Object
        If dllEvrerel_cj.modEvrerelJudge.IsWebPath(cUrlDatumFile) = False Then Return Nothing
        Dim oDatumBusin As New dllEvrerel_cj.DatumBusin.DatumBusin(cUrlDatumFile)
        Return oDatumBusin.ServerPara(enServerPara, cPara1)
    End Function
    ''' <summary>
    ''' The Regi_Sbm value has the form code~,~flag, and only the part left of the "~,~" separator
    ''' is returned. The flag is read but does not change the result. Nothing is returned when the
    ''' server gives no value.
    ''' </summary>
    Private Shared Function GetServ_Sbm(ByVal cXxklj As String) As String
        GetServ_Sbm = Nothing
        Dim cPara As String = GetServPara(cXxklj, ServerPara.Regi_Sbm)
        If cPara IsNot Nothing AndAlso cPara <> "" Then
            ''cPara的格式：S号,是否已注册（True or False）
            GetServ_Sbm = namStrings.GetFgfLeft(cPara, "~,~")
            Dim cZc As String = namStrings.GetFgfRight(cPara, "~,~")
            If cZc.ToUpper = "True".ToUpper Then
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the registration code on success, or "--NO" followed by a reason. It looks up the
    ''' software password in wj1_002. An empty wj1_c02 means the password is unused: a code is
    ''' derived, and the identifier, code and server time are written back. A wj1_c02 equal to cSbm
    ''' means this machine registered before, and the stored wj1_c03 is returned. Any other value
    ''' means the password belongs to another machine.
    ''' </summary>
    Public Shared Function RegistMm_zc(ByVal cSbm As String, ByVal cRjmm As String, ByVal oWj8RowV As DataRowView) As String
        If cSbm = "" Then Return "--NO‘识别码’不能为空值！"
        Dim cConnPara As String
        Dim cSourceInfo As String
        Dim cZcHm As String
        '注册时间最好使用：1900-1-1,因为在档案网站服务器上，预先设定过该时间
        '                   用于判断“注册码”的时间和服务器时间相差10天，为过期。
        Dim cTime As String = "1900-01-01"
        Dim oTableView As DataTable
        Dim stXxkLj As struXxkLj
        stXxkLj = SplitXxkLj(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        cSourceInfo = "Select wj1_c02, wj1_c03 From wj1_002 Where wj1_c01='" & Replace(cRjmm, "'", "''") & "'"
        oTableView = CreaTable(cTime, cConnPara, stXxkLj.cUrlDatumFile, cSourceInfo, "wj1_002")
        Dim cResult As String = ""
        cZcHm = ""
        ''先判断软件密码是否正常
        If oTableView Is Nothing Then
            cResult = "网络不通，或‘注册网址’有误！"
        ElseIf oTableView.Rows.Count = 0 Then
            cResult = "‘软件密码’有误！"
        Else
            Dim oDatumRow As DataRow = oTableView.Rows(0)
            Dim cSbm_mm2 As String = oDatumRow.Item("wj1_c02").ToString.Trim
            If cSbm_mm2 = "" Then
                ''未曾注册过，现在需要注册
                '先判断格式是否正常
                cZcHm = z_GetZcHm(cSbm, cRjmm)
                If cZcHm = "" Then
                    cResult = "识别码（" & cSbm & "）格式有误！"
                Else
                    Dim cTime_deng As String
                    ''格式正常则
                    Dim cXxklj As String = oWj8RowV.Item("xxklj").ToString.Trim
                    ' The server's Regi_Time value is written into both wj1_t02 and wj1mtime.
                    cTime_deng = GetServPara(cXxklj, ServerPara.Regi_Time)   ''以DT13的主机上的时间做为等轮询时间
                    If cTime_deng Is Nothing Then
                        cResult = "网络不通！"
                    Else
                        Dim cSet As String
                        cSet = "wj1_c02='" & Replace(cSbm, "'", "''") & "', wj1_c03='" & Replace(cZcHm, "'", "''") & "', " & _
                                                "wj1_t02='" & cTime_deng & "', " & _
                                                "wj1mtime='" & cTime_deng & "'"
                        ''复制’被轮询的时间“到“轮询日期"及“修改时间”。）
                        cSourceInfo = "Update wj1_002 Set " & cSet & " Where wj1_c01='" & Replace(cRjmm, "'", "''") & "'"
                        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
                        Dim nOperResult As Integer = oDatumBusin.DatumDealOper(cTime, cConnPara, cSourceInfo, DatumOperDetail.Updata)
                    End If

                End If
            ElseIf cSbm_mm2 = cSbm Then
                ''已经曾经注册过，并且是在此注册
                cZcHm = oDatumRow.Item("wj1_c03").ToString.Trim
            Else
                cResult = "该‘软件密码’已经被其它电脑用于注册了，不能重复注册！"
            End If
        End If
        ''返回
        If cZcHm = "" Then
            RegistMm_zc = "--NO" & cResult
        Else
            RegistMm_zc = cZcHm
        End If
    End Function
    ''' <summary>
    ''' Accepts only an 8-character identifier whose Val is not 0. The first 7 characters are used
    ''' and the 8th is ignored. Each of digits 2 to 7 becomes its difference from the first digit,
    ''' modulo 10. For example, "31415926" takes "3141592" with first digit 3, and 1,4,1,5,9,2
    ''' become 8,1,8,2,6,9, so the result is cRjmm &amp; "818269". Non-digit characters count as 0
    ''' through Val.
    ''' </summary>
    Private Shared Function z_GetZcHm(ByVal cSbm As String, ByVal cRjmm As String) As String
        Dim cSbm1 As String
        Dim nFirst, nDigit, nDiff, i As Integer
        Dim cResult As String = ""
        If Val(cSbm) = 0 OrElse Len(cSbm) <> 8 Then Return ""
        Dim nXs As Integer = 1
        Dim cSbm2 As String = ""
        cSbm1 = Left(cSbm, 7)
        Dim cSbm3 As String = ""
        nFirst = Val(Left(cSbm1, 1))
        For i = 1 To Len(cSbm1) - 1
            nDigit = Val(cSbm1.Substring(i, 1))
            ' Adding 10 when the digit is below the first keeps each difference in the range 0 to
            ' 9.
            nDiff = CInt(IIf(nDigit >= nFirst, nDigit - nFirst, nDigit + 10 - nFirst))
            cSbm3 = cSbm3 & nDiff.ToString
        Next
        cSbm2 = cSbm2 & cSbm3
        cResult = cRjmm & cSbm2
        Return cResult
    End Function

    ''' <summary>
    ''' Returns the server's Xxk_RelaPath parameter, with Nothing turned into an empty string.
    ''' </summary>
    Private Shared Function z_XxkRelaPath(ByVal stXxkLj As struXxkLj) As String
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        Dim cPara As String
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        cPara = oDatumBusin.ServerPara(ServerPara.Xxk_RelaPath, "")
        If cPara Is Nothing Then cPara = ""
        Return cPara
    End Function

    ''' <summary>
    ''' The service's XxkRegiCheck result is returned as an XxkIsFull value. Any value above Normal
    ''' also shows the registration prompt before returning.
    ''' </summary>
    Public Shared Function RegiCheck(ByVal oWj8RowV As DataRowView) As XxkIsFull
        Dim cConnPara As String
        Dim cSql As String
        Dim cXxkMM As String
        Dim oDatumBusin As dllEvrerel_cj.DatumBusin.DatumBusin
        Dim stXxkLj As struXxkLj

        stXxkLj = SplitXxkLj(oWj8RowV)
        cXxkMM = z_GetXxkMM(oWj8RowV)
        cConnPara = XxkConnPara_jh(oWj8RowV)
        oDatumBusin = New dllEvrerel_cj.DatumBusin.DatumBusin(stXxkLj.cUrlDatumFile)
        cSql = ""
        RegiCheck = oDatumBusin.DatumDealOper(cXxkMM, cConnPara, cSql, DatumOperDetail.XxkRegiCheck)
        If RegiCheck > XxkIsFull.Normal Then RegiNote(oWj8RowV, RegiCheck)
    End Function

    ''' <summary>
    ''' Builds a prompt for the Full, Manner_1000 and BloomLocking states, choosing the text by
    ''' whether the library has a URL part. Only web libraries get bCanForce True, which is passed
    ''' to forRegPrompt. Any other state leaves cNote empty, and no dialog is shown.
    ''' </summary>
    Public Shared Sub RegiNote(ByVal oWj8RowV As DataRowView, ByVal nXxkIsFull As XxkIsFull)
        Dim stXxkLj As struXxkLj
        Dim cXxkMc As String
        Dim cNote As String
        Dim cSbm As String
        Dim bCanForce As Boolean
        stXxkLj = SplitXxkLj(oWj8RowV)
        cXxkMc = oWj8RowV.Item("xxkmc").Trim
        cNote = ""
        If nXxkIsFull = XxkIsFull.Full Then
            If stXxkLj.cUrl = "" Then
                bCanForce = False
                cNote = "    本软件尚没注册，对管理本地信息库的容量有限制。" & vbCrLf & _
                    "信息库 ‘" & cXxkMc & "’ 的数据记录数已接近‘限定容量’，当记录数达到‘限定容量’时，" & _
                    "就不能再添加新数据了，请及早注册本软件！（注册后，信息库容量无限制）。"
            Else
                bCanForce = True
                cNote = "    信息库 ‘" & cXxkMc & "’ 的网站（" & stXxkLj.cUrl & "）没有注册，对网站管理的信息库" & _
                    "容量有限制，当记录数达到‘限定容量’时，就不能再添加新数据了，" & _
                    "请及早将该网站注册！。"
            End If
        ElseIf nXxkIsFull = XxkIsFull.Manner_1000 Then
            If stXxkLj.cUrl = "" Then
                bCanForce = False
                cNote = "    本地信息库 ‘" & cXxkMc & "’ 数据记录数已满 " & CInt(1000).ToString & "，不能" & _
                    "再添加新数据了！" & vbCrLf & "本软件注册后，就无此限制了。"
            Else
                bCanForce = True
                cNote = "    信息库 ‘" & cXxkMc & "’ 的网站（" & stXxkLj.cUrl & "）没有注册，" & _
                    "该信息库数据记录数已满 " & CInt(1000).ToString & "，不能再添加新数据了！" & vbCrLf & _
                    "将该网站注册后，就无此限制了。"
            End If
        ElseIf nXxkIsFull = XxkIsFull.BloomLocking Then
            If stXxkLj.cUrl = "" Then
                bCanForce = False
                cNote = "    本软件尚没注册，对管理本地信息库的容量有限制。" & vbCrLf & _
                    "信息库 ‘" & cXxkMc & "’ 的数据量较大，需软件注册后才能调用！ " & vbCrLf & _
                    "本软件注册后，就无此限制了。"
            Else
                bCanForce = True
                cNote = "    信息库 ‘" & cXxkMc & "’ 的网站（" & stXxkLj.cUrl & "）没有注册，对网站管理的信息库" & _
                    "容量有限制。" & vbCrLf & "信息库 ‘" & cXxkMc & "’ 的数据量较大，需将该网站注册，" & _
                    "然后才能调用！"
            End If
        End If
        If cNote <> "" Then
            ' The identifier shown comes from the server's Regi_Sbm parameter. For a local library
            ' GetServPara returns Nothing, so the line ends with an empty value.
            cSbm = GetServ_Sbm(oWj8RowV.Item("xxklj"))
            If stXxkLj.cUrl = "" Then
                cNote = cNote & vbCrLf & vbCrLf & "本软件的识别码是：" & cSbm
            Else
                cNote = cNote & vbCrLf & vbCrLf & "网站服务器的识别码是：" & cSbm
            End If
            Dim oForm As New forRegPrompt(cNote, bCanForce)
            ' TopMost plus ShowDialog keeps the prompt modal and in front until the user closes
            ' it.
            oForm.TopMost = True
            oForm.ShowDialog()
        End If
    End Sub

End Class
