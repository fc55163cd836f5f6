'数据记录的到期提醒（主界面 Timer1 及‘近期信息窗’）
'提醒设置（数据集 PriPara\Remind.xml）：每行一个数据表的日期字段——xxkbh 信息库、bmc 数据表、sx_zd 日期字段（WJ1_T..）、
'tqts 提前天数；该字段的日期在今天至今天后 tqts 天之内的记录为待提醒的记录。
'自动提醒的方式存于私用参数 Para_Remind（z_IsAutoRun）。
Imports System.IO

Public Module modFileManaRemind

    ''' <summary>提醒线程（z_RemindWj1View）运行时为 False，结束后为 True</summary>
    Public zl_Remind As Boolean = True
    ''' <summary>待提醒的记录</summary>
    Public zo_RemiWj1V As DataView = Nothing

    Private Const con_Para As String = "Para_Remind"

    ''' <summary>自动提醒的方式（秒）：0 不自动提醒，1 只在启动时提醒，大于 1 启动时及以后每小时提醒；出错时为 0</summary>
    Public Function z_IsAutoRun() As Integer
        Try
            Dim aVal() As String = claPriPara.z_GetArr(con_Para)
            If aVal Is Nothing OrElse aVal.Length = 0 Then Return 0
            ' Val parses the leading number of the stored text, so a non-numeric value gives 0 and
            ' auto reminding is off.
            Return CInt(Val(aVal(0)))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub z_PutAutoRun(ByVal nSeconds As Integer)
        ' The setting is stored as a one-element array, which z_IsAutoRun reads back from index 0.
        claPriPara.z_PutArr(con_Para, New String() {nSeconds.ToString})
    End Sub

    Private Function z_RemindFile() As String
        Return modGlobal.shaDataConllPath & "\PriPara\Remind.xml"
    End Function

    ''' <summary>nFlag 为 0：提醒设置表（xxkbh, xxkmc, bmc, bxm, sx_zd, sx_mc, tqts）；没有设置时为空表</summary>
    Public Function z_GetTbFromFile(ByVal nFlag As Integer) As DataTable
        ' Only flag 0 is handled; any other value returns Nothing.
        If nFlag <> 0 Then Return Nothing
        Dim oTable As New DataTable("Remind")
        oTable.Columns.Add("xxkbh", GetType(Integer))
        oTable.Columns.Add("xxkmc", GetType(String))
        oTable.Columns.Add("bmc", GetType(String))
        oTable.Columns.Add("bxm", GetType(String))
        oTable.Columns.Add("sx_zd", GetType(String))
        oTable.Columns.Add("sx_mc", GetType(String))
        oTable.Columns.Add("tqts", GetType(Integer))
        Try
            ' ReadXml fills the predefined columns. If the file is unreadable, the table is
            ' emptied, so callers always get the columns but no settings.
            If File.Exists(z_RemindFile) Then oTable.ReadXml(z_RemindFile)
        Catch ex As Exception
            oTable.Clear()
        End Try
        Return oTable
    End Function

    ''' <summary>保存提醒设置表</summary>
    Public Sub z_PutTbToFile(ByVal oTable As DataTable)
        Directory.CreateDirectory(Path.GetDirectoryName(z_RemindFile))
        ' Pending edits are committed, so the row states in memory match what is written to the
        ' file.
        oTable.AcceptChanges()
        oTable.WriteXml(z_RemindFile, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>线程入口：按提醒设置读取待提醒的记录到 zo_RemiWj1V，结束时 zl_Remind = True</summary>
    Public Sub z_RemindWj1View()
        Try
            zo_RemiWj1V = z_GetRemindView()
        Catch ex As Exception
            zo_RemiWj1V = Nothing
        Finally
            ' Finally resets the flag even when reading fails, so zl_Remind never stays False
            ' after this thread ends.
            zl_Remind = True
        End Try
    End Sub

    '待提醒的记录：xxkmc 信息库, bxm 数据表, sx_mc 日期字段, dqrq 日期, ts 剩余天数, jlnr 记录（第一个字段的值或摘要），
    'Tmp_oWj8RowV / Tmp_oWj1Row 为信息库行及记录行；按日期排序
    Private Function z_GetRemindView() As DataView
        Dim oResu As New DataTable("Remind")
        For Each cCol As String In New String() {"xxkmc", "bxm", "sx_mc", "jlnr"}
            oResu.Columns.Add(cCol, GetType(String))
        Next
        oResu.Columns.Add("dqrq", GetType(Date))
        oResu.Columns.Add("ts", GetType(Integer))
        ' The object columns carry the database row and the record row themselves, so the window
        ' can open the record without querying again.
        oResu.Columns.Add("Tmp_oWj8RowV", GetType(Object))
        oResu.Columns.Add("Tmp_oWj1Row", GetType(Object))
        ' With no databases loaded, the result is an empty view that still has all the columns.
        If modGloba2.shaWJ8_v Is Nothing Then Return New DataView(oResu)

        For Each oSet As DataRow In z_GetTbFromFile(0).Rows
            Try
                Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, CInt(oSet("xxkbh")))
                If oWj8RowV Is Nothing Then Continue For
                ' 连接不上的信息库（Tmp_nConn = 0）略过
                If oWj8RowV.Row.Table.Columns.Contains("Tmp_nConn") AndAlso oWj8RowV("Tmp_nConn") IsNot DBNull.Value _
                    AndAlso CInt(oWj8RowV("Tmp_nConn")) = 0 Then Continue For
                Dim cBmc As String = oSet("bmc").ToString.Trim, cZd As String = oSet("sx_zd").ToString.Trim
                Dim cTbName As String = "wj1_" & cBmc
                Dim oWj1View As DataView = claDatumBusi.GetXmTbView(cTbName, oWj8RowV, _
                        "Select * From " & cTbName & " Where " & cZd & " Is Not Null")
                If oWj1View Is Nothing OrElse oWj1View.Count = 0 Then Continue For
                Dim cFirstZd As String = z_FirstField(oWj8RowV, cBmc)
                Dim nTqts As Integer = CInt(Val(oSet("tqts").ToString))
                For Each oWj1RowV As DataRowView In oWj1View
                    Dim dDqrq As Date = CDate(oWj1RowV(cZd)).Date
                    ' ts is the number of whole days from today. With tqts 3: a date today gives 0
                    ' and is kept, a date three days ahead gives 3 and is kept, four days ahead is
                    ' skipped, and yesterday gives -1 and is skipped.
                    Dim nTs As Integer = (dDqrq - Today).Days
                    If nTs < 0 OrElse nTs > nTqts Then Continue For
                    Dim cJlnr As String = ""
                    ' The first field's value describes the record. If it is blank, or the field
                    ' is missing, the record's wjzy is used instead.
                    If cFirstZd <> "" AndAlso oWj1View.Table.Columns.Contains(cFirstZd) Then cJlnr = oWj1RowV(cFirstZd).ToString.Trim
                    If cJlnr = "" Then cJlnr = oWj1RowV("wjzy").ToString.Trim
                    oResu.Rows.Add(oWj8RowV("xxkmc").ToString.Trim, oSet("bxm").ToString, oSet("sx_mc").ToString, cJlnr, _
                                   dDqrq, nTs, oWj8RowV, oWj1RowV.Row)
                Next
            Catch ex As Exception
                ' 读不出的设置行略过
            End Try
        Next
        ' The view is sorted by dqrq ascending, so the nearest dates come first.
        Return New DataView(oResu, "", "dqrq", DataViewRowState.CurrentRows)
    End Function

    '数据表第一个字段（wj1b 中 sx_sx 最小的）
    Private Function z_FirstField(ByVal oWj8RowV As DataRowView, ByVal cBmc As String) As String
        ' Takes sx_zd from the first row the query returns for this bmc, or "" when the table has
        ' no field settings.
        Dim oWj1bView As DataView = claDatumBusi.GetXmTbView("wj1b", oWj8RowV, _
                "Select * From wj1b Where bmc='" & Replace(cBmc, "'", "''") & "'")
        If oWj1bView Is Nothing OrElse oWj1bView.Count = 0 Then Return ""
        Return oWj1bView(0)("sx_zd").ToString.Trim
    End Function

    ''' <summary>显示‘近期信息窗’（forFileManaRemind）：nFlag 1 由定时器（zo_RemiWj1V 已读好），2 由菜单（重新读取）</summary>
    Public Sub z_FileManaRemind(ByVal nFlag As Integer)
        ' Flag 2 runs the reader synchronously on the calling thread before showing the window.
        ' Flag 1 shows whatever z_RemindWj1View last left in zo_RemiWj1V.
        If nFlag = 2 Then z_RemindWj1View()
        forFileManaRemind.zn_Opera = CType(nFlag, Enums.Opera)
        forFileManaRemind.z_ShowRemind()
        forFileManaRemind.Show()
        forFileManaRemind.Activate()
    End Sub
End Module
