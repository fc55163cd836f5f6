'本程序的组合控件：信息库、数据表(项目)、文件类别的选择
Imports SchoolAll.modXxkCMStripCrea

''' <summary>cjXxkFlCombo 选择改变时的委托</summary>
Public Delegate Sub cjXmFlCombo_Deleg(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
''' <summary>cjXxkCombo 选择改变时的委托</summary>
Public Delegate Sub cjXxkCombo_Deleg(ByVal nXxkbh As Integer)
''' <summary>cjXxkXmCombo 选择改变时的委托</summary>
Public Delegate Sub cjXxkXmCombo_Deleg(ByVal nXxkbh As Integer, ByVal cBmc As String)
''' <summary>cjCombCMStrip 选中菜单项时的委托</summary>
Public Delegate Sub cjCombCMStrip_Deleg(ByVal cText As String, ByVal cName As String)

''' <summary>信息库＋数据表＋文件类别 三级选择</summary>
Public Class cjXxkFlCombo
    Inherits UserControl
    Public WithEvents CjComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Left, .Width = 300}
    ''' <summary>
    ''' CjComboBox2 is added first and CjComboBox1 second, so the 300-wide Left box is docked first
    ''' and CjComboBox2 fills the rest.
    ''' </summary>
    Public WithEvents CjComboBox2 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    ''' <summary>
    ''' Called with the current xxkbh, bmc, wjfl and zn_Flag after the user changes either box, or
    ''' when z_DisEnableSet has to change the selection.
    ''' </summary>
    Public DelegDeliver As cjXmFlCombo_Deleg
    ''' <summary>
    ''' -1 and "" mean nothing is selected.
    ''' </summary>
    Private zn_Xxkbh As Integer = -1, zc_Bmc As String = "", zc_Wjfl As String = ""

    Public Sub New()
        Me.Controls.Add(CjComboBox2)
        Me.Controls.Add(CjComboBox1)
    End Sub

    Public Property Xxk_Fl_CMStrip As claXxkCMStrip
    Public Property XmFl_CMStrip As claXmFlCMStrip
    Public Property WjFl_CMStrip As claFlCMStrip

    Public ReadOnly Property Xxkbh As Integer
        Get
            Return zn_Xxkbh
        End Get
    End Property
    Public Property Bmc As String
        Get
            Return zc_Bmc
        End Get
        Set(ByVal value As String)
            ' Bmc and Wjfl setters change only the stored values; the combo boxes are not updated.
            zc_Bmc = value
        End Set
    End Property
    Public Property Wjfl As String
        Get
            Return zc_Wjfl
        End Get
        Set(ByVal value As String)
            zc_Wjfl = value
        End Set
    End Property

    ''' <summary>类别在 CjComboBox2 中显示的文字</summary>
    Public Function z_Combo2Text(ByVal cFlmc As String, ByVal cWjfl As String) As String
        ' Both parts are trimmed: " Notes ", "3 " gives "Notes(3)".
        Return cFlmc.Trim & "(" & cWjfl.Trim & ")"
    End Function

    ''' <summary>
    ''' Index-aligned with CjComboBox1.Items; both are always cleared, filled and removed from
    ''' together.
    ''' </summary>
    Private za_XxkBmc As New List(Of Object())     'CjComboBox1 各项的 {xxkbh, bmc}
    Private za_Wjfl As New List(Of String)         'CjComboBox2 各项的类别代码（"" 为全部）
    Private zn_Flag As Integer
    ''' <summary>
    ''' True while the code itself changes the selection, so the SelectedIndexChanged handlers
    ''' neither rebuild nor notify.
    ''' </summary>
    Private zl_Loading As Boolean

    ''' <summary>
    ''' 载入：CjComboBox1 列出已连接信息库中可查询的数据表（“信息库／数据表”），选中 nXxkbh 的 cBmc（不可用时选其第一个数据表）；
    ''' CjComboBox2 列出该数据表的类别，选中 cWjfl（"" 为全部）。nFlag 为选择方式，随 DelegDeliver 交回。
    ''' 实际选中的信息库、数据表、类别由参数交回。
    ''' </summary>
    Public Sub z_Load2(ByRef nXxkbh As Integer, ByRef cBmc As String, ByRef cWjfl As String, ByVal nFlag As Integer)
        zn_Flag = nFlag
        ' Runs before z_FillXxkBmc reads the library list, so the list reflects its result.
        modFileManager.z_ChecAutoConn(nXxkbh)
        Xxk_Fl_CMStrip = shaXxkFlCMStrip
        zl_Loading = True
        Dim nSele As Integer = z_FillXxkBmc(CjComboBox1, za_XxkBmc, nXxkbh, cBmc, "")
        ' The handler is suppressed here, so z_SetXm is called explicitly and DelegDeliver is not
        ' notified during loading.
        CjComboBox1.SelectedIndex = nSele
        z_SetXm(nSele, cWjfl)
        zl_Loading = False
        ' Returns the actual choice: an unknown cBmc comes back as that library's first table, and
        ' an empty list gives -1, "", "".
        nXxkbh = zn_Xxkbh : cBmc = zc_Bmc : cWjfl = zc_Wjfl
    End Sub

    ''' <summary>
    ''' 在 oCombo 中列出已连接信息库中可查询的数据表（“信息库／数据表”，不列 cNoBmc 中的表编码，逗号结尾），aXxkBmc 为各项的 {xxkbh, bmc}；
    ''' 返回应选中的项：信息库 nXxkbh 的 cBmc，不可用时其第一个数据表，再不然第一项（无项时 -1）
    ''' </summary>
    Friend Shared Function z_FillXxkBmc(ByVal oCombo As ComboBox, ByVal aXxkBmc As List(Of Object()), ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cNoBmc As String) As Integer
        oCombo.Items.Clear() : aXxkBmc.Clear()
        Dim nSele As Integer = -1, nFirst As Integer = -1
        If dllEvrerel_cj2.modGloba2.shaWJ8_v IsNot Nothing Then
            For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
                Dim nBh As Integer = CInt(oWj8RowV("xxkbh"))
                Dim oStrip As claXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(nBh)
                If oStrip Is Nothing OrElse oStrip.zo_Wj5View Is Nothing Then Continue For
                For Each oWj5RowV As DataRowView In oStrip.zo_Wj5View
                    Dim cB As String = oWj5RowV("bmc").ToString.Trim
                    ' cNoBmc is a comma-terminated list; adding a leading comma makes the match
                    ' whole-code: with "A1,B2," the code B2 is skipped but B is not. A code
                    ' without a trailing comma is never matched.
                    If ("," & If(cNoBmc, "")).IndexOf("," & cB & ",") >= 0 Then Continue For
                    ' Tables whose XmQx_i is below QueryRt are not offered.
                    If CInt(oWj5RowV("XmQx_i")) < dllEvrerel_cj.Enums.XmAccessQx.QueryRt Then Continue For
                    aXxkBmc.Add(New Object() {nBh, cB})
                    oCombo.Items.Add(oWj8RowV("xxkmc").ToString.Trim & "／" & oWj5RowV("bxm").ToString.Trim)
                    ' nFirst is the first listed table of the requested library; nSele is the
                    ' exact bmc match (both sides trimmed), the last one if several match.
                    If nBh = nXxkbh AndAlso nFirst < 0 Then nFirst = aXxkBmc.Count - 1
                    If nBh = nXxkbh AndAlso cB = If(cBmc, "").Trim Then nSele = aXxkBmc.Count - 1
                Next
            Next
        End If
        ' Fallback order: exact table, then the library's first table, then the first item, else
        ' -1. Example: library 5 is requested but has no queryable table, so item 0 is chosen.
        If nSele < 0 Then nSele = nFirst
        If nSele < 0 AndAlso aXxkBmc.Count > 0 Then nSele = 0
        Return nSele
    End Function

    '选中 CjComboBox1 的第 nIndex 项：设置信息库、数据表，列出其类别并选中 cWjfl
    Private Sub z_SetXm(ByVal nIndex As Integer, ByVal cWjfl As String)
        ' The caller's zl_Loading is restored rather than forced False, so calls from z_Load2 and
        ' z_DisEnableSet stay suppressed until they finish.
        Dim lOld As Boolean = zl_Loading
        zl_Loading = True
        CjComboBox2.Items.Clear() : za_Wjfl.Clear()
        ' A negative index clears the library, table, category and both menus.
        If nIndex < 0 Then
            zn_Xxkbh = -1 : zc_Bmc = "" : zc_Wjfl = ""
            XmFl_CMStrip = Nothing : WjFl_CMStrip = Nothing
            zl_Loading = lOld : Exit Sub
        End If
        zn_Xxkbh = CInt(za_XxkBmc(nIndex)(0)) : zc_Bmc = CStr(za_XxkBmc(nIndex)(1))
        XmFl_CMStrip = modXxkCMStripAcce.GetXmFlCMStrip(zn_Xxkbh)
        WjFl_CMStrip = modXxkCMStripAcce.GetFlCMStrip(XmFl_CMStrip, zc_Bmc)
        ' Item 0 always stands for all categories, with code "".
        za_Wjfl.Add("") : CjComboBox2.Items.Add("（全部类别）")
        Dim oWj2View As DataView = modXxkCMStripAcce.GetWj2View(XmFl_CMStrip, zc_Bmc)
        If oWj2View IsNot Nothing Then
            For Each oWj2RowV As DataRowView In oWj2View
                Dim cFl As String = oWj2RowV("wjfl").ToString.Trim
                ' Blank codes and repeats are skipped; the first row of a code supplies its
                ' description.
                If cFl = "" OrElse za_Wjfl.Contains(cFl) Then Continue For
                za_Wjfl.Add(cFl)
                CjComboBox2.Items.Add(z_Combo2Text(oWj2RowV("flsm").ToString, cFl))
            Next
        End If
        Dim nFl As Integer = za_Wjfl.IndexOf(If(cWjfl, "").Trim)
        ' An unknown or Nothing cWjfl falls back to item 0, all categories.
        If nFl < 0 Then nFl = 0
        CjComboBox2.SelectedIndex = nFl
        zc_Wjfl = za_Wjfl(nFl)
        zl_Loading = lOld
    End Sub

    ''' <summary>使用途在 aPurpose 之外的信息库不可选（从列表中去掉）；原选中的被去掉时改选第一项，并通知</summary>
    Public Sub z_DisEnableSet(ByVal aPurpose As Integer())
        Dim nOld As Integer = CjComboBox1.SelectedIndex
        ' Keeps the selected {xxkbh, bmc} array itself; IndexOf on the list compares references,
        ' which works because the same array object stays in the list.
        Dim oOld() As Object = If(nOld >= 0, za_XxkBmc(nOld), Nothing)
        zl_Loading = True
        ' Walks backwards so RemoveAt does not shift items not yet checked.
        For i As Integer = za_XxkBmc.Count - 1 To 0 Step -1
            If Array.IndexOf(aPurpose, CInt(modXxkCMStripAcce.GetXxPurpose(CInt(za_XxkBmc(i)(0))))) < 0 Then
                za_XxkBmc.RemoveAt(i) : CjComboBox1.Items.RemoveAt(i)
            End If
        Next
        Dim nNew As Integer = If(oOld Is Nothing, -1, za_XxkBmc.IndexOf(oOld))
        ' The old item survives: it is reselected at its new index without notifying and without
        ' touching the category box.
        If nNew >= 0 Then
            CjComboBox1.SelectedIndex = nNew
            zl_Loading = False
            Exit Sub
        End If
        nNew = If(za_XxkBmc.Count > 0, 0, -1)
        CjComboBox1.SelectedIndex = nNew
        ' Otherwise the first remaining item is chosen with all categories, and DelegDeliver is
        ' notified only if something remains.
        z_SetXm(nNew, "")
        zl_Loading = False
        If nNew >= 0 AndAlso DelegDeliver IsNot Nothing Then DelegDeliver(zn_Xxkbh, zc_Bmc, zc_Wjfl, zn_Flag)
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        ' Ignores programmatic changes and cleared selections.
        If zl_Loading OrElse CjComboBox1.SelectedIndex < 0 Then Exit Sub
        ' A user change of library or table resets the category to all categories.
        z_SetXm(CjComboBox1.SelectedIndex, "")
        If DelegDeliver IsNot Nothing Then DelegDeliver(zn_Xxkbh, zc_Bmc, zc_Wjfl, zn_Flag)
    End Sub

    Private Sub CjComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox2.SelectedIndexChanged
        If zl_Loading OrElse CjComboBox2.SelectedIndex < 0 Then Exit Sub
        zc_Wjfl = za_Wjfl(CjComboBox2.SelectedIndex)
        If DelegDeliver IsNot Nothing Then DelegDeliver(zn_Xxkbh, zc_Bmc, zc_Wjfl, zn_Flag)
    End Sub
End Class


''' <summary>信息库选择</summary>
Public Class cjXxkCombo
    Inherits UserControl
    Public WithEvents CjComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Public DelegDeliver As cjXxkCombo_Deleg
    ''' <summary>
    ''' Index-aligned with CjComboBox1.Items.
    ''' </summary>
    Private za_Xxkbh As New List(Of Integer)
    Private zl_Loading As Boolean

    Public Sub New()
        Me.Controls.Add(CjComboBox1)
    End Sub

    ''' <summary>列出全部信息库，选中 nXxkbh</summary>
    Public Sub z_Load(ByVal nXxkbh As Integer)
        zl_Loading = True
        CjComboBox1.Items.Clear()
        za_Xxkbh.Clear()
        For Each oRowV As DataRowView In shaWJ8_v
            za_Xxkbh.Add(CInt(oRowV("xxkbh")))
            CjComboBox1.Items.Add(oRowV("xxkmc").ToString.Trim)
        Next
        ' A number not in the list gives -1, leaving nothing selected; no notification is made.
        CjComboBox1.SelectedIndex = za_Xxkbh.IndexOf(nXxkbh)
        zl_Loading = False
    End Sub

    ''' <summary>去掉用途不在 aPurpose 中的信息库；返回选中的信息库编号（原选中的不可用时改选第一个），无可用时返回 -1</summary>
    Public Function z_DisEnableSet(ByVal aPurpose As Integer()) As Integer
        Dim nSele As Integer = -1
        ' The library number is kept, not the index, because removals below shift the indexes.
        If CjComboBox1.SelectedIndex >= 0 Then nSele = za_Xxkbh(CjComboBox1.SelectedIndex)
        zl_Loading = True
        For i As Integer = za_Xxkbh.Count - 1 To 0 Step -1
            If Array.IndexOf(aPurpose, CInt(modXxkCMStripAcce.GetXxPurpose(za_Xxkbh(i)))) < 0 Then
                za_Xxkbh.RemoveAt(i)
                CjComboBox1.Items.RemoveAt(i)
            End If
        Next
        ' Keeps the old library if it remains; otherwise Math.Min(0, Count - 1) gives 0 with items
        ' and -1 with none. No notification is made, so the caller relies on the return value.
        CjComboBox1.SelectedIndex = If(za_Xxkbh.Contains(nSele), za_Xxkbh.IndexOf(nSele), Math.Min(0, za_Xxkbh.Count - 1))
        zl_Loading = False
        If CjComboBox1.SelectedIndex < 0 Then Return -1
        Return za_Xxkbh(CjComboBox1.SelectedIndex)
    End Function

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        If zl_Loading OrElse CjComboBox1.SelectedIndex < 0 Then Exit Sub
        If DelegDeliver IsNot Nothing Then DelegDeliver(za_Xxkbh(CjComboBox1.SelectedIndex))
    End Sub
End Class

''' <summary>信息库＋数据表选择</summary>
Public Class cjXxkXmCombo
    Inherits UserControl
    Public WithEvents CjComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Public DelegDeliver As cjXxkXmCombo_Deleg
    ''' <summary>
    ''' Refreshed by z_Deliver on each notification.
    ''' </summary>
    Public Property XmFl_CMStrip As claXmFlCMStrip

    Private za_XxkBmc As New List(Of Object())     'CjComboBox1 各项的 {xxkbh, bmc}
    Private zl_Loading As Boolean

    Public Sub New()
        Me.Controls.Add(CjComboBox1)
    End Sub

    ''' <summary>
    ''' 载入：列出已连接信息库中可查询的数据表（“信息库／数据表”，不列 cNoBmc 中的表编码，逗号结尾），
    ''' 选中信息库 nXxkbh 的 cBmc（不可用时选其第一个数据表），并通知 DelegDeliver；nFlag 为提取方式（1：全部可查询的数据表）。
    ''' </summary>
    Public Sub z_Load2(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal nFlag As Integer, ByVal cNoBmc As String)
        zl_Loading = True
        ' Uses the same filling and fallback rules as cjXxkFlCombo.
        CjComboBox1.SelectedIndex = cjXxkFlCombo.z_FillXxkBmc(CjComboBox1, za_XxkBmc, nXxkbh, cBmc, cNoBmc)
        zl_Loading = False
        ' Notifies once after loading even if the selection matches what the caller passed;
        ' nothing is sent for an empty list.
        z_Deliver()
    End Sub

    ''' <summary>使用途在 aPurpose 之外的信息库不可选（从列表中去掉）；返回选中的信息库编号，无可用时返回 -1</summary>
    Public Function z_DisEnableSet(ByVal aPurpose As dllEvrerel_cj.Enums.XxkPurpose()) As Integer
        Dim nOld As Integer = CjComboBox1.SelectedIndex
        Dim oOld() As Object = If(nOld >= 0, za_XxkBmc(nOld), Nothing)
        zl_Loading = True
        For i As Integer = za_XxkBmc.Count - 1 To 0 Step -1
            If Array.IndexOf(aPurpose, modXxkCMStripAcce.GetXxPurpose(CInt(za_XxkBmc(i)(0)))) < 0 Then
                za_XxkBmc.RemoveAt(i) : CjComboBox1.Items.RemoveAt(i)
            End If
        Next
        Dim nNew As Integer = If(oOld Is Nothing, -1, za_XxkBmc.IndexOf(oOld))
        ' lChanged is also True when nothing was selected before, so a newly chosen first item is
        ' reported as well.
        Dim lChanged As Boolean = nNew < 0
        If nNew < 0 AndAlso za_XxkBmc.Count > 0 Then nNew = 0
        CjComboBox1.SelectedIndex = nNew
        zl_Loading = False
        If nNew < 0 Then Return -1
        If lChanged Then z_Deliver() '原选中的不可用时，改选第一个，并通知
        Return CInt(za_XxkBmc(nNew)(0))
    End Function

    Private Sub z_Deliver()
        ' Does nothing when the list is empty.
        If CjComboBox1.SelectedIndex < 0 Then Exit Sub
        Dim oItem() As Object = za_XxkBmc(CjComboBox1.SelectedIndex)
        XmFl_CMStrip = modXxkCMStripAcce.GetXmFlCMStrip(CInt(oItem(0)))
        If DelegDeliver IsNot Nothing Then DelegDeliver(CInt(oItem(0)), CStr(oItem(1)))
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        ' The SelectedIndex < 0 case is handled inside z_Deliver.
        If zl_Loading Then Exit Sub
        z_Deliver()
    End Sub
End Class

''' <summary>下拉菜单式的选择框（字段或类别）</summary>
Public Class cjCombCMStrip
    Inherits UserControl
    Public WithEvents CjComboBox1 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
    Public zo_DelegDeliver As cjCombCMStrip_Deleg
    ''' <summary>
    ''' The full menu, index-aligned; the combo box shows only the items not disabled.
    ''' </summary>
    Private za_Texts As New List(Of String), za_Names As New List(Of String)    '全部菜单项的文字、名称
    ''' <summary>
    ''' Stored upper-case, so enabling and disabling ignore case.
    ''' </summary>
    Private za_NoEnable As New List(Of String)     '不可用菜单项的名称
    ''' <summary>
    ''' Maps each combo index to its position in the full lists, e.g. with item 1 disabled combo
    ''' item 1 is full item 2.
    ''' </summary>
    Private za_Shown As New List(Of Integer)       'CjComboBox1 各项在菜单项中的序号
    Private zl_Loading As Boolean

    Public Sub New()
        Me.Controls.Add(CjComboBox1)
    End Sub

    ''' <summary>字段菜单：由 wj1b 生成（名称为 sx_zd），lWjdj 时另加‘文件等级’(WJDJ)，末项为‘字段颜色’(ROWFCOLOR)；选中名称为 cCaption 的项</summary>
    Public Sub z_Load(ByVal cCaption As String, ByVal oWj1bView As DataView, ByVal lWjdj As Boolean)
        za_Texts.Clear() : za_Names.Clear() : za_NoEnable.Clear()
        If oWj1bView IsNot Nothing Then
            For Each oRowV As DataRowView In oWj1bView
                za_Texts.Add(oRowV("sx_mc").ToString.Trim)
                za_Names.Add(oRowV("sx_zd").ToString.Trim)
            Next
        End If
        ' Both statements after Then belong to the single-line If, so text and name are added
        ' together or not at all.
        If lWjdj Then za_Texts.Add("文件等级") : za_Names.Add("WJDJ")
        za_Texts.Add("字段颜色") : za_Names.Add("ROWFCOLOR")
        z_Fill(cCaption)
    End Sub
    ''' <summary>类别菜单：首项为全部类别（名称 "FL"），其后为 oFlCMStrip 的各项（名称 "FL" &amp; wjfl）；选中名称为 cCaption 的项。nFlag 为菜单来源（1 信息库的类别菜单，2 其去掉部分类别的副本）</summary>
    Public Sub z_Load(ByVal cCaption As String, ByVal oFlCMStrip As claFlCMStrip, ByVal nFlag As Integer)
        za_Texts.Clear() : za_Names.Clear() : za_NoEnable.Clear()
        za_Texts.Add("（全部）") : za_Names.Add("FL")
        ' Only items whose Name starts with "FL" (case-sensitive) are taken; other strip items are
        ' skipped.
        For Each oItem As ToolStripItem In oFlCMStrip.Items
            If Not oItem.Name.StartsWith("FL") Then Continue For
            za_Texts.Add(oItem.Text) : za_Names.Add(oItem.Name)
        Next
        z_Fill(cCaption)
    End Sub

    ''' <summary>使名为 aNames 的菜单项可用/不可用（不可用的项不列出）</summary>
    Public Sub z_EnableSet1(ByVal aNames As String(), ByVal lEnable As Boolean)
        ' The selection is remembered by name, so it survives the refill if the item is still
        ' enabled.
        Dim cSele As String = If(CjComboBox1.SelectedIndex >= 0, za_Names(za_Shown(CjComboBox1.SelectedIndex)), "")
        For Each cName As String In aNames
            ' Removing before adding keeps each name at most once, however often it is disabled.
            za_NoEnable.Remove(cName.ToUpper)
            If Not lEnable Then za_NoEnable.Add(cName.ToUpper)
        Next
        z_Fill(cSele)
    End Sub

    '列出可用的菜单项，选中名称为 cName 的项（不通知）
    Private Sub z_Fill(ByVal cName As String)
        zl_Loading = True
        CjComboBox1.Items.Clear() : za_Shown.Clear()
        Dim nSele As Integer = -1
        For i As Integer = 0 To za_Names.Count - 1
            If za_NoEnable.Contains(za_Names(i).ToUpper) Then Continue For
            ' Matches ignore case; with no match nothing is selected.
            If String.Equals(za_Names(i), If(cName, ""), StringComparison.OrdinalIgnoreCase) Then nSele = za_Shown.Count
            za_Shown.Add(i)
            CjComboBox1.Items.Add(za_Texts(i))
        Next
        ' Runs under zl_Loading, so refilling never calls zo_DelegDeliver.
        CjComboBox1.SelectedIndex = nSele
        zl_Loading = False
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CjComboBox1.SelectedIndexChanged
        If zl_Loading OrElse CjComboBox1.SelectedIndex < 0 Then Exit Sub
        ' Converts the visible index to the full-list index before looking up the text and name.
        Dim n As Integer = za_Shown(CjComboBox1.SelectedIndex)
        If zo_DelegDeliver IsNot Nothing Then zo_DelegDeliver(za_Texts(n), za_Names(n))
    End Sub
End Class
