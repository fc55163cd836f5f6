'试卷生成(forWordTest)时的子项目记录操作
Public Module modChiXmOper2

    ''' <summary>试题使用记录的数据表（forWordTest 的‘排除用过的文件’由此表的 rqsj_p 读出）</summary>
    Private Const conBmc_sj As String = "997"

    ''' <summary>
    ''' 为试卷中用到的试题 oWj1Row 添加一条“使用记录”（试卷标题 cTitle、日期 dDate、操作标识 nOperSign、序号 nXh）。
    ''' 记录在试题所在信息库的 Wj1_997 中：rqsj_p/bmc_p 指向试题，WJ1_C02 为使用者。返回 >0 成功。
    ''' </summary>
    Public Function z_AddWj1Row_sj(ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, ByVal cTitle As String,
                                   ByVal dDate As Date, ByVal nOperSign As Long, ByVal nXh As Integer) As Integer
        ' Returns 0 when either input is missing, the same value used for a failed insert.
        If oWj8RowV Is Nothing OrElse oWj1Row Is Nothing Then Return 0
        Dim cTable As String = "wj1_" & conBmc_sj
        ' "Where 1=2" returns no rows, only the table's columns, which Wj1NewRow uses to build the
        ' new row.
        Dim oTable As DataTable = claDatumBusi.GetXxkTable(cTable, oWj8RowV, "Select * From " & cTable & " Where 1=2")
        If oTable Is Nothing Then Return 0
        Dim cYhname As String = oWj8RowV("Yhname").ToString.Trim
        Dim oRow As DataRow = dllEvrerel_cj.DataBase.Wj1NewRow(oTable, cYhname)
        ' Date.MinValue stands for "no date given" and is replaced by the current time.
        If dDate = Date.MinValue Then dDate = Now
        ' The usage record gets its own unique key as rqsj. rqsj_p and bmc_p below are what tie it
        ' back to the question record.
        oRow("rqsj") = dllEvrerel_cj.modUniqueId.UniqueStr
        oRow("bmc") = conBmc_sj
        oRow("rqsj_p") = oWj1Row("rqsj").ToString.Trim
        oRow("bmc_p") = oWj1Row("bmc").ToString.Trim
        ' Each pair is a column name and its value. A value is set only if that column exists, so
        ' tables lacking some of these columns still accept the record.
        Dim aVal(,) As Object = {{"WJ1_C01", cTitle}, {"WJ1_C02", cYhname}, {"WJ1_T01", dDate}, {"WJ1_C03", nOperSign.ToString}, {"WJ1_I01", nXh}}
        For i As Integer = 0 To aVal.GetLength(0) - 1
            If oTable.Columns.Contains(CStr(aVal(i, 0))) Then oRow(CStr(aVal(i, 0))) = aVal(i, 1)
        Next
        ' Any positive result from Wj1AddJl is normalised to 1.
        If claDatumBusi.Wj1AddJl(oWj8RowV, oRow) > 0 Then Return 1
        Return 0
    End Function
End Module
