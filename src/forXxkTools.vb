'信息库工具：修复数据库、信息库属性及字段设置、删除信息库、以样板建项目
Imports System.Data.SqlServerCe
Imports SchoolAll.modXxkCMStripCrea

Public Class forXxkTools
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>修复 SQL Server Compact 数据库文件 cSdfFile；返回错误信息，成功时为 ""</summary>
    Public Shared Function z_RepareSjk_sdf(ByVal cSdfFile As String) As String
        ' Any failure, including closing the shared connection, comes back as message text naming
        ' the file instead of being thrown.
        Try
            '修复时数据库不能打开着（JL.sdf 的共用连接以后自动重新打开）
            If dllEvrerel_cj.modGlobal.zo_JLConnObj IsNot Nothing Then dllEvrerel_cj.modGlobal.zo_JLConnObj.Close()
            Using oEngine As New SqlCeEngine("Data Source=" & claDatumBusi.LocaConnPara_jh(cSdfFile))
                oEngine.Repair(Nothing, RepairOption.RecoverCorruptedRows)
            End Using
            Return ""
        Catch ex As Exception
            Return "修复数据库‘" & cSdfFile & "’有误：" & vbCrLf & ex.Message
        End Try
    End Function

    Private Sub forXxkTools_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The form works only through its tool buttons, so confirm is hidden and cancel just
        ' closes it.
        butConfirm.Visible = False
        butCancel.Text = "关闭"
        lisXxk.Items.Clear()
        If dllEvrerel_cj2.modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        ' lisXxk is filled in shaWJ8_v order. Its indexes are used directly as row indexes into
        ' shaWJ8_v, so both must keep the same order.
        For Each oWj8RowV As DataRowView In dllEvrerel_cj2.modGloba2.shaWJ8_v
            lisXxk.Items.Add(oWj8RowV("xxkmc").ToString.Trim)
        Next
    End Sub

    ''' <summary>
    ''' Holds the popup menu currently shown. Its Tag records which button opened it, and the
    ''' ItemClicked handler reads that Tag.
    ''' </summary>
    Private WithEvents zo_XmStrip As claXxkCMStrip

    ''' <summary>
    ''' One handler serves five buttons, and sender decides which tool runs.
    ''' </summary>
    Private Sub butTools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butRepair.Click, butProperty.Click, butFields.Click, butDelete.Click, butTemplate.Click
        If lisXxk.SelectedIndex < 0 Then MessageBox.Show("请选择信息库！", "提示") : Exit Sub
        Dim oWj8RowV As DataRowView = dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex)
        Dim cXxklj As String = oWj8RowV("xxklj").ToString.Trim
        ' For libraries on a web path, only the property tool goes on.
        If sender IsNot butProperty AndAlso dllEvrerel_cj.modEvrerelJudge.IsWebPath(cXxklj) Then
            MessageBox.Show("Web信息库由其网站维护，不能在本地操作！", "提示") : Exit Sub
        End If
        If sender Is butRepair Then
            ' The library's data file Slwl_wj.sdf lies directly in the library folder.
            Dim cErr As String = z_RepareSjk_sdf(cXxklj & "\Slwl_wj.sdf")
            MessageBox.Show(If(cErr = "", "修复完成！", cErr), "提示")
        ElseIf sender Is butProperty Then
            If Not z_XxkProperty(oWj8RowV) Then Exit Sub
            ' The list text is refreshed only after the property dialog returns True, because the
            ' name may have changed.
            lisXxk.Items(lisXxk.SelectedIndex) = oWj8RowV("xxkmc").ToString.Trim
            My.Forms.MainMdiForm.z_ShowXxkNew()
        ElseIf sender Is butDelete Then
            Dim oResult As DialogResult = MessageBox.Show("是：删除信息库‘" & lisXxk.Text & "’的数据库及全部附件；" & vbCrLf & _
                "否：只从信息库列表中移去（分离），不删除文件。", "删除信息库", MessageBoxButtons.YesNoCancel)
            ' Yes deletes the database and attachments, No only detaches, and Cancel does nothing.
            If oResult = DialogResult.Cancel Then Exit Sub
            Dim cErr As String = z_DeleXxk(oWj8RowV, oResult = DialogResult.Yes)
            If cErr <> "" Then MessageBox.Show(cErr, "提示") : Exit Sub
            ' The list item is removed only after success. z_DeleXxk has already removed the
            ' shaWJ8_v row, so the two stay aligned.
            lisXxk.Items.RemoveAt(lisXxk.SelectedIndex)
            My.Forms.MainMdiForm.z_ShowXxkNew()
        Else
            '选择数据表：字段设置（字段字典、添加字段），或以其为样板新建数据表
            Dim oWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV, "'998'")
            If oWj5View Is Nothing Then MessageBox.Show("读取信息库的数据表有误！", "提示") : Exit Sub
            zo_XmStrip = New claXxkCMStrip(0, Me.Font.Size)
            zo_XmStrip.Tag = sender
            For Each oWj5RowV As DataRowView In oWj5View
                Dim oItem As New ToolStripMenuItem(oWj5RowV("bxm").ToString.Trim)
                ' Each menu item shows the table name (bxm) and carries the table code (bmc) in
                ' Name. The click handlers read the code from Name.
                oItem.Name = oWj5RowV("bmc").ToString.Trim
                If sender Is butFields Then
                    oItem.DropDownItems.Add("字段字典…").Name = "Zdzd"
                    oItem.DropDownItems.Add("添加字段…").Name = "AddZd"
                    ' In field mode each table gets two sub-items whose Names choose the action.
                    ' DropDownItemClicked is raised on the table item, so the handler's sender is
                    ' that item and gives the table code.
                    AddHandler oItem.DropDownItemClicked, AddressOf z_ZdItemClicked
                End If
                zo_XmStrip.Items.Add(oItem)
            Next
            Dim oBut As Control = CType(sender, Control)
            ' The menu opens just below the clicked button.
            zo_XmStrip.Show(oBut, New Point(0, oBut.Height))
        End If
    End Sub

    '以选中的数据表为样板新建数据表
    Private Sub zo_XmStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles zo_XmStrip.ItemClicked
        ' Clicks on table items in field mode also reach this handler and are ignored here, since
        ' only the template menu acts on a top-level click.
        If zo_XmStrip.Tag IsNot butTemplate Then Exit Sub
        zo_XmStrip.Close()
        Dim cBxm As String = InputBox("新数据表的名称：", "以‘" & e.ClickedItem.Text & "’为样板建数据表").Trim
        ' Cancel or blank input creates nothing.
        If cBxm = "" Then Exit Sub
        Dim cErr As String = z_NewXm(dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex), e.ClickedItem.Name, cBxm)
        If cErr <> "" Then MessageBox.Show(cErr, "提示") : Exit Sub
        My.Forms.MainMdiForm.z_ShowXxkNew()
    End Sub

    Private Sub z_ZdItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        zo_XmStrip.Close()
        Dim oWj8RowV As DataRowView = dllEvrerel_cj2.modGloba2.shaWJ8_v(lisXxk.SelectedIndex)
        Dim cBmc As String = CType(sender, ToolStripMenuItem).Name
        Dim oWj1bView As DataView = claDatumBusi.GetWj1bView("wj1b", oWj8RowV, "Select * From wj1b Order By sx_sx", "")
        If oWj1bView Is Nothing Then MessageBox.Show("读取字段设置有误！", "提示") : Exit Sub
        ' Filtering into a new table keeps only this table's fields, ordered by sx_sx.
        ' AcceptChanges then makes GetChanges report only the edits made in the dialog.
        Dim oWj1b As DataTable = New DataView(oWj1bView.Table, "bmc='" & cBmc & "'", "sx_sx", DataViewRowState.CurrentRows).ToTable
        oWj1b.AcceptChanges() : oWj1bView = oWj1b.DefaultView
        If e.ClickedItem.Name = "Zdzd" Then
            Dim ofWj1bEdit As New forWj1bEdit_a(oWj1bView)
            If ofWj1bEdit.ShowDialog() <> DialogResult.OK Then Exit Sub
            '保存改动的候选值（sx_bz）
            Dim oChanged As DataTable = oWj1bView.Table.GetChanges(DataRowState.Modified)
            If oChanged Is Nothing Then Exit Sub
            For Each oRow As DataRow In oChanged.Rows
                ' Only modified rows are written, and only their sx_bz, matched by uniquekey with
                ' single quotes doubled.
                claDatumBusi.ChangeTable(oWj8RowV, "Update wj1b Set sx_bz= ? Where uniquekey='" & oRow("uniquekey").ToString.Trim.Replace("'", "''") & "'", oRow("sx_bz").ToString)
            Next
        Else
            Dim cSxmc As String = InputBox("字段名称：", "添加字段").Trim
            If cSxmc = "" Then Exit Sub
            Dim ofWj1bEdit As New forWj1bEdit_b(cSxmc, "WJ1_C", oWj1bView)
            '字段标识：预选第一个未用的 WJ1_Cnn（只有前缀时，确定不添加）
            Dim nZd As Integer = 1
            ' Scans WJ1_C01, WJ1_C02 and so on for the first code this table does not use,
            ' stopping at 90. For example, with 01 and 02 used, nZd becomes 3 and item index 2 is
            ' preselected when the dialog loads.
            Do While nZd < 90 AndAlso oWj1bView.Table.Select("sx_zd='WJ1_C" & nZd.ToString("00") & "'").Length > 0 : nZd += 1 : Loop
            AddHandler ofWj1bEdit.Load, Sub() ofWj1bEdit.CjComboBox1.SelectedIndex = nZd - 1
            If ofWj1bEdit.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' The field code passed on is the one chosen in the dialog (zc_zdmc), not the
            ' preselected one.
            Dim cErr As String = z_AddZd(oWj8RowV, cBmc, cSxmc, ofWj1bEdit.zc_zdmc)
            If cErr <> "" Then MessageBox.Show(cErr, "提示")
        End If
    End Sub

    ''' <summary>信息库属性（forWj6Edit）：名称、对数据表及分类的称呼、访问用户及密码；有改动时返回 True</summary>
    Private Function z_XxkProperty(ByVal oWj8RowV As DataRowView) As Boolean
        Dim oWj6RowV As DataRowView = claDatumBusi.GetWj6RowV(oWj8RowV)
        If oWj6RowV Is Nothing Then MessageBox.Show("连接信息库有误！", "提示") : Return False
        ' wj8 in JL.sdf is keyed by xxkbh, and this Where clause serves every read and update
        ' below.
        Dim cWhere As String = " Where xxkbh=" & CInt(oWj8RowV("xxkbh")).ToString
        Dim cYhName As String = claDatumBusi.GetJlScalar("Select YhName From wj8" & cWhere).ToString.Trim
        Dim cXxkMm As String = claDatumBusi.GetJlScalar("Select AccessMm From wj8" & cWhere).ToString.Trim
        Dim ofWj6Edit As New forWj6Edit(oWj6RowV, 0, oWj8RowV("xxklj").ToString.Trim, cYhName, cXxkMm)
        If ofWj6Edit.ShowDialog() <> DialogResult.OK Then Return False
        ' zc_Wj6Change is appended directly after "Update wj6 Set", so it has to start with a
        ' space followed by column assignments.
        If ofWj6Edit.zc_Wj6Change <> "" Then claDatumBusi.ChangeTable(oWj8RowV, "Update wj6 Set" & ofWj6Edit.zc_Wj6Change)
        Dim cXxkmc As String = ofWj6Edit.texXxkmc.Text.Trim
        If cXxkmc <> oWj8RowV("xxkmc").ToString.Trim Then
            claDatumBusi.ChangeJlTable("Update wj8 Set xxkmc= ?" & cWhere, cXxkmc)
            ' A changed name is written both to JL.sdf and to the in-memory row, so the list can
            ' show it.
            oWj8RowV.Row("xxkmc") = cXxkmc
        End If
        '访问用户及密码：下次启动时加到信息库的用户中（z_CreaYhz1）
        If ofWj6Edit.texYhName.Text.Trim <> cYhName OrElse ofWj6Edit.texXxkMm.Text.Trim <> cXxkMm Then
            ' Both the user name and the password are written when either of them changed.
            claDatumBusi.ChangeJlTable("Update wj8 Set YhName= ?" & cWhere, ofWj6Edit.texYhName.Text.Trim)
            claDatumBusi.ChangeJlTable("Update wj8 Set AccessMm= ?" & cWhere, ofWj6Edit.texXxkMm.Text.Trim)
        End If
        ' Accepts the in-memory edit so the row is not left pending.
        oWj8RowV.Row.AcceptChanges()
        ' Returns True whenever the dialog closed with OK, whether or not any value differed.
        Return True
    End Function

    ''' <summary>删除信息库 oWj8RowV（lDeleFiles 为 False 时只分离：不删除其文件），并从 wj8 中去掉；返回错误信息，成功时为 ""</summary>
    Public Shared Function z_DeleXxk(ByVal oWj8RowV As DataRowView, ByVal lDeleFiles As Boolean) As String
        ' The number is read first because the row is deleted further down but the number is still
        ' needed.
        Dim nXxkbh As Integer = CInt(oWj8RowV("xxkbh"))
        Dim cErr As String = claDatumBusi.DetachXxk(oWj8RowV)
        ' The library is detached in both cases. With lDeleFiles, the result of DeleteXxk decides
        ' whether the call goes on.
        If lDeleFiles Then cErr = claDatumBusi.DeleteXxk(oWj8RowV)
        If cErr <> "" Then Return cErr
        ' A count of zero or less means no wj8 row was removed.
        If claDatumBusi.ChangeJlTable("Delete From Wj8 Where xxkbh=" & nXxkbh.ToString) <= 0 Then Return "从 wj8 中删除有误！"
        claDatumBusi.DeleTb_sq(nXxkbh)
        oWj8RowV.Row.Delete()
        ' Delete followed by AcceptChanges removes the row from shaWJ8_v at once, which shifts the
        ' row indexes that callers use.
        oWj8RowV.Row.Table.AcceptChanges()
        ' Deleting the current library leaves no current library (0).
        If dllEvrerel_cj2.claPubuni2.CurXxkbh = nXxkbh Then dllEvrerel_cj2.claPubuni2.CurXxkbh = 0
        Return ""
    End Function

    ''' <summary>以信息库 oWj8RowV 的数据表 cBmc_mod 为样板，新建数据表 cBxm（代码为已有数字代码中最大的加 1）；返回错误信息</summary>
    Public Shared Function z_NewXm(ByVal oWj8RowV As DataRowView, ByVal cBmc_mod As String, ByVal cBxm As String) As String
        Dim oWj5View As DataView = claDatumBusi.GetWj5View(oWj8RowV)
        If oWj5View Is Nothing Then Return "读取信息库的数据表有误！"
        Dim lisBmc As New List(Of String), nMax As Integer = 0, nSx As Integer = 0
        For Each oWj5RowV As DataRowView In oWj5View
            Dim cBmc As String = oWj5RowV("bmc").ToString.Trim
            lisBmc.Add(cBmc)
            nSx = Math.Max(nSx, CInt(Val(oWj5RowV("xmsx").ToString)))
            ' The highest xmsx places the new table last. Codes 997–999 are left out of the
            ' numeric maximum, and Val counts non-numeric codes as 0.
            If cBmc <> "997" AndAlso cBmc <> "998" AndAlso cBmc <> "999" Then nMax = Math.Max(nMax, CInt(Val(cBmc)))
        Next
        Dim cBmc_new As String
        Do
            ' Takes the next three-digit code that is not in use. For example, codes 001, 002 and
            ' 998 give 003.
            nMax += 1 : cBmc_new = nMax.ToString("000")
        Loop While lisBmc.Contains(cBmc_new)
        Dim cKey As String = dllEvrerel_cj.modUniqueId.UniqueStr()
        Dim cWhere As String = " Where bkey='" & cKey & "'"
        ' The row is inserted under a fresh unique key, and bmc and bxm are then set by
        ' parameterized updates that find the row by that key. Each parameter belongs to the
        ' command at the same index.
        Dim cErr As String = claDatumBusi.ChangeTable(oWj8RowV, _
            New String() {"Insert Into wj5 (bkey, bmc_c, xmsx, ckpl, bzgd, bzx, bylms) Values (?, '', " & (nSx + 1).ToString & ", 0, 0, 0, 0)", _
                          "Update wj5 Set bmc= ?" & cWhere, "Update wj5 Set bxm= ?" & cWhere}, _
            New String() {cKey, cBmc_new, cBxm}, dllEvrerel_cj.Enums.DatumOperDetail.datum_change_)
        If cErr <> "" Then Return cErr
        ' Copies the template table into the new code and returns that step's error text.
        Return claDatumBusi.CopyXmTb(oWj8RowV, CInt(oWj8RowV("xxkbh")), cBmc_mod, cBmc_new)
    End Function

    ''' <summary>在信息库 oWj8RowV 的数据表 cBmc 中添加字段 cSxZd（名称 cSxmc）：字段定义（wj1b）及记录表的栏目；返回错误信息</summary>
    Public Shared Function z_AddZd(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cSxmc As String, ByVal cSxZd As String) As String
        ' WJ1_C fields get length 50 and others 0. The length goes both into the wj1b row and into
        ' the column type.
        Dim nLen As Integer = If(cSxZd.StartsWith("WJ1_C", StringComparison.OrdinalIgnoreCase), 50, 0)
        Dim oSx As Object = claDatumBusi.GetXxkTable("wj1b", oWj8RowV, "Select bmc, sx_sx From wj1b").Compute("Max(sx_sx)", "bmc='" & cBmc & "'")
        ' The new field sorts after this table's last field. When the table has no fields, Compute
        ' gives DBNull, so nSx is 1.
        Dim nSx As Double = If(oSx Is DBNull.Value, 0, CDbl(oSx)) + 1
        Dim cKey As String = dllEvrerel_cj.modUniqueId.UniqueStr()
        Dim cWhere As String = " Where uniquekey='" & cKey & "'"
        Dim cErr As String = claDatumBusi.ChangeTable(oWj8RowV, _
            New String() {"Insert Into wj1b (uniquekey, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) Values (?, " & nLen.ToString & ", 100, " & nSx.ToString & ", '', 0, 0)", _
                          "Update wj1b Set bmc= ?" & cWhere, "Update wj1b Set sx_zd= ?" & cWhere, "Update wj1b Set sx_mc= ?" & cWhere}, _
            New String() {cKey, cBmc, cSxZd, cSxmc}, dllEvrerel_cj.Enums.DatumOperDetail.datum_change_)
        If cErr <> "" Then Return cErr
        ' ChangeTable's -1001 is treated as failure of the ALTER TABLE.
        If claDatumBusi.ChangeTable(oWj8RowV, "ALTER TABLE wj1_" & cBmc & " ADD " & cSxZd & " " & dllEvrerel_cj.DataBase.z_SqlType(cSxZd, nLen)) = -1001 Then
            Return "记录表 wj1_" & cBmc & " 添加栏目 " & cSxZd & " 有误！"
        End If
        Return ""
    End Function
End Class
