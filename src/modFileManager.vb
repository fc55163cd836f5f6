'数据管理器的公用部分
Imports SchoolAll.modXxkCMStripCrea

Public Module modFileManager

    ''' <summary>信息库 nXxkbh 若为“调用时连接”且尚未连接，则连接之（同主界面点击信息库名称）</summary>
    Public Sub z_ChecAutoConn(ByVal nXxkbh As Integer)
        ' A data-table menu already exists for this database, meaning it is connected, so nothing
        ' is done.
        If modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh) IsNot Nothing Then Exit Sub
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        ' nIndex counts from 1 in shaWJ8_v order, the same numbering z_ShowXxkNames uses for the
        ' "MFormXxkList_" labels.
        Dim nIndex As Integer = 0
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            nIndex += 1
            If CInt(oWj8RowV("xxkbh")) = nXxkbh Then
                Dim oLabel As cjLabel_a = TryCast(My.Forms.MainMdiForm.Panel1.Controls("MFormXxkList_" & nIndex.ToString), cjLabel_a)
                ' If the label is not found, the database stays unconnected and no error is
                ' raised.
                If oLabel IsNot Nothing Then My.Forms.MainMdiForm.z_AddXmFlLink(oLabel, 1)
                Exit Sub
            End If
        Next
    End Sub
    Public Sub z_ChecAutoConn(ByVal oWj8Row As DataRow)
        If oWj8Row Is Nothing Then Exit Sub
        z_ChecAutoConn(CInt(oWj8Row("xxkbh")))
    End Sub

    ''' <summary>数据管理器布局（forXsys）的私用参数名：每个信息库的每个数据表一个</summary>
    Public Function z_XsysKey(ByVal oWj8RowV As DataRowView, ByVal oWj5RowV As DataRowView) As String
        If oWj8RowV Is Nothing OrElse oWj5RowV Is Nothing Then Return ""
        ' Example: xxkbh 3 and bmc "001" give the key "Xsys_3_001".
        Return "Xsys_" & oWj8RowV("xxkbh").ToString & "_" & oWj5RowV("bmc").ToString.Trim
    End Function

    ''' <summary>
    ''' 按保存的布局（各项为 "字段:宽度"，依显示的顺序）排列的字段设置视图：只含显示的字段，sx_kd 为其宽度。
    ''' 没有保存布局时即 oWj1bView。
    ''' </summary>
    Public Function z_XsysView(ByVal oWj1bView As DataView, ByVal cKey As String) As DataView
        If oWj1bView Is Nothing OrElse cKey = "" Then Return oWj1bView
        Dim aXsys() As String = dllEvrerel_cj2.claPriPara.z_GetArr(cKey)
        If aXsys Is Nothing OrElse aXsys.Length = 0 Then Return oWj1bView
        ' Clone copies only the schema. Rows are imported in layout order, so the new view follows
        ' the saved order and leaves out fields the layout does not list.
        Dim oTable As DataTable = oWj1bView.Table.Clone
        For Each cItem As String In aXsys
            ' "#" items hold the sort setting read by z_XsysSort, not fields.
            If cItem.StartsWith("#") Then Continue For
            Dim aItem() As String = cItem.Split(":"c)
            For Each oRowV As DataRowView In oWj1bView
                ' Field names are compared ignoring case, and only the first matching field row is
                ' imported for each layout item.
                If Not String.Equals(oRowV("sx_zd").ToString.Trim, aItem(0).Trim, StringComparison.OrdinalIgnoreCase) Then Continue For
                oTable.ImportRow(oRowV.Row)
                ' The width is overridden only when it is positive. "xm:120" sets sx_kd to 120,
                ' while "xm" or "xm:0" keeps the stored width.
                If aItem.Length > 1 AndAlso Val(aItem(1)) > 0 Then oTable.Rows(oTable.Rows.Count - 1)("sx_kd") = CInt(Val(aItem(1)))
                Exit For
            Next
        Next
        Return New DataView(oTable)
    End Function

    ''' <summary>布局中保存的排序字段（项 "#:字段_ASC|DESC"）；没有时为 ""</summary>
    Public Function z_XsysSort(ByVal cKey As String) As String
        If cKey = "" Then Return ""
        Dim aXsys() As String = dllEvrerel_cj2.claPriPara.z_GetArr(cKey)
        If aXsys Is Nothing Then Return ""
        For Each cItem As String In aXsys
            ' The first "#:" item wins. "#:xm_DESC" returns "xm_DESC".
            If cItem.StartsWith("#:") Then Return cItem.Substring(2).Trim
        Next
        Return ""
    End Function
End Module
