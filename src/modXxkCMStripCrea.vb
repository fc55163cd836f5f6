'信息库及其项目分类的快捷菜单
Imports dllEvrerel_cj.Enums

Public Module modXxkCMStripCrea

    ''' <summary>全部信息库的菜单：每个 wj8 行一项（与 shaWJ8_v 同序），其 DropDown 为该库的 claXmFlCMStrip</summary>
    Public shaXxkFlCMStrip As claXxkCMStrip

    ''' <summary>信息库菜单；nWidth、sFontSize 为 0 时使用缺省值</summary>
    Public Class claXxkCMStrip
        Inherits ContextMenuStrip
        Public Sub New(ByVal nWidth As Integer, ByVal sFontSize As Single)
            ' A height of 0 leaves the menu with no minimum height.
            If nWidth > 0 Then Me.MinimumSize = New Size(nWidth, 0)
            ' The font keeps the menu's current family and changes only the size.
            If sFontSize > 0 Then Me.Font = New Font(Me.Font.FontFamily, sFontSize)
        End Sub
    End Class

    ''' <summary>一个信息库的数据表（项目）菜单：每个 wj5 行一项，Name 为 bmc，DropDown 为 claFlCMStrip</summary>
    Public Class claXmFlCMStrip
        Inherits claXxkCMStrip
        Public zn_xxkbh As Integer
        Public zc_wjfl As String = ""             '该库对‘类别’的称呼（wj6.wjfl）
        Public zc_xmmc As String = ""             '该库对‘项目’的称呼（wj6.xmmc）
        Public zen_Purpose As XxkPurpose          '信息库用途（wj6.purpose）
        Public zen_XxkQx As XxkAccessQx           '当前用户对该库的权限
        Public zo_Wj5View As DataView             '数据表（项目），含缓存列 Wj2View
        Public Sub New(ByVal nWidth As Integer, ByVal sFontSize As Single)
            MyBase.New(nWidth, sFontSize)
        End Sub
    End Class

    ''' <summary>一个数据表的类别菜单：每个 wj2 行一项，Name 为 "FL" &amp; wjfl，Text 为 flsm</summary>
    Public Class claFlCMStrip
        Inherits claXxkCMStrip
        Public zn_xxkbh As Integer
        Public zc_bmc As String = ""
        ''' <summary>
        ''' Nothing means the categories have not been read; z_FlStripOpening and GetFlCMStrip test
        ''' this to decide whether to fill the menu.
        ''' </summary>
        Public zo_Wj2View As DataView
        Public Sub New(ByVal nWidth As Integer, ByVal sFontSize As Single)
            MyBase.New(nWidth, sFontSize)
        End Sub
    End Class

    ''' <summary>
    ''' 连接信息库 oWj8RowV，读取其属性（wj6）、数据表（wj5）及权限，建立数据表菜单。
    ''' 连接不上时返回 Nothing，sRemit 为原因；nXxkFull 为该库的容量状态。
    ''' </summary>
    Public Function CreaXmFl_CMStrip(ByRef sRemit As String, ByVal oWj8RowV As DataRowView, _
                                     ByVal sFontSize As Single, ByRef nXxkFull As XxkIsFull) As claXmFlCMStrip
        Dim oWj6RowV As DataRowView, oWj5View As DataView
        sRemit = ""
        ' Any exception while reading becomes the sRemit text with a Nothing result. nXxkFull is
        ' assigned only after both reads succeed; otherwise it keeps the caller's value.
        Try
            oWj6RowV = claDatumBusi.GetWj6RowV(oWj8RowV)
            If oWj6RowV Is Nothing Then sRemit = "连接信息库‘" & oWj8RowV("xxkmc").ToString.Trim & "’有误！" : Return Nothing
            oWj5View = claDatumBusi.GetWj5View(oWj8RowV)
            If oWj5View Is Nothing Then sRemit = "读取信息库‘" & oWj8RowV("xxkmc").ToString.Trim & "’的数据表有误！" : Return Nothing
            nXxkFull = claDatumBusi.z_XxkFullState(oWj8RowV)
        Catch ex As Exception
            sRemit = ex.Message : Return Nothing
        End Try

        ' This call is outside the Try, so an exception here reaches the caller.
        Dim enXxkQx As XxkAccessQx = claDatumBusi.GetXxkQx(oWj8RowV)
        '菜单须在界面线程中建立（本函数也在主界面连接信息库的后台线程中调用）
        Dim oUiForm As Form = If(Application.OpenForms.Count > 0, Application.OpenForms(0), Nothing)
        If oUiForm IsNot Nothing AndAlso oUiForm.InvokeRequired Then
            ' Invoke blocks until the menu is built on the UI thread and then returns it.
            Return CType(oUiForm.Invoke(New Func(Of claXmFlCMStrip)(Function() z_NewXmFlCMStrip(oWj8RowV, oWj6RowV, oWj5View, enXxkQx, sFontSize))), claXmFlCMStrip)
        End If
        Return z_NewXmFlCMStrip(oWj8RowV, oWj6RowV, oWj5View, enXxkQx, sFontSize)
    End Function

    Private Function z_NewXmFlCMStrip(ByVal oWj8RowV As DataRowView, ByVal oWj6RowV As DataRowView, ByVal oWj5View As DataView, _
                                      ByVal enXxkQx As XxkAccessQx, ByVal sFontSize As Single) As claXmFlCMStrip
        Dim oStrip As New claXmFlCMStrip(0, sFontSize)
        oStrip.zn_xxkbh = CInt(oWj8RowV("xxkbh"))
        oStrip.zc_wjfl = oWj6RowV("wjfl").ToString.Trim
        oStrip.zc_xmmc = oWj6RowV("xmmc").ToString.Trim
        ' The purpose text goes through Val, so empty or non-numeric text gives 0.
        oStrip.zen_Purpose = CType(Val(oWj6RowV("purpose").ToString), XxkPurpose)
        oStrip.zen_XxkQx = enXxkQx
        oStrip.zo_Wj5View = oWj5View
        z_AddXmItems(oStrip)
        Return oStrip
    End Function

    '按 zo_Wj5View 生成数据表菜单项
    Friend Sub z_AddXmItems(ByVal oStrip As claXmFlCMStrip)
        ' Items are cleared first so that repeated calls from FrashFlCMStrip do not add
        ' duplicates.
        oStrip.Items.Clear()
        For Each oWj5RowV As DataRowView In oStrip.zo_Wj5View
            Dim oItem As New ToolStripMenuItem(oWj5RowV("bxm").ToString.Trim)
            oItem.Name = oWj5RowV("bmc").ToString.Trim
            ' A table is enabled only when the user's permission is at least QueryRt.
            oItem.Enabled = (CInt(oWj5RowV("XmQx_i")) >= XmAccessQx.QueryRt)
            Dim oFlStrip As New claFlCMStrip(0, oStrip.Font.Size)
            oFlStrip.zn_xxkbh = oStrip.zn_xxkbh
            oFlStrip.zc_bmc = oItem.Name
            ' The disabled placeholder gives the item a submenu before any categories are read.
            ' z_FillFlStrip clears it on first opening.
            oFlStrip.Items.Add(New ToolStripMenuItem("…") With {.Enabled = False})   '类别读取前的占位项
            AddHandler oFlStrip.Opening, AddressOf z_FlStripOpening
            oItem.DropDown = oFlStrip
            ' The same handler serves both table items and category items.
            AddHandler oItem.Click, AddressOf z_XmItemClick
            oStrip.Items.Add(oItem)
        Next
    End Sub

    '类别菜单在第一次打开时才读取 wj2
    Private Sub z_FlStripOpening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim oFlStrip As claFlCMStrip = CType(sender, claFlCMStrip)
        ' If GetWj2View returns Nothing, zo_Wj2View stays Nothing, so the next opening tries to
        ' read again.
        If oFlStrip.zo_Wj2View Is Nothing Then z_FillFlStrip(oFlStrip, modXxkCMStripAcce.GetWj2View(oFlStrip.zn_xxkbh, oFlStrip.zc_bmc))
    End Sub

    '选择数据表（或其类别）：在数据管理器中打开
    Private Sub z_XmItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim oItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim oFlStrip As claFlCMStrip = TryCast(oItem.DropDown, claFlCMStrip)
        ' A table item carries the category menu as its drop-down; a category item is owned by it.
        If oFlStrip Is Nothing Then oFlStrip = TryCast(oItem.Owner, claFlCMStrip)
        If oFlStrip Is Nothing Then Exit Sub
        dllEvrerel_cj2.claPubuni2.CurXxkbh = oFlStrip.zn_xxkbh
        dllEvrerel_cj2.claPubuni2.CurBmc = oFlStrip.zc_bmc
        If oItem.Owner Is oFlStrip Then
            ' Category item names are "FL" followed by the category code, so Substring(2) recovers
            ' the code.
            dllEvrerel_cj2.claPubuni2.Curwjfl = oItem.Name.Substring(2)
        Else
            dllEvrerel_cj2.claPubuni2.Curwjfl = ""
        End If
        dllEvrerel_cj.modGlobal.shaSearUnique = "--NO"
        '关上数据表菜单（数据表项有类别子菜单，单击数据表项或类别项时它不自己关上；开着的菜单在 Mono 中于移动窗口等时出错）
        Dim oXmStrip As ToolStripDropDown = TryCast(oFlStrip.OwnerItem.Owner, ToolStripDropDown)
        If oXmStrip IsNot Nothing Then oXmStrip.Close()
        OpenWjglq()
    End Sub

    ''' <summary>以类别 oWj2View 生成类别菜单 oStrip 的菜单项</summary>
    Friend Sub z_FillFlStrip(ByVal oStrip As claFlCMStrip, ByVal oWj2View As DataView)
        ' The view is stored before the Nothing check, so a Nothing view leaves zo_Wj2View unset
        ' and the menu empty, with the placeholder removed.
        oStrip.zo_Wj2View = oWj2View
        oStrip.Items.Clear()
        If oWj2View Is Nothing Then Exit Sub
        For Each oWj2RowV As DataRowView In oWj2View
            Dim cWjfl As String = oWj2RowV("wjfl").ToString.Trim
            ' Rows with an empty category code get no item.
            If cWjfl = "" Then Continue For
            Dim oItem As New ToolStripMenuItem(oWj2RowV("flsm").ToString.Trim)
            oItem.Name = "FL" & cWjfl
            AddHandler oItem.Click, AddressOf z_XmItemClick
            oStrip.Items.Add(oItem)
        Next
    End Sub

    ''' <summary>复制类别菜单，去掉类别在 aNoFlFw 中的项</summary>
    Public Function CopyFlCMStrip(ByVal oFlCMStrip As claFlCMStrip, ByVal nWidth As Integer, _
                                  ByVal sFontSize As Single, ByVal aNoFlFw() As String) As claFlCMStrip
        If oFlCMStrip Is Nothing Then Return Nothing
        Dim oNew As New claFlCMStrip(nWidth, sFontSize)
        oNew.zn_xxkbh = oFlCMStrip.zn_xxkbh
        oNew.zc_bmc = oFlCMStrip.zc_bmc
        oNew.zo_Wj2View = oFlCMStrip.zo_Wj2View
        For Each oItem As ToolStripItem In oFlCMStrip.Items
            ' Only items named with the "FL" prefix can be excluded, and codes are compared
            ' exactly.
            If aNoFlFw IsNot Nothing AndAlso oItem.Name.StartsWith("FL") AndAlso _
                    Array.IndexOf(aNoFlFw, oItem.Name.Substring(2)) >= 0 Then Continue For
            ' Only the text and name are copied, so copied items have no Click handler and are
            ' enabled. The copy shares the original's zo_Wj2View.
            Dim oCopy As New ToolStripMenuItem(oItem.Text)
            oCopy.Name = oItem.Name
            oNew.Items.Add(oCopy)
        Next
        Return oNew
    End Function
End Module
