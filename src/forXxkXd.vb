'信息库向导：打开信息库的数据管理器，或以样板新建信息库
Imports SchoolAll.modXxkCMStripCrea

Public Class forXxkXd
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' The library number, table code and classification the caller asked to open. The last two
    ''' apply only while that library stays selected.
    ''' </summary>
    Private zn_Xxkbh As Integer, zc_Bmc As String, zc_Wjfl As String
    Private WithEvents zo_ModStrip As claXxkCMStrip

    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        InitializeComponent()
        zn_Xxkbh = nXxkbh : zc_Bmc = cBmc : zc_Wjfl = cWjfl
        butConfirm.Text = "打开"
    End Sub

    Private Sub forXxkXd_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lisXxk.Items.Clear()
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            lisXxk.Items.Add(oWj8RowV("xxkmc").ToString.Trim)
            ' Preselects the caller's library. The list order matches shaWJ8_v, whose indexes are
            ' read back directly.
            If CInt(oWj8RowV("xxkbh")) = zn_Xxkbh Then lisXxk.SelectedIndex = lisXxk.Items.Count - 1
        Next
    End Sub

    '在数据管理器中打开选中的信息库
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If lisXxk.SelectedIndex < 0 Then MessageBox.Show("请选择信息库！", "提示") : Exit Sub
        Dim nXxkbh As Integer = CInt(dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex)("xxkbh"))
        ' Picking a different library drops the table and classification, since they belong to the
        ' first library.
        If nXxkbh <> zn_Xxkbh Then zc_Bmc = "" : zc_Wjfl = ""
        dllEvrerel_cj2.claPubuni2.CurXxkbh = nXxkbh
        dllEvrerel_cj2.claPubuni2.CurBmc = zc_Bmc
        dllEvrerel_cj2.claPubuni2.Curwjfl = zc_Wjfl
        dllEvrerel_cj.modGlobal.shaSearUnique = "--NO"
        ' The form is closed before the file manager opens.
        z_close(1)
        OpenWjglq()
    End Sub

    '新建信息库：选择样板
    Private Sub butNewXxk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNewXxk.Click
        zo_ModStrip = New claXxkCMStrip(0, butNewXxk.Font.Size)
        modCMStripCre_a.z_XxkStripAdd(zo_ModStrip)
        For Each oItem As ToolStripMenuItem In zo_ModStrip.Items.OfType(Of ToolStripMenuItem)()
            ' The strip's own ItemClicked covers only top-level items, so the ItemClicked of each
            ' submenu is wired to the same handler.
            If oItem.HasDropDownItems Then AddHandler oItem.DropDown.ItemClicked, AddressOf zo_ModStrip_ItemClicked
        Next
        zo_ModStrip.Show(butNewXxk, New Point(0, butNewXxk.Height))
    End Sub

    '样板菜单及其学科子菜单（初中题库等）中的样板项
    Private Sub zo_ModStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles zo_ModStrip.ItemClicked
        Dim oItem As ToolStripMenuItem = TryCast(e.ClickedItem, ToolStripMenuItem)
        ' Items that open a submenu are ignored; only leaf items create a library.
        If oItem Is Nothing OrElse oItem.HasDropDownItems Then Exit Sub
        zo_ModStrip.Close()
        z_NewXxk(oItem)
    End Sub

    ''' <summary>以样板菜单项 oItem 对应的样板（或当前行信息库）新建信息库，登记到 wj8</summary>
    Private Sub z_NewXxk(ByVal oItem As ToolStripMenuItem)
        Dim oWj8RowV_yb As DataRowView
        ' This fixed item Name makes the selected list row the template instead of a template
        ' path.
        If oItem.Name = "__以当前行信息库为模板" Then
            If lisXxk.SelectedIndex < 0 Then MessageBox.Show("请选择信息库！", "提示") : Exit Sub
            oWj8RowV_yb = dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex)
        Else
            Dim cModPath As String = ModXxkPath(oItem)
            ' The template path has to hold a local SQL Server Compact library.
            If Not dllEvrerel_cj.modEvrerelJudge.IsLocalXxk(cModPath, dllEvrerel_cj.Enums.SjkTYpe.niSQLCE) Then
                MessageBox.Show("没有样板信息库：" & cModPath, "提示") : Exit Sub
            End If
            oWj8RowV_yb = ModWj8RowV(oItem.Text.Trim, cModPath)
        End If
        Dim oWj6RowV As DataRowView = claDatumBusi.GetWj6RowV(oWj8RowV_yb)
        If oWj6RowV Is Nothing Then MessageBox.Show("调用样板信息库有误！", "提示") : Exit Sub

        '新信息库的缺省路径：数据集文件夹下，以样板名称命名（已有时加序号）
        Dim cName As String = oWj6RowV("zm").ToString.Trim, cXxklj As String
        Dim n As Integer = 1
        cXxklj = dllEvrerel_cj.modGlobal.shaDataConllPath & "\" & cName
        ' Tries the name, then name2, name3 and so on until the folder is free. For example, with
        ' X and X2 present, it proposes X3.
        While IO.Directory.Exists(cXxklj)
            n += 1 : cXxklj = dllEvrerel_cj.modGlobal.shaDataConllPath & "\" & cName & n.ToString
        End While
        Dim ofWj6Edit As New forWj6Edit(oWj6RowV, dllEvrerel_cj.Enums.FunNewOrEdit.niNew_Xxk, cXxklj, "", "")
        If ofWj6Edit.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' The path and name come from the dialog, where the user may have changed the proposed
        ' ones.
        Dim nXxkbh As Integer = CreaXxk(oWj8RowV_yb, ofWj6Edit.texXxklj.Text.Trim, ofWj6Edit.texXxkmc.Text.Trim, ofWj6Edit.zc_Wj6Change)
        ' Zero or less means creation failed, and the form stays open.
        If nXxkbh <= 0 Then Exit Sub
        My.Forms.MainMdiForm.z_ShowXxkNew()
        Me.Close()
    End Sub

    ''' <summary>信息库 cXxklj（名称 cMc）的 wj8 行（不登记），以内部用户连接</summary>
    Public Shared Function ModWj8RowV(ByVal cMc As String, ByVal cXxklj As String) As DataRowView
        ' The row is built with xxkbh -1 and never added to shaWJ8_v.
        Dim oWj8RowV As DataRowView = dllEvrerel_cj.DataBase.NewRowView(modXxkEdit.NewWj8Row(-1, cMc, cXxklj))
        oWj8RowV("YhName") = "u--k" : oWj8RowV("AccessMm") = "<ACCESS_PASSWORD>"
        Return oWj8RowV
    End Function

    ''' <summary>
    ''' 以样板 oWj8RowV_yb 在 cXxklj 建立信息库 cXxkmc，其属性（wj6）按 cWj6Change（forWj6Edit.zc_Wj6Change）设置，
    ''' 并登记到 wj8（JL.sdf 及 shaWJ8_v）。返回新信息库的 xxkbh，不成时为 0
    ''' </summary>
    Public Shared Function CreaXxk(ByVal oWj8RowV_yb As DataRowView, ByVal cXxklj As String, ByVal cXxkmc As String, ByVal cWj6Change As String) As Integer
        Dim nXxkbh As Integer = modXxkEdit.z_GetNewXxkbh()
        Dim oNewRow As DataRow = modXxkEdit.NewWj8Row(nXxkbh, cXxkmc, cXxklj)
        ' oNewRow is the row that gets registered in wj8. oWj8RowV_new, given the same number
        ' below, is used to create and edit the library.
        Dim oWj8RowV_new As DataRowView = ModWj8RowV(cXxkmc, cXxklj)
        oWj8RowV_new("xxkbh") = nXxkbh
        ' Any error text from CreateXxk stops here with 0, before anything is registered.
        If claDatumBusi.CreateXxk(oWj8RowV_new, oWj8RowV_yb) <> "" Then Return 0
        If cWj6Change <> "" Then claDatumBusi.ChangeTable(oWj8RowV_new, "Update wj6 Set" & cWj6Change)

        oNewRow("xxklj") = claDatumBusi.GetXxkljInit(cXxklj)
        dllEvrerel_cj.DatumDea_s.AddFromTable(dllEvrerel_cj.modGlobal.shaDataConllPath & "\JL.sdf", "wj8", dllEvrerel_cj.DataBase.NewRow(oNewRow).Table)
        ' JL.sdf receives the path in the form GetXxkljInit returns, and the in-memory row then
        ' gets the actual path back.
        oNewRow("xxklj") = cXxklj
        ' These are set after the write to JL.sdf.
        oNewRow("YhName") = "u--k" : oNewRow("AccessMm") = "<ACCESS_PASSWORD>"
        dllEvrerel_cj2.modGloba2.shaWJ8_v.Table.Rows.Add(oNewRow)
        ' Keeps the added row from showing as pending in shaWJ8_v.
        oNewRow.AcceptChanges()
        Return nXxkbh
    End Function
End Class
