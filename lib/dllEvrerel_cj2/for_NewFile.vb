'新增(编辑)记录窗口的基本窗体: SpliForm.Panel1 中的 CjPanel1 (可滚动) 自上而下放各字段的编辑控件,
'其下为备注区 panBz (派生窗体把备注编辑器放入其中)
Imports dllEvrerel_cj.Enums

Public Class for_NewFile
    Inherits for_Mod1

    Public CjPanel1 As dllEvrerel_cj.cjPanel
    Public panBz As Panel
    Public wj8RowV As DataRowView           '当前信息库 (wj8 行)
    Public zo_Wj5RowV As DataRowView        '当前项目 (wj5 行)
    Public wj1bView As DataView             '项目的字段定义 (wj1b)
    Public wj1Row As DataRow                '正在编辑的记录
    Public zen_XxkPurpose As XxkPurpose     '信息库的用途
    Public zn_IsChiMana As Integer          '1: 子管理方式
    Public zo_GetXxkTable As Func(Of String, DataRowView, String, DataTable)   '读取信息库中的表 (表名, wj8 行, Select 命令), 供 cj2TexBut 选取记录

    Public Sub New()
        CjPanel1 = New dllEvrerel_cj.cjPanel
        panBz = New Panel
        CjPanel1.Name = "CjPanel1"
        CjPanel1.Dock = DockStyle.Fill
        CjPanel1.AutoScroll = True
        panBz.Name = "panBz"
        panBz.Location = New Point(0, 40)
        CjPanel1.Controls.Add(panBz)
        SpliForm.Panel1.Controls.Add(CjPanel1)
    End Sub

    '备注区放在各编辑控件之下 (nTop), 占满其余高度 (至少 120)
    Public Sub z_BzSize(ByVal nTop As Integer)
        panBz.Location = New Point(0, nTop + CjPanel1.AutoScrollPosition.Y)
        panBz.Width = CjPanel1.ClientSize.Width - 24
        panBz.Height = Math.Max(120, CjPanel1.ClientSize.Height - nTop - 4)
    End Sub

    '重建编辑控件后回到 CjPanel1 的顶部
    Public Sub cjPanel1Scroll()
        CjPanel1.AutoScrollPosition = New Point(0, 0)
        CjPanel1.PerformLayout()
    End Sub
End Class
