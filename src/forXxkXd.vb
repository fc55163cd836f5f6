'信息库向导：打开信息库的数据管理器，或以样板新建信息库
Imports SchoolAll.modXxkCMStripCrea

Public Class forXxkXd
    Inherits dllEvrerel_cj2.for_Mod1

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
            If CInt(oWj8RowV("xxkbh")) = zn_Xxkbh Then lisXxk.SelectedIndex = lisXxk.Items.Count - 1
        Next
    End Sub

    '在数据管理器中打开选中的信息库
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        If lisXxk.SelectedIndex < 0 Then MessageBox.Show("请选择信息库！", "提示") : Exit Sub
        Dim nXxkbh As Integer = CInt(dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex)("xxkbh"))
        If nXxkbh <> zn_Xxkbh Then zc_Bmc = "" : zc_Wjfl = ""
        dllEvrerel_cj2.claPubuni2.CurXxkbh = nXxkbh
        dllEvrerel_cj2.claPubuni2.CurBmc = zc_Bmc
        dllEvrerel_cj2.claPubuni2.Curwjfl = zc_Wjfl
        dllEvrerel_cj.modGlobal.shaSearUnique = "--NO"
        z_close(1)
        OpenWjglq()
    End Sub

    '新建信息库：选择样板
    Private Sub butNewXxk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNewXxk.Click
        zo_ModStrip = New claXxkCMStrip(0, butNewXxk.Font.Size)
        modCMStripCre_a.z_XxkStripAdd(zo_ModStrip)
        zo_ModStrip.Show(butNewXxk, New Point(0, butNewXxk.Height))
    End Sub

    Private Sub zo_ModStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles zo_ModStrip.ItemClicked
        z_NewXxk(CType(e.ClickedItem, ToolStripMenuItem))
    End Sub

    ''' <summary>以样板菜单项 oItem 对应的样板（或当前行信息库）新建信息库，登记到 wj8</summary>
    Private Sub z_NewXxk(ByVal oItem As ToolStripMenuItem)
        Throw New NotImplementedException()
    End Sub
End Class
