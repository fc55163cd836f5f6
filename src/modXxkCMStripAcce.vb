'从信息库菜单（modXxkCMStripCrea）中读取已连接信息库的属性、数据表、类别及权限
Imports dllEvrerel_cj.Enums
Imports SchoolAll.modXxkCMStripCrea

Public Module modXxkCMStripAcce

    ''' <summary>信息库 nXxkbh 的数据表菜单（未连接时为 Nothing）</summary>
    Public Function GetXmFlCMStrip(ByVal nXxkbh As Integer) As claXmFlCMStrip
        ' Per its summary, shaXxkFlCMStrip has one item per wj8 row in the same order, so the
        ' position of the matching wj8 row is the menu item index.
        If shaXxkFlCMStrip Is Nothing OrElse dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Return Nothing
        Dim nIndex As Integer = 0
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            If CInt(oWj8RowV("xxkbh")) = nXxkbh Then
                ' This guards against the menu having fewer items than shaWJ8_v has rows.
                If nIndex >= shaXxkFlCMStrip.Items.Count Then Return Nothing
                ' CType throws if the item is not a ToolStripMenuItem; TryCast gives Nothing when
                ' its drop-down is not a claXmFlCMStrip.
                Return TryCast(CType(shaXxkFlCMStrip.Items(nIndex), ToolStripMenuItem).DropDown, claXmFlCMStrip)
            End If
            nIndex += 1
        Next
        Return Nothing
    End Function

    ''' <summary>信息库 nXxkbh 的数据表（wj5）</summary>
    Public Function GetWj5View(ByVal nXxkbh As Integer) As DataView
        Dim oStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oStrip Is Nothing Then Return Nothing
        Return oStrip.zo_Wj5View
    End Function

    ''' <summary>信息库 nXxkbh 中数据表 cBmc 的 wj5 行</summary>
    Public Function GetWj5RowV(ByVal nXxkbh As Integer, ByVal cBmc As String) As DataRowView
        Dim oWj5View As DataView = GetWj5View(nXxkbh)
        If oWj5View Is Nothing Then Return Nothing
        ' cBmc.Trim throws if cBmc is Nothing.
        Return claDatumBusi.GetWj5RowV(oWj5View, cBmc.Trim)
    End Function

    ''' <summary>数据表 cBmc 的类别（wj2），读取后缓存在 wj5 行的 Wj2View 列中</summary>
    Public Function GetWj2View(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As DataView
        If oXmFlCMStrip Is Nothing OrElse oXmFlCMStrip.zo_Wj5View Is Nothing Then Return Nothing
        Dim oWj5RowV As DataRowView = claDatumBusi.GetWj5RowV(oXmFlCMStrip.zo_Wj5View, cBmc.Trim)
        If oWj5RowV Is Nothing Then Return Nothing
        ' The Wj2View column holds either DBNull, meaning not read yet, or the cached view.
        If oWj5RowV("Wj2View") Is DBNull.Value OrElse oWj5RowV("Wj2View") Is Nothing Then
            Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, oXmFlCMStrip.zn_xxkbh)
            If oWj8RowV Is Nothing Then Return Nothing
            Dim oWj2View As DataView = claDatumBusi.GetWj2View(oWj8RowV, cBmc.Trim, "")
            oWj5RowV.Row("Wj2View") = oWj2View
            ' This marks the row Unchanged again, so storing the cache does not show up as an edit
            ' in the row state.
            oWj5RowV.Row.AcceptChanges()
        End If
        ' Later calls return the cached view without reading again; FrashFlCMStrip discards this
        ' cache when it replaces or rebuilds the rows.
        Return CType(oWj5RowV("Wj2View"), DataView)
    End Function
    Public Function GetWj2View(ByVal nXxkbh As Integer, ByVal cBmc As String) As DataView
        Return GetWj2View(GetXmFlCMStrip(nXxkbh), cBmc)
    End Function

    ''' <summary>
    ''' 重新读取信息库菜单 oStrip 的数据表（wj5）：lFlag 为 True 时重建全部菜单项，
    ''' 否则只重建数据表 cBmc 的菜单项（如新建的‘书签’项目），并清除其类别缓存。
    ''' </summary>
    Public Sub FrashFlCMStrip(ByVal lFlag As Boolean, ByVal cBmc As String, ByVal oStrip As claXmFlCMStrip)
        If oStrip Is Nothing Then Exit Sub
        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, oStrip.zn_xxkbh)
        If oWj8RowV Is Nothing Then Exit Sub
        Dim oWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV)
        If oWj5View Is Nothing Then Exit Sub
        ' A full rebuild replaces the whole view, so every cached category view in the old rows is
        ' dropped.
        If lFlag OrElse oStrip.zo_Wj5View Is Nothing Then
            oStrip.zo_Wj5View = oWj5View
            z_AddXmItems(oStrip)
            Exit Sub
        End If
        '只更新 cBmc：用新的 wj5 行替换缓存中的行
        For Each oOld As DataRowView In oStrip.zo_Wj5View
            ' The stored bmc is trimmed but cBmc is not, so cBmc must be passed trimmed to match.
            ' The loop exits right after Delete rather than continuing over a changed view.
            If oOld("bmc").ToString.Trim = cBmc Then oOld.Row.Delete() : Exit For
        Next
        For Each oNew As DataRowView In oWj5View
            ' The imported copy replaces the old row along with its cached Wj2View. If cBmc is no
            ' longer in the new view, the old row is only deleted.
            If oNew("bmc").ToString.Trim = cBmc Then oStrip.zo_Wj5View.Table.ImportRow(oNew.Row) : Exit For
        Next
        ' AcceptChanges removes the deleted row for good and marks the imported row Unchanged.
        oStrip.zo_Wj5View.Table.AcceptChanges()
        z_AddXmItems(oStrip)
    End Sub

    ''' <summary>数据表 cBmc 的类别菜单（已读取类别）</summary>
    Public Function GetFlCMStrip(ByVal oXmFlCMStrip As claXmFlCMStrip, ByVal cBmc As String) As claFlCMStrip
        If oXmFlCMStrip Is Nothing Then Return Nothing
        ' Items(key) looks an item up by Name, which z_AddXmItems sets to the trimmed bmc.
        Dim oItem As ToolStripMenuItem = TryCast(oXmFlCMStrip.Items(cBmc.Trim), ToolStripMenuItem)
        If oItem Is Nothing Then Return Nothing
        Dim oFlStrip As claFlCMStrip = TryCast(oItem.DropDown, claFlCMStrip)
        ' Categories are filled only on first access; later calls reuse zo_Wj2View.
        If oFlStrip IsNot Nothing AndAlso oFlStrip.zo_Wj2View Is Nothing Then
            z_FillFlStrip(oFlStrip, GetWj2View(oXmFlCMStrip, cBmc))
        End If
        Return oFlStrip
    End Function

    ''' <summary>已连接的信息库中第一个用途为 enPurpose 的信息库编号；没有时为 -1</summary>
    Public Function GetXxkbh(ByVal enPurpose As XxkPurpose) As Integer
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Return -1
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            ' Libraries are checked in shaWJ8_v order, and each check scans shaWJ8_v again inside
            ' GetXmFlCMStrip.
            Dim oStrip As claXmFlCMStrip = GetXmFlCMStrip(CInt(oWj8RowV("xxkbh")))
            If oStrip IsNot Nothing AndAlso oStrip.zen_Purpose = enPurpose Then Return oStrip.zn_xxkbh
        Next
        Return -1
    End Function

    ''' <summary>信息库 nXxkbh 的用途（未连接时为 -1）</summary>
    Public Function GetXxPurpose(ByVal nXxkbh As Integer) As XxkPurpose
        Dim oStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        ' -1 is cast to the enum and may not be one of its defined members.
        If oStrip Is Nothing Then Return CType(-1, XxkPurpose)
        Return oStrip.zen_Purpose
    End Function

    ''' <summary>
    ''' 信息库 nXxkbh 中第一个（按 xmsx）权限不低于 nQx、且不在 cNoBmc_jh（如 "001,998,"）中的数据表编码；
    ''' 没有时为 ""。
    ''' </summary>
    Public Function FindBmc(ByVal nQx As Integer, ByVal cNoBmc_jh As String, ByVal nXxkbh As Integer) As String
        Dim oWj5View As DataView = GetWj5View(nXxkbh)
        If oWj5View Is Nothing Then Return ""
        If cNoBmc_jh Is Nothing Then cNoBmc_jh = ""
        For Each oWj5RowV As DataRowView In oWj5View
            Dim cBmc As String = oWj5RowV("bmc").ToString.Trim
            ' Wrapping both sides in commas matches whole codes only. For example, ",001,998,"
            ' contains ",001," but not ",01,". The list must end with a comma, otherwise its last
            ' code is not excluded.
            If ("," & cNoBmc_jh).IndexOf("," & cBmc & ",") >= 0 Then Continue For
            ' The first qualifying row in the view's order is returned.
            If CInt(oWj5RowV("XmQx_i")) >= nQx Then Return cBmc
        Next
        Return ""
    End Function

    ''' <summary>当前用户对数据表 cBmc 的权限</summary>
    Public Function GetXmQx(ByVal nXxkbh As Integer, ByVal cBmc As String) As XmAccessQx
        Dim oWj5RowV As DataRowView = GetWj5RowV(nXxkbh, cBmc)
        If oWj5RowV Is Nothing Then Return XmAccessQx.cannotAccess
        Return CType(CInt(oWj5RowV("XmQx_i")), XmAccessQx)
    End Function

    ''' <summary>当前用户对信息库 nXxkbh 的权限</summary>
    Public Function GetXxkQx(ByVal nXxkbh As Integer) As XxkAccessQx
        Dim oStrip As claXmFlCMStrip = GetXmFlCMStrip(nXxkbh)
        If oStrip Is Nothing Then Return XxkAccessQx.None
        Return oStrip.zen_XxkQx
    End Function

    ''' <summary>在‘文件标识’窗口（forWjnrQx）中输入了正确标识的记录（rqsj）</summary>
    Public za_WjnrQx_rqsj As New List(Of String)

    ''' <summary>
    ''' 当前用户对记录 oWj1Row 的文件内容的访问权限：0 可访问，大于 0 不可访问（2 及以上为完全受限）。
    ''' 即记录的文件等级（wjdj）超出当前用户在其数据表中允许的等级（WjdjAllow_i，0 为不限）的级数；
    ''' lFlag 为 True 时，已输入‘文件标识’的记录（超出 1 级）可访问。
    ''' </summary>
    Public Function z_CheckWjnrQx(ByVal oWj1Row As DataRow, ByVal lFlag As Boolean) As Integer
        ' The table is looked up in the current library (CurXxkbh), not in a library taken from
        ' the record.
        Dim oWj5RowV As DataRowView = GetWj5RowV(dllEvrerel_cj2.claPubuni2.CurXxkbh, oWj1Row("bmc").ToString)
        ' A table that is not found counts as fully restricted (2).
        If oWj5RowV Is Nothing Then Return 2
        Dim nAllow As Integer = CInt(Val(oWj5RowV("WjdjAllow_i").ToString))
        ' An allowed level of 0 or less, or a table with no wjdj column, means no restriction.
        If nAllow <= 0 OrElse Not oWj1Row.Table.Columns.Contains("wjdj") Then Return 0
        ' The result is the number of levels over the limit. For example, with an allowed level of
        ' 3, wjdj 5 gives 2, wjdj 4 gives 1, and wjdj 2 gives 0 after clamping.
        Dim nQx As Integer = Math.Max(0, CInt(Val(oWj1Row("wjdj").ToString)) - nAllow)
        ' Only a record exactly one level over the limit can be unlocked by an entered identifier.
        If nQx = 1 AndAlso lFlag AndAlso za_WjnrQx_rqsj.Contains(oWj1Row("rqsj").ToString.Trim) Then Return 0
        Return nQx
    End Function
End Module
