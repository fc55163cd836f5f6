'主界面（MainMdiForm）的数据集、信息库名称标签、检索记录菜单及数据管理器的打开
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll.modXxkCMStripCrea

Public Module modMainMdi

    ''' <summary>
    ''' 确定当前‘数据集’（含 JL.sdf 的文件夹）：设置 shaDataConllPath、shaDataConllName。
    ''' 找不到或用户放弃时返回 False。
    ''' </summary>
    Public Function GetDataConll() As Boolean
        Throw New NotImplementedException()
    End Function

    ''' <summary>核查并升级信息库 oWj8RowV 的数据结构（启动时对每个 wj8 行执行）</summary>
    Public Sub AddBmc_p(ByVal oWj8RowV As DataRowView)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>核查信息库 oWj8RowV 的用户组及用户 cYhName / cAccessMm（启动时对每个 wj8 行执行）</summary>
    Public Sub z_CreaYhz1(ByVal oWj8RowV As DataRowView, ByVal cYhName As String, ByVal cAccessMm As String)
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' 在 oPanel 中为 shaWJ8_v 的每个信息库建立名称标签（"MFormXxkList_" &amp; 序号，从 1 起），
    ''' 并在 shaXxkFlCMStrip 中按同样顺序建立菜单项。
    ''' </summary>
    Public Sub z_ShowXxkNames(ByVal oPanel As Panel)
        Dim nIndex As Integer = 0, nTop As Integer = 20
        For Each oCtrl As Control In New ArrayList(oPanel.Controls)
            If oCtrl.Name.StartsWith("MFormXxkList_", StringComparison.CurrentCultureIgnoreCase) Then
                oPanel.Controls.Remove(oCtrl) : oCtrl.Dispose()
            End If
        Next
        shaXxkFlCMStrip.Items.Clear()
        If modGloba2.shaWJ8_v Is Nothing Then Exit Sub

        For Each oWj8RowV As DataRowView In modGloba2.shaWJ8_v
            nIndex += 1
            Dim cXxkmc As String = oWj8RowV("xxkmc").ToString.Trim
            Dim oLabel As New cjLabel_a
            oLabel.Name = "MFormXxkList_" & nIndex.ToString
            oLabel.Label1.Text = cXxkmc
            oLabel.Label1.Font = New Font(claPubunit.cjFontType, claPubunit.cjFontSize + 3)
            oLabel.Location = New Point(30, nTop)
            AddHandler oLabel.Click, AddressOf z_XxkLabelClick
            oPanel.Controls.Add(oLabel)
            oLabel.BringToFront()
            nTop += oLabel.Height + 12

            Dim oItem As New ToolStripMenuItem(cXxkmc)
            oItem.Name = "Xxk_" & oWj8RowV("xxkbh").ToString
            shaXxkFlCMStrip.Items.Add(oItem)
        Next
    End Sub

    '点击信息库名称：未连接的（调用时连接）先连接，再显示其数据表菜单
    Private Sub z_XxkLabelClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim oLabel As cjLabel_a = CType(sender, cjLabel_a)
        Dim nTabLoc As Integer = CInt(Val(oLabel.Name.Substring("MFormXxkList_".Length)))
        Dim oItem As ToolStripMenuItem = CType(shaXxkFlCMStrip.Items(nTabLoc - 1), ToolStripMenuItem)
        Dim oStrip As claXmFlCMStrip = TryCast(oItem.DropDown, claXmFlCMStrip)
        If oStrip Is Nothing Then oStrip = My.Forms.MainMdiForm.z_AddXmFlLink(oLabel, 1)
        If oStrip IsNot Nothing Then oStrip.Show(oLabel, New Point(0, oLabel.Height))
    End Sub

    ''' <summary>生成‘数据管理器’（M1WJGLQ、TD1WJGLQ）的检索记录下拉菜单：最近的检索条件，Name 为 UniqueKey</summary>
    Public Sub CreaJsjlStrip()
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        oMain.M1WJGLQ.DropDownItems.Clear()
        oMain.TD1WJGLQ.DropDownItems.Clear()
        Dim oTable As DataTable = claDatumBusi.GetJlTable("SearRecno", _
                "Select uniquekey, jsfwms, jstjms From SearRecno Order By creadate Desc")
        If oTable Is Nothing Then Exit Sub
        For Each oRow As DataRow In oTable.Rows
            z_AddJsjlItem(oRow("uniquekey").ToString.Trim, oRow("jsfwms").ToString, oRow("jstjms").ToString, -1)
        Next
    End Sub

    '在两个下拉菜单的位置 nIndex（-1 为末尾）各加一个检索记录项
    Private Sub z_AddJsjlItem(ByVal cKey As String, ByVal cJsfwms As String, ByVal cJstjms As String, ByVal nIndex As Integer)
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        Dim cText As String = cJsfwms.Trim
        If cJstjms.Trim <> "" Then cText &= "：" & cJstjms.Trim
        If cText.Length > 60 Then cText = cText.Substring(0, 60) & "…"
        For Each oItems As ToolStripItemCollection In New ToolStripItemCollection() {oMain.M1WJGLQ.DropDownItems, oMain.TD1WJGLQ.DropDownItems}
            Dim oItem As New ToolStripMenuItem(cText)
            oItem.Name = cKey
            AddHandler oItem.Click, AddressOf z_JsjlItemClick
            If nIndex < 0 Then oItems.Add(oItem) Else oItems.Insert(nIndex, oItem)
        Next
    End Sub

    Private Sub z_JsjlItemClick(ByVal sender As Object, ByVal e As EventArgs)
        modGlobal.shaSearUnique = CType(sender, ToolStripMenuItem).Name
        OpenWjglq()
    End Sub

    ''' <summary>新的检索条件 cKey：加到检索记录菜单的最前面</summary>
    Public Sub FrashJsjlStrip(ByVal cKey As String, ByVal cJsfwms As String, ByVal cJstjms As String)
        z_AddJsjlItem(cKey, cJsfwms, cJstjms, 0)
    End Sub

    ''' <summary>已有的检索条件 cKey：移到检索记录菜单的最前面；返回其原来的位置（不在菜单中时为 -1）</summary>
    Public Function FrashJsjlStrip(ByVal cKey As String) As Integer
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        Dim nIndex As Integer = -1
        For Each oItems As ToolStripItemCollection In New ToolStripItemCollection() {oMain.M1WJGLQ.DropDownItems, oMain.TD1WJGLQ.DropDownItems}
            Dim oItem As ToolStripItem = oItems(cKey)
            If oItem Is Nothing Then Continue For
            nIndex = oItems.IndexOf(oItem)
            If nIndex > 0 Then oItems.Remove(oItem) : oItems.Insert(0, oItem)
        Next
        Return nIndex
    End Function

    ''' <summary>按 shaSearUnique 打开（或切换）数据管理器</summary>
    Public Sub OpenWjglq()
        forFileManager.Show()
        forFileManager.z_Open(modGlobal.shaSearUnique)
        forFileManager.Activate()
    End Sub

    ''' <summary>线程操作结束：在‘线程’窗口中显示 cNote；nFlag 为 0 时另以对话框提示</summary>
    Public Sub z_EndShowDia(ByVal cNote As String, ByVal nFlag As Integer)
        forThreadMdi.z_AddNote(cNote, True)
        forThreadMdi.Activate()
        If nFlag = 0 Then MessageBox.Show(cNote.Trim, forThreadMdi.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Module
