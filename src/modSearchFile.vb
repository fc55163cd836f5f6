'检索记录 (JL 表 SearRecno) 与检索条件 (表 SCondi) 的说明文字
Public Module modSearchFile

    '新的检索记录行 (SearRecno 的结构)
    Public Function CreaSearRow() As DataRow
        Dim oTable As DataTable = claDatumBusi.GetJlTable("SearRecno", "Select * From SearRecno Where 1=0")
        Return oTable.NewRow
    End Function

    '检索范围的说明: 信息库名称 / 数据表 / 类别
    Public Function GetJsfwms(ByVal oSearRow As DataRow) As String
        Dim nXxkbh As Integer = CInt(oSearRow.Item("xxkbh"))
        Dim cBmc As String = oSearRow.Item("bmc").ToString.Trim
        Dim cWjfl As String = oSearRow.Item("wjfl").ToString.Trim
        Dim cRe As String = ""
        For Each oRowV As DataRowView In shaWJ8_v
            If CInt(oRowV("xxkbh")) = nXxkbh Then cRe = oRowV("xxkmc").ToString.Trim : Exit For
        Next
        Dim oWj5RowV As DataRowView = If(cBmc = "", Nothing, GetWj5RowV(nXxkbh, cBmc))
        If oWj5RowV IsNot Nothing Then cRe &= "/" & oWj5RowV("bmmc").ToString.Trim
        If cWjfl <> "" Then cRe &= "/" & cWjfl
        Return cRe
    End Function

    '检索条件的说明: 每个条件为“字段 关系 值”, 主条件与组合条件之间用“；”
    Public Function GetJstjms(ByVal oSCondiView As DataView, ByVal oSCondiVie_c As DataView) As String
        Dim aJsgx() As String = DataBase.JsgxArr1(1)
        Dim lisMs As New List(Of String)
        For Each oView As DataView In New DataView() {oSCondiView, oSCondiVie_c}
            If oView Is Nothing Then Continue For
            For Each oRowV As DataRowView In oView
                If CInt(oRowV("jstj")) <= 0 Then Exit For
                Dim nJsgx As Integer = CInt(Val(oRowV("jsgx").ToString))
                Dim cMs As String = oRowV("jszd").ToString.Trim & " " & If(nJsgx >= 0 AndAlso nJsgx < aJsgx.Length, aJsgx(nJsgx), "") _
                                    & " " & oRowV("jsnr1").ToString.Trim
                If nJsgx = aJsgx.Length - 1 Then cMs &= "～" & oRowV("jsnr2").ToString.Trim
                lisMs.Add(cMs)
            Next
        Next
        Return String.Join("；", lisMs.ToArray)
    End Function
End Module
