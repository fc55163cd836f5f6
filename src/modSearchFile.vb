'检索记录 (JL 表 SearRecno) 与检索条件 (表 SCondi) 的说明文字
Public Module modSearchFile

    '新的检索记录行 (SearRecno 的结构, 已加入其表; 文字为 "", 数值为 0, 日期为当前时间)
    Public Function CreaSearRow() As DataRow
        ' The Where 1=0 query returns no rows, only the SearRecno column layout for the new row.
        Dim oTable As DataTable = claDatumBusi.GetJlTable("SearRecno", "Select * From SearRecno Where 1=0")
        Return DataBase.Wj1NewRow(oTable, "")
    End Function

    '检索范围的说明: 信息库名称 / 数据表 / 类别
    Public Function GetJsfwms(ByVal oSearRow As DataRow) As String
        Dim nXxkbh As Integer = CInt(oSearRow.Item("xxkbh"))
        Dim cBmc As String = oSearRow.Item("bmc").ToString.Trim
        Dim cWjfl As String = oSearRow.Item("wjfl").ToString.Trim
        Dim cRe As String = ""
        For Each oRowV As DataRowView In shaWJ8_v
            ' The library name is the first shaWJ8_v entry with the same xxkbh; with no match the
            ' text starts empty.
            If CInt(oRowV("xxkbh")) = nXxkbh Then cRe = oRowV("xxkmc").ToString.Trim : Exit For
        Next
        ' The table part is added only when bmc is set and GetWj5RowV finds that table.
        Dim oWj5RowV As DataRowView = If(cBmc = "", Nothing, GetWj5RowV(nXxkbh, cBmc))
        If oWj5RowV IsNot Nothing Then cRe &= "/" & oWj5RowV("bxm").ToString.Trim
        If cWjfl <> "" Then
            ' The category shows its flsm description when the table's category list has that
            ' code, otherwise the raw wjfl code; it is appended even when the table was not found.
            Dim cFlsm As String = cWjfl
            Dim oWj2View As DataView = If(oWj5RowV Is Nothing, Nothing, GetWj2View(nXxkbh, cBmc))
            If oWj2View IsNot Nothing Then
                For Each oWj2RowV As DataRowView In oWj2View
                    If oWj2RowV("wjfl").ToString.Trim = cWjfl Then cFlsm = oWj2RowV("flsm").ToString.Trim : Exit For
                Next
            End If
            cRe &= "/" & cFlsm
        End If
        Return cRe
    End Function

    '检索条件的说明: 每个条件为“字段 关系 值”, 其后的条件前加“并且”/“或者”; 子项目的条件在“；”之后。
    '字段以 oWj1bView / oWj1bVie_c (wj1b) 中的名称 sx_mc 显示, 没有时显示字段名
    Public Function GetJstjms(ByVal oSCondiView As DataView, ByVal oSCondiVie_c As DataView, _
                              Optional ByVal oWj1bView As DataView = Nothing, Optional ByVal oWj1bVie_c As DataView = Nothing) As String
        Dim lisMs As New List(Of String)
        Dim cMs As String = z_Jstjms(oSCondiView, oWj1bView)
        If cMs <> "" Then lisMs.Add(cMs)
        cMs = z_Jstjms(oSCondiVie_c, oWj1bVie_c)
        If cMs <> "" Then lisMs.Add(cMs)
        Return String.Join("；", lisMs.ToArray)
    End Function

    Private Function z_Jstjms(ByVal oView As DataView, ByVal oWj1bView As DataView) As String
        If oView Is Nothing Then Return ""
        Dim aJsgx() As String = DataBase.JsgxArr1(2)
        ' The last relation index is the range relation, the only one that also prints jsnr2, as
        ' "字段 关系 60～80".
        Dim nJyu As Integer = DataBase.JsgxArr2().Length - 1       '“介于”
        Dim cRe As String = ""
        For Each oRowV As DataRowView In oView
            Dim nJstj As Integer = CInt(Val(oRowV("jstj").ToString))
            ' Conditions are read in view order and stop at the first row whose jstj is 0 or less;
            ' later rows are ignored.
            If nJstj <= 0 Then Exit For
            Dim cZd As String = oRowV("jszd").ToString.Trim
            If oWj1bView IsNot Nothing Then
                For Each oWj1bRowV As DataRowView In oWj1bView
                    ' The field is matched case-insensitively and the first matching sx_zd wins;
                    ' with no match the raw field name is shown.
                    If String.Equals(oWj1bRowV("sx_zd").ToString.Trim, cZd, StringComparison.OrdinalIgnoreCase) Then cZd = oWj1bRowV("sx_mc").ToString.Trim : Exit For
                Next
            End If
            Dim nJsgx As Integer = CInt(Val(oRowV("jsgx").ToString))
            ' A jsgx outside the relation array leaves the relation text empty rather than
            ' failing.
            Dim cMs As String = cZd & " " & If(nJsgx >= 0 AndAlso nJsgx < aJsgx.Length, aJsgx(nJsgx), "") & " " & oRowV("jsnr1").ToString.Trim
            If nJsgx = nJyu Then cMs &= "～" & oRowV("jsnr2").ToString.Trim
            ' The connector comes from the current row's jstj: 2 gives 或者, any other positive
            ' value 并且; the first condition's jstj only decides that it is included.
            If cRe <> "" Then cRe &= If(nJstj = 2, " 或者 ", " 并且 ")
            cRe &= cMs
        Next
        Return cRe
    End Function
End Module
