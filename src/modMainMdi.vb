'主界面（MainMdiForm）的数据集、信息库名称标签、检索记录菜单及数据管理器的打开
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports System.Data.SqlServerCe
Imports SchoolAll.modXxkCMStripCrea

Public Module modMainMdi

    Private Const con_DataConllSet As String = "DataConll.txt"  '程序文件夹中的设置：第一个非空行为当前数据集的文件夹
    Private Const con_DataConllDef As String = "默认数据集"       '没有设置时，数据集为程序文件夹下的这个文件夹

    ''' <summary>
    ''' 确定当前‘数据集’（含 JL.sdf 的文件夹）：设置 shaDataConllPath、shaDataConllName。
    ''' 数据集的文件夹由程序文件夹中的 DataConll.txt 指定，没有时为程序文件夹下的‘默认数据集’。
    ''' 缺少的 JL.sdf、数据集内的缺省信息库及样板信息库（model_sdf）由程序文件夹中的脚本建成（同安装程序）。
    ''' 建立不成时返回 False。
    ''' </summary>
    Public Function GetDataConll() As Boolean
        Dim cSetFile As String = shaDefaultPath & "\" & con_DataConllSet
        Dim cPath As String = ""
        If IO.File.Exists(cSetFile) Then
            ' The first non-blank line of the settings file, trimmed, is taken as the data-set
            ' folder.
            For Each cLine As String In IO.File.ReadAllLines(cSetFile, System.Text.Encoding.UTF8)
                If cLine.Trim <> "" Then cPath = cLine.Trim : Exit For
            Next
        End If
        If cPath = "" Then cPath = shaDefaultPath & "\" & con_DataConllDef
        ' Trailing separators are trimmed so later "\" joins and the name taken from the last
        ' segment work. "X\Data\" becomes "X\Data", with the name "Data".
        cPath = cPath.TrimEnd("\"c, "/"c)

        Dim cModPath As String = modGloba2.Model_Path(Enums.SjkTYpe.Xxk)
        Try
            '样板信息库：_ModXxk 由其脚本建成，其余由 _ModXxk 的脚本加上自己的脚本建成
            If IO.Directory.Exists(cModPath) Then
                ' Each folder under the model path gets its Slwl_wj.sdf built from scripts if it
                ' is missing.
                For Each cDir As String In IO.Directory.GetDirectories(cModPath)
                    Dim cName As String = cDir.Substring(cDir.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                    z_CreaXxkSdf(cModPath & "\" & cName & "\Slwl_wj.sdf", cModPath, cName)
                Next
            End If
            Dim cJlFile As String = cPath & "\JL.sdf"
            ' JL.sdf is built from JL.sql in the program folder only when absent.
            If Not IO.File.Exists(cJlFile) Then z_CreaSdf(cJlFile, New String() {shaDefaultPath & "\JL.sql"})
            '附件样板（modLjwjManager.z_GetFjybPath）
            If Not IO.Directory.Exists(cPath & "\_Fjyb") Then FileSysOperation(shaDefaultPath & "\_Fjyb", cPath & "\_Fjyb", Enums.DatumOperDetail.Copy_FileFolder_24, False)
            IO.Directory.CreateDirectory(cPath & "\Temp")      '下载、打包等的临时文件夹
            ' The website list is copied only if the data set lacks it and the program folder has
            ' one.
            If Not IO.File.Exists(cPath & "\XxkWz.txt") AndAlso IO.File.Exists(shaDefaultPath & "\XxkWz.txt") Then IO.File.Copy(shaDefaultPath & "\XxkWz.txt", cPath & "\XxkWz.txt")   '信息库网站列表
            '数据集内的缺省信息库（wj8.xxklj 为 "<Sjjlj>\样板名"）
            Dim oWj8Table As DataTable = DatumDea_s.GetTable(cJlFile, "Select xxklj From wj8", "wj8")
            If oWj8Table IsNot Nothing Then
                For Each oRow As DataRow In oWj8Table.Rows
                    Dim cXxklj As String = oRow("xxklj").ToString.Trim
                    ' Only entries with the "<Sjjlj>\" prefix live inside the data set. The text
                    ' after the prefix is both the subfolder and the model name.
                    If cXxklj.StartsWith("<Sjjlj>\") Then
                        Dim cName As String = cXxklj.Substring("<Sjjlj>\".Length)
                        z_CreaXxkSdf(cPath & "\" & cName & "\Slwl_wj.sdf", cModPath, cName)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("建立数据集‘" & cPath & "’有误！" & vbCrLf & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On any failure, False is returned before shaDataConllPath is assigned, so the
            ' previous data set stays current.
            Return False
        End Try

        '换了数据集时，JL.sdf 的共用连接重建
        If zo_JLConnObj IsNot Nothing AndAlso shaDataConllPath <> cPath Then zo_JLConnObj.Close() : zo_JLConnObj = Nothing
        shaDataConllPath = cPath
        shaDataConllName = cPath.Substring(cPath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        Return True
    End Function

    '缺少信息库 cSdfFile 而有样板 cName 的脚本时，由 _ModXxk 的脚本（及样板自己的脚本）建成
    Private Sub z_CreaXxkSdf(ByVal cSdfFile As String, ByVal cModPath As String, ByVal cName As String)
        Dim cScript As String = cModPath & "\" & cName & "\Slwl_wj.sql"
        ' An existing database is never rebuilt, and a model without its own script is skipped.
        If IO.File.Exists(cSdfFile) OrElse Not IO.File.Exists(cScript) Then Exit Sub
        If cName = "_ModXxk" Then
            ' _ModXxk is built from its own script alone. Other models run the _ModXxk script
            ' first and then their own, so their statements follow the base ones.
            z_CreaSdf(cSdfFile, New String() {cScript})
        Else
            z_CreaSdf(cSdfFile, New String() {cModPath & "\_ModXxk\Slwl_wj.sql", cScript})
        End If
    End Sub

    ''' <summary>
    ''' 新建数据库 cSdfFile，依次执行脚本 aScripts（UTF-8；语句以行末的 ";" 结束，可跨行；语句外以 "--" 开头的行为注释）。
    ''' 出错时删除该文件并抛出异常。
    ''' </summary>
    Private Sub z_CreaSdf(ByVal cSdfFile As String, ByVal aScripts() As String)
        Dim cConnStr As String = "Data Source=" & cSdfFile
        ' The target folder is created first. CreateDatabase then makes the empty file.
        IO.Directory.CreateDirectory(cSdfFile.Substring(0, cSdfFile.LastIndexOfAny(New Char() {"\"c, "/"c})))
        Using oEngine As New SqlCeEngine(cConnStr)
            oEngine.CreateDatabase()
        End Using
        Try
            Using oConn As New SqlCeConnection(cConnStr)
                oConn.Open()
                For Each cScript As String In aScripts
                    Dim oSql As New System.Text.StringBuilder
                    For Each cLine As String In IO.File.ReadAllLines(cScript, System.Text.Encoding.UTF8)
                        ' Blank lines and "--" lines are skipped only between statements. Inside a
                        ' statement they are kept.
                        If oSql.Length = 0 AndAlso (cLine.Trim = "" OrElse cLine.TrimStart.StartsWith("--")) Then Continue For
                        ' The lines of a multi-line statement are joined with CRLF.
                        If oSql.Length > 0 Then oSql.Append(vbCrLf)
                        If Not cLine.TrimEnd.EndsWith(";") Then oSql.Append(cLine) : Continue For
                        ' The terminating ";" is stripped and the accumulated text runs as one
                        ' command. Text after the last ";" is never executed.
                        oSql.Append(cLine.TrimEnd.TrimEnd(";"c))
                        Using oComm As New SqlCeCommand(oSql.ToString, oConn)
                            oComm.ExecuteNonQuery()
                        End Using
                        oSql.Length = 0
                    Next
                Next
            End Using
        Catch
            ' The half-built file is deleted, so the File.Exists check in z_CreaXxkSdf does not
            ' treat it as finished and the next attempt starts again.
            IO.File.Delete(cSdfFile)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 核查并升级信息库 oWj8RowV 的数据结构（启动时对每个 wj8 行执行）：
    ''' 旧版信息库的记录表（wj1_bmc）没有子记录所属的栏目 bmc_p、rqsj_p 时加上。网络信息库由其网站维护。
    ''' </summary>
    Public Sub AddBmc_p(ByVal oWj8RowV As DataRowView)
        If IsWebPath(oWj8RowV("xxklj")) Then Exit Sub
        Dim oWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV)
        If oWj5View Is Nothing Then Exit Sub
        For Each oWj5RowV As DataRowView In oWj5View
            Dim cTbName As String = "wj1_" & oWj5RowV("bmc").ToString.Trim
            Dim oTable As DataTable = claDatumBusi.GetXxkTable(cTbName, oWj8RowV, "Select * From " & cTbName & " Where 1=2")
            If oTable Is Nothing Then Continue For   '没有记录表（如‘书签’998，在 JL.sdf 中）
            ' Each missing column is added by its own statement, so a table missing only one
            ' column gets only that one.
            If Not oTable.Columns.Contains("bmc_p") Then claDatumBusi.ChangeTb_NoBack(oWj8RowV, "ALTER TABLE " & cTbName & " ADD bmc_p nvarchar(10)")
            If Not oTable.Columns.Contains("rqsj_p") Then claDatumBusi.ChangeTb_NoBack(oWj8RowV, "ALTER TABLE " & cTbName & " ADD rqsj_p nvarchar(50)")
        Next
    End Sub

    ''' <summary>
    ''' 核查信息库 oWj8RowV 的用户组及用户（启动时对每个 wj8 行执行；此时 oWj8RowV 为内部用户）：
    ''' 内部用户的用户组不在 YhzCode 中时加上；wj8 登记的用户 cYhName（密码 cAccessMm）不在 YhCode 中时，
    ''' 作为该用户组的用户加上。网络信息库的用户由其网站管理。
    ''' </summary>
    Public Sub z_CreaYhz1(ByVal oWj8RowV As DataRowView, ByVal cYhName As String, ByVal cAccessMm As String)
        If IsWebPath(oWj8RowV("xxklj")) Then Exit Sub
        Dim cGroupId As String = claDatumBusi.GetGroupId(oWj8RowV)
        ' Without a group id there is nothing to register, and no user is added.
        If cGroupId Is Nothing OrElse cGroupId.Trim = "" Then Exit Sub
        cGroupId = cGroupId.Trim
        Dim oYhzTable As DataTable = claDatumBusi.GetXxkTable("YhzCode", oWj8RowV, "Select GroupId From YhzCode")
        Dim oYhTable As DataTable = claDatumBusi.GetXxkTable("YhCode", oWj8RowV, "Select Yhname From YhCode")
        If oYhzTable Is Nothing OrElse oYhTable Is Nothing Then Exit Sub

        Dim lisSql As New List(Of String), lisPara As New List(Of String)
        ' Existing group ids and user names are compared after trimming.
        If Not oYhzTable.Rows.Cast(Of DataRow).Any(Function(o) o("GroupId").ToString.Trim = cGroupId) Then
            lisSql.Add("Insert Into YhzCode (GroupId) Values (?)") : lisPara.Add(cGroupId)
        End If
        If cYhName <> "" AndAlso Not oYhTable.Rows.Cast(Of DataRow).Any(Function(o) o("Yhname").ToString.Trim = cYhName) Then
            '新行先以 IsForbid_i = -1 标记，逐项填入后启用（每条命令一个参数）
            lisSql.Add("Insert Into YhCode (Yhname, Yhcan_i, IsForbid_i) Values (?, 1, -1)") : lisPara.Add(cYhName)
            lisSql.Add("Update YhCode Set AccessMm=? Where IsForbid_i=-1") : lisPara.Add(cAccessMm)
            lisSql.Add("Update YhCode Set GroupId=? Where IsForbid_i=-1") : lisPara.Add(cGroupId)
            lisSql.Add("Update YhCode Set IsForbid_i=0 Where IsForbid_i=-1") : lisPara.Add("--NO--NO")
        End If
        If lisSql.Count > 0 Then
            ' All commands go in one ChangeTable call, in list order, which the -1 marker steps
            ' depend on.
            claDatumBusi.ChangeTable(oWj8RowV, lisSql.ToArray, lisPara.ToArray, Enums.DatumOperDetail.datum_changeNoBack_)
        End If
    End Sub

    ''' <summary>
    ''' 在 oPanel 中为 shaWJ8_v 的每个信息库建立名称标签（"MFormXxkList_" &amp; 序号，从 1 起），
    ''' 并在 shaXxkFlCMStrip 中按同样顺序建立菜单项。
    ''' </summary>
    Public Sub z_ShowXxkNames(ByVal oPanel As Panel)
        Dim nIndex As Integer = 0, nTop As Integer = 20
        ' The controls are copied into an ArrayList because removing from oPanel.Controls while
        ' enumerating it would break the loop.
        For Each oCtrl As Control In New ArrayList(oPanel.Controls)
            If oCtrl.Name.StartsWith("MFormXxkList_", StringComparison.CurrentCultureIgnoreCase) Then
                oPanel.Controls.Remove(oCtrl) : oCtrl.Dispose()
            End If
        Next
        '开着的数据表菜单先关上：其菜单项去掉后，Mono 再绘制它时出错
        For Each oItem As ToolStripMenuItem In shaXxkFlCMStrip.Items : oItem.HideDropDown() : Next
        shaXxkFlCMStrip.Items.Clear()
        If modGloba2.shaWJ8_v Is Nothing Then Exit Sub

        ' Labels and menu items are created in the same order, so label n corresponds to menu item
        ' n-1. z_XxkLabelClick and z_ChecAutoConn rely on this.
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
            ' Labels are stacked from y 20 downwards, each 12 px below the previous one.
            nTop += oLabel.Height + 12

            Dim oItem As New ToolStripMenuItem(cXxkmc)
            oItem.Name = "Xxk_" & oWj8RowV("xxkbh").ToString
            shaXxkFlCMStrip.Items.Add(oItem)
        Next
    End Sub

    '点击信息库名称：未连接的（调用时连接）先连接，再显示其数据表菜单
    Private Sub z_XxkLabelClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim oLabel As cjLabel_a = CType(sender, cjLabel_a)
        ' Example: "MFormXxkList_3" gives 3, which selects menu item index 2.
        Dim nTabLoc As Integer = CInt(Val(oLabel.Name.Substring("MFormXxkList_".Length)))
        Dim oItem As ToolStripMenuItem = CType(shaXxkFlCMStrip.Items(nTabLoc - 1), ToolStripMenuItem)
        ' A connected database's item carries a claXmFlCMStrip as its DropDown. Otherwise
        ' z_AddXmFlLink connects the database and supplies one.
        Dim oStrip As claXmFlCMStrip = TryCast(oItem.DropDown, claXmFlCMStrip)
        If oStrip Is Nothing Then oStrip = My.Forms.MainMdiForm.z_AddXmFlLink(oLabel, 1)
        ' The menu opens directly below the label.
        If oStrip IsNot Nothing Then oStrip.Show(oLabel, New Point(0, oLabel.Height))
    End Sub

    ''' <summary>生成‘数据管理器’（M1WJGLQ、TD1WJGLQ）的检索记录下拉菜单：最近的检索条件，Name 为 UniqueKey</summary>
    Public Sub CreaJsjlStrip()
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        oMain.M1WJGLQ.DropDownItems.Clear()
        oMain.TD1WJGLQ.DropDownItems.Clear()
        ' Sorted newest first. Appending with index -1 below keeps that order in the menus.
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
        ' Long texts are cut to 60 characters and an ellipsis is added.
        If cText.Length > 60 Then cText = cText.Substring(0, 60) & "…"
        ' A separate item object is made for each menu, because a ToolStripItem can belong to only
        ' one collection.
        For Each oItems As ToolStripItemCollection In New ToolStripItemCollection() {oMain.M1WJGLQ.DropDownItems, oMain.TD1WJGLQ.DropDownItems}
            Dim oItem As New ToolStripMenuItem(cText)
            oItem.Name = cKey
            AddHandler oItem.Click, AddressOf z_JsjlItemClick
            If nIndex < 0 Then oItems.Add(oItem) Else oItems.Insert(nIndex, oItem)
        Next
    End Sub

    Private Sub z_JsjlItemClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The item's Name holds the search's UniqueKey. OpenWjglq reads it back from
        ' shaSearUnique.
        modGlobal.shaSearUnique = CType(sender, ToolStripMenuItem).Name
        OpenWjglq()
    End Sub

    ''' <summary>新的检索条件 cKey：加到检索记录菜单的最前面</summary>
    Public Sub FrashJsjlStrip(ByVal cKey As String, ByVal cJsfwms As String, ByVal cJstjms As String)
        ' The new search is inserted at position 0 in both menus.
        z_AddJsjlItem(cKey, cJsfwms, cJstjms, 0)
    End Sub

    ''' <summary>已有的检索条件 cKey：移到检索记录菜单的最前面；返回其原来的位置（不在菜单中时为 -1）</summary>
    Public Function FrashJsjlStrip(ByVal cKey As String) As Integer
        Dim oMain As MainMdiForm = My.Forms.MainMdiForm
        Dim nIndex As Integer = -1
        For Each oItems As ToolStripItemCollection In New ToolStripItemCollection() {oMain.M1WJGLQ.DropDownItems, oMain.TD1WJGLQ.DropDownItems}
            ' The string indexer finds the item by its Name, which is the UniqueKey.
            Dim oItem As ToolStripItem = oItems(cKey)
            If oItem Is Nothing Then Continue For
            nIndex = oItems.IndexOf(oItem)
            ' An item already at position 0 stays where it is. The index returned is the one from
            ' the last menu that contains the key; an item found at position 3 is moved to the top
            ' and 3 is returned.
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
        ' Only flag 0 adds a message box. With any other value, such as the 1 used by the
        ' attachment routines, the note appears only in the thread window.
        If nFlag = 0 Then MessageBox.Show(cNote.Trim, forThreadMdi.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Module
