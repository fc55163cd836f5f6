'数据检索：设置检索范围与条件，保存为检索记录（SearRecno、SCondi）；由主界面打开时在数据管理器中显示结果
Imports dllEvrerel_cj
Imports dllEvrerel_cj2

Public Class forSearchFile
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Set when an existing record is loaded and replaced by the new row on confirm.
    ''' </summary>
    Public zo_SearRow As DataRow = Nothing          '检索条件记录
    Public zo_SCondiView As DataView = Nothing      '检索条件
    Public zo_SCondiVie_c As DataView = Nothing     '子表的检索条件
    ''' <summary>
    ''' "--NO" asks for a new search.
    ''' </summary>
    Private zc_UniqueKey As String
    Private zn_Xxkbh As Integer, zc_Bmc As String, zc_Wjfl As String
    ''' <summary>
    ''' Any value other than 0 only saves the record without opening the data manager.
    ''' </summary>
    Private zn_Flag As Integer = 1                  '0 由主界面打开：确定后在数据管理器中显示结果
    ''' <summary>
    ''' Empty when the table has no child table, or when the child table cannot be queried.
    ''' </summary>
    Private zc_Bmc_c As String = ""                 '子项目
    Private zo_Wj1bView As DataView = Nothing, zo_Wj1bVie_c As DataView = Nothing
    ''' <summary>
    ''' One list for the table and one for its child table, each with con_TjRows rows.
    ''' </summary>
    Private za_TjRows As New List(Of claTjRow), za_TjRows_c As New List(Of claTjRow)
    Private Const con_TjRows As Integer = 5         '每组条件的行数
    ''' <summary>
    ''' Created once and reused, only to build the scope description.
    ''' </summary>
    Private zo_TmpRow As DataRow = Nothing          '显示检索范围用
    ''' <summary>
    ''' Read from the database on first use and cloned for each condition set.
    ''' </summary>
    Private zo_SCondiTable As DataTable = Nothing   'SCondi 的结构

    ''' <summary>新的检索（nFlag 为打开方式，0 由主界面）</summary>
    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' Chains with "--NO" so the record is treated as a new search.
        Me.New("--NO", nXxkbh, cBmc, cWjfl)
        zn_Flag = nFlag
    End Sub

    ''' <summary>修改检索记录 cUniqueKey（"--NO" 为新的检索）</summary>
    Public Sub New(ByVal cUniqueKey As String, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        InitializeComponent()
        zc_UniqueKey = cUniqueKey : zn_Xxkbh = nXxkbh : zc_Bmc = cBmc : zc_Wjfl = cWjfl
    End Sub

    Private Sub forSearchFile_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Passes zo_SearRow and zo_SCondiView for it to fill. Its return value is the child
        ' table's conditions.
        zo_SCondiVie_c = claDatumBusi.GetSearRecnoRow(zc_UniqueKey, zo_SearRow, zo_SCondiView, zn_Xxkbh, zc_Bmc, zc_Wjfl, 0)
        If zo_SearRow IsNot Nothing Then
            labJsfw.Text = "检索范围：" & zo_SearRow("jsfwms").ToString.Trim
            texJstj.Text = zo_SearRow("jstjms").ToString.Trim
            ' A loaded record's own scope replaces the one given to the constructor.
            zn_Xxkbh = CInt(Val(zo_SearRow("xxkbh").ToString))
            zc_Bmc = zo_SearRow("bmc").ToString.Trim : zc_Wjfl = zo_SearRow("wjfl").ToString.Trim
        End If
        For i As Integer = 0 To con_TjRows - 1
            ' Every row of both panels calls z_ShowJstj on each change, keeping the description
            ' current.
            za_TjRows.Add(New claTjRow(panTj, i, AddressOf z_ShowJstj))
            za_TjRows_c.Add(New claTjRow(panTj_c, i, AddressOf z_ShowJstj))
        Next
        ' Copies are passed to the combo so that afterwards they can be compared with the saved
        ' scope.
        Dim nXxkbh As Integer = zn_Xxkbh, cBmc As String = zc_Bmc, cWjfl As String = zc_Wjfl
        CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, 2)
        CjXxk_FlCombo1.DelegDeliver = AddressOf z_XmFlDelegate
        z_SetFields(nXxkbh, cBmc)
        '原来的条件（检索范围未变时）
        If nXxkbh = zn_Xxkbh AndAlso cBmc = zc_Bmc Then
            ' Places the saved conditions into the table's rows and the child table's rows.
            z_PutCondi(za_TjRows, zo_SCondiView)
            z_PutCondi(za_TjRows_c, zo_SCondiVie_c)
        End If
        z_ShowJstj()
    End Sub

    '选择了检索范围：数据表改变时重新列出字段
    Private Sub z_XmFlDelegate(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String, ByVal nFlag As Integer)
        ' Ignores a scope with no library or no table chosen.
        If nXxkbh < 0 OrElse cBmc = "" Then Exit Sub
        ' Field lists are rebuilt only when the library or table changes, because z_SetFields
        ' clears every row's field and values. A class change alone keeps the entered conditions.
        If nXxkbh <> zn_Xxkbh OrElse cBmc <> zc_Bmc Then z_SetFields(nXxkbh, cBmc)
        z_ShowJstj()
    End Sub

    '检索范围的数据表（及其子项目）的字段列入各条件行
    Private Sub z_SetFields(ByVal nXxkbh As Integer, ByVal cBmc As String)
        zn_Xxkbh = nXxkbh : zc_Bmc = cBmc
        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)
        zo_Wj1bView = z_GetWj1bView(oWj8RowV, nXxkbh, cBmc)
        ' No table row is looked up when the library row is missing.
        Dim oWj5RowV As DataRowView = If(oWj8RowV Is Nothing, Nothing, modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc))
        ' Table "998" is never given a child table.
        zc_Bmc_c = If(oWj5RowV Is Nothing OrElse cBmc = "998", "", oWj5RowV("bmc_c").ToString.Trim)
        zo_Wj1bVie_c = If(zc_Bmc_c = "", Nothing, z_GetWj1bView(oWj8RowV, nXxkbh, zc_Bmc_c))
        ' A child table that cannot be queried is treated as having none, so its conditions are
        ' never built.
        If zo_Wj1bVie_c Is Nothing Then zc_Bmc_c = ""
        For Each oTjRow As claTjRow In za_TjRows
            oTjRow.z_SetFields(zo_Wj1bView)
        Next
        For Each oTjRow As claTjRow In za_TjRows_c
            oTjRow.z_SetFields(zo_Wj1bVie_c)
        Next
        ' The child-condition page is shown only when a usable child table exists.
        If zc_Bmc_c = "" Then
            If tabTj.TabPages.Contains(tabChild) Then tabTj.TabPages.Remove(tabChild)
        Else
            If Not tabTj.TabPages.Contains(tabChild) Then tabTj.TabPages.Add(tabChild)
            ' The tab caption uses the child table's bxm.
            tabChild.Text = "子项目条件：" & modXxkCMStripAcce.GetWj5RowV(nXxkbh, zc_Bmc_c)("bxm").ToString.Trim
        End If
    End Sub

    '数据表 cBmc 的字段设置（去掉用户组不可访问的字段）；不可查询时为 Nothing
    Private Function z_GetWj1bView(ByVal oWj8RowV As DataRowView, ByVal nXxkbh As Integer, ByVal cBmc As String) As DataView
        If oWj8RowV Is Nothing Then Return Nothing
        Dim oWj5RowV As DataRowView = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        ' A table row below QueryRt yields Nothing. butConfirm_Click then refuses when this is the
        ' main table.
        If oWj5RowV Is Nothing OrElse CInt(oWj5RowV("XmQx_i")) < Enums.XmAccessQx.QueryRt Then Return Nothing
        ' The table code's quotes are doubled for the SQL literal. Zdfw_m is passed on to limit
        ' the fields offered.
        Return claDatumBusi.GetWj1bView("wj1b", oWj8RowV, "Select * From wj1b Where bmc='" & cBmc.Replace("'", "''") & "'", _
                                        oWj5RowV("Zdfw_m").ToString)
    End Function

    '把检索条件 oView（SCondi 行）放入条件行
    Private Sub z_PutCondi(ByVal aTjRows As List(Of claTjRow), ByVal oView As DataView)
        If oView Is Nothing Then Exit Sub
        Dim n As Integer = 0
        For Each oRowV As DataRowView In oView
            ' Stops at the first row whose jstj is 0 or less, or when all rows are used. With
            ' seven valid conditions only the first five are placed.
            If n >= aTjRows.Count OrElse CInt(Val(oRowV("jstj").ToString)) <= 0 Then Exit For
            ' A condition whose field is no longer listed is skipped without using up a row.
            If aTjRows(n).z_Put(oRowV) Then n += 1
        Next
    End Sub

    '由条件行生成检索条件视图（SCondi 的结构，按 bh 排序）；没有条件时为 Nothing
    Private Function z_GetSCondiView(ByVal aTjRows As List(Of claTjRow)) As DataView
        If zo_SCondiTable Is Nothing Then zo_SCondiTable = claDatumBusi.GetJlTable("SCondi", "Select * From SCondi Where 1=0")
        If zo_SCondiTable Is Nothing Then Return Nothing
        ' A fresh clone each call, so repeated description updates do not pile up rows.
        Dim oTable As DataTable = zo_SCondiTable.Clone
        For Each oTjRow As claTjRow In aTjRows
            If Not oTjRow.z_IsSet Then Continue For
            Dim oRow As DataRow = oTable.NewRow
            ' Uniquekey and bh number the set rows from 1. If rows 1 and 3 are set, they get 1 and
            ' 2.
            oRow("Uniquekey") = (oTable.Rows.Count + 1).ToString : oRow("PareKey") = ""
            oRow("bh") = oTable.Rows.Count + 1
            ' The first added condition is written as 并且, whatever its connector shows.
            oTjRow.z_Get(oRow, oTable.Rows.Count = 0)
            oTable.Rows.Add(oRow)
        Next
        ' Nothing set gives Nothing, which GetJstjms and ChangeSearRec receive as no conditions.
        If oTable.Rows.Count = 0 Then Return Nothing
        oTable.AcceptChanges()
        Return claDatumBusi.CreaTbView(oTable, "bh")
    End Function

    '显示检索范围和条件的说明
    Private Sub z_ShowJstj()
        If zo_TmpRow Is Nothing Then zo_TmpRow = modSearchFile.CreaSearRow()
        Dim oRow As DataRow = zo_TmpRow
        ' Describes what the combo shows now, even before it is confirmed.
        oRow("xxkbh") = CjXxk_FlCombo1.Xxkbh : oRow("bmc") = CjXxk_FlCombo1.Bmc : oRow("wjfl") = CjXxk_FlCombo1.Wjfl
        labJsfw.Text = "检索范围：" & modSearchFile.GetJsfwms(oRow)
        ' Child conditions are built only when a child table exists.
        texJstj.Text = modSearchFile.GetJstjms(z_GetSCondiView(za_TjRows), If(zc_Bmc_c = "", Nothing, z_GetSCondiView(za_TjRows_c)), _
                                               zo_Wj1bView, zo_Wj1bVie_c)
    End Sub

    '按设置的条件保存检索记录（ChangeSearRec），主界面打开时在数据管理器中显示结果
    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' A Nothing zo_Wj1bView means the chosen table cannot be queried.
        If CjXxk_FlCombo1.Xxkbh < 0 OrElse CjXxk_FlCombo1.Bmc = "" OrElse zo_Wj1bView Is Nothing Then
            MessageBox.Show("没有可检索的" & claPubuni2.cMc_Xm & "，请选择检索范围！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        zo_SCondiView = z_GetSCondiView(za_TjRows)
        zo_SCondiVie_c = If(zc_Bmc_c = "", Nothing, z_GetSCondiView(za_TjRows_c))
        Dim oRow As DataRow = modSearchFile.CreaSearRow()
        oRow("xxkbh") = CjXxk_FlCombo1.Xxkbh : oRow("bmc") = CjXxk_FlCombo1.Bmc : oRow("wjfl") = CjXxk_FlCombo1.Wjfl
        ' bmc_c is stored only when child conditions were actually entered.
        oRow("bmc_c") = If(zo_SCondiVie_c Is Nothing, "", zc_Bmc_c)
        oRow("jsfwms") = modSearchFile.GetJsfwms(oRow)
        oRow("jstjms") = modSearchFile.GetJstjms(zo_SCondiView, zo_SCondiVie_c, zo_Wj1bView, zo_Wj1bVie_c)
        oRow("sortzd") = ""
        ' The saved sort fields are kept only when the library and table match the record being
        ' edited.
        If zo_SearRow IsNot Nothing AndAlso zo_SearRow("xxkbh").ToString = oRow("xxkbh").ToString _
                AndAlso zo_SearRow("bmc").ToString.Trim = oRow("bmc").ToString Then oRow("sortzd") = zo_SearRow("sortzd").ToString
        ' A new UniqueKey is made on every save, also when editing an existing record.
        oRow("CreaDate") = Now : oRow("UniqueKey") = UniqueStr() : oRow("Unique_c") = ""
        oRow.AcceptChanges()
        claDatumBusi.ChangeSearRec(oRow, zo_SCondiView, zo_SCondiVie_c)
        zo_SearRow = oRow
        ' The confirmed scope becomes the program's current one, which other forms such as
        ' forFilesIn preselect.
        claPubuni2.CurXxkbh = CjXxk_FlCombo1.Xxkbh : claPubuni2.CurBmc = CjXxk_FlCombo1.Bmc : claPubuni2.Curwjfl = CjXxk_FlCombo1.Wjfl
        If zn_Flag = 0 Then
            ' The new record's key is handed over through shaSearUnique.
            modGlobal.shaSearUnique = oRow("UniqueKey").ToString.Trim
            My.Forms.MainMdiForm.BeginInvoke(New MethodInvoker(AddressOf OpenWjglq))    '本对话框关闭后打开数据管理器
        End If
        z_close(1)
    End Sub

    ''' <summary>一行检索条件：连接（并且/或者）、字段、关系及值；取值不大的整数字段用 cjSCondition_i2</summary>
    Private Class claTjRow
        ''' <summary>
        ''' Only the row controls are created here; the constructor places them on the panel.
        ''' </summary>
        Public comJstj As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 60}
        Public comZd As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150, .MaxDropDownItems = 16}
        Public comGx As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 80, .MaxDropDownItems = 9}
        Public texNr1 As New TextBox With {.Width = 150}
        Public labTo As New Label With {.Text = "～", .AutoSize = True}
        Public texNr2 As New TextBox With {.Width = 150}
        Public CjSCondition As New cjSCondition_i2
        ''' <summary>
        ''' Parallel to comZd items, like za_Int, so one index reads both.
        ''' </summary>
        Private za_Zd As New List(Of String)         'comZd 各项的字段（第 0 项为“无”）
        Private za_Int As New List(Of Boolean)       '该字段用 cjSCondition_i2
        ''' <summary>
        ''' Called on every change to the row; Nothing disables the notification.
        ''' </summary>
        Private zo_Changed As Action

        Public Sub New(ByVal oPanel As Panel, ByVal nIndex As Integer, ByVal oChanged As Action)
            zo_Changed = oChanged
            ' Rows sit 32 pixels apart from 8: row 2 is at 72.
            Dim nTop As Integer = 8 + nIndex * 32
            comJstj.Items.AddRange(New String() {"并且", "或者"})
            comJstj.SelectedIndex = 0
            ' The first row has no connector, since the first condition is always 并且.
            comJstj.Visible = (nIndex > 0)
            comGx.Items.AddRange(DataBase.JsgxArr1(2))
            comGx.SelectedIndex = 0
            CjSCondition.z_Load(0, 0, 0)
            comJstj.Location = New Point(6, nTop) : comZd.Location = New Point(70, nTop)
            ' comGx and CjSCondition share one position; z_ZdChanged shows at most one of them.
            comGx.Location = New Point(226, nTop) : CjSCondition.Location = New Point(226, nTop)
            texNr1.Location = New Point(310, nTop) : labTo.Location = New Point(462, nTop + 4) : texNr2.Location = New Point(480, nTop)
            oPanel.Controls.AddRange(New Control() {comJstj, comZd, comGx, CjSCondition, texNr1, labTo, texNr2})
            AddHandler comJstj.SelectedIndexChanged, AddressOf z_Changed
            AddHandler comZd.SelectedIndexChanged, AddressOf z_ZdChanged
            AddHandler comGx.SelectedIndexChanged, AddressOf z_ZdChanged
            AddHandler texNr1.TextChanged, AddressOf z_Changed
            AddHandler texNr2.TextChanged, AddressOf z_Changed
            AddHandler CjSCondition.CjComboBox1.SelectedIndexChanged, AddressOf z_Changed
            AddHandler CjSCondition.CjNumeric1.ValueChanged, AddressOf z_Changed
            AddHandler CjSCondition.CjNumeric2.ValueChanged, AddressOf z_Changed
            ' Starts with only （无）, so the row is unset until fields are assigned.
            z_SetFields(Nothing)
        End Sub

        '字段列表：oWj1bView 的字段（名称 sx_mc）
        Public Sub z_SetFields(ByVal oWj1bView As DataView)
            comZd.Items.Clear() : za_Zd.Clear() : za_Int.Clear()
            comZd.Items.Add("（无）") : za_Zd.Add("") : za_Int.Add(False)
            If oWj1bView IsNot Nothing Then
                For Each oRowV As DataRowView In oWj1bView
                    Dim cZd As String = oRowV("sx_zd").ToString.Trim
                    If cZd = "" Then Continue For
                    comZd.Items.Add(oRowV("sx_mc").ToString.Trim)
                    za_Zd.Add(cZd)
                    ' The integer editor is used for WJ1_I fields with sx_cd of 2 or less. WJ1_I03
                    ' with length 2 uses it; with length 4 it does not.
                    za_Int.Add(cZd.StartsWith("WJ1_I", StringComparison.OrdinalIgnoreCase) AndAlso Val(oRowV("sx_cd").ToString) <= 2)
                Next
            End If
            ' Selecting item 0 raises z_ZdChanged, which hides the value controls and notifies the
            ' form.
            comZd.SelectedIndex = 0
            texNr1.Text = "" : texNr2.Text = ""
        End Sub

        Public Function z_IsSet() As Boolean
            ' Item 0 is （无）, so any other choice counts as a condition.
            Return comZd.SelectedIndex > 0
        End Function

        '放入一个条件（SCondi 行）；字段不在列表中时返回 False
        Public Function z_Put(ByVal oRowV As DataRowView) As Boolean
            ' The field is matched ignoring case. Both "not found" (-1) and an empty jszd matching
            ' item 0 return False.
            Dim nZd As Integer = za_Zd.FindIndex(Function(c) String.Equals(c, oRowV("jszd").ToString.Trim, StringComparison.OrdinalIgnoreCase))
            If nZd <= 0 Then Return False
            ' A jstj of 2 shows 或者; any other value shows 并且.
            comJstj.SelectedIndex = If(CInt(Val(oRowV("jstj").ToString)) = 2, 1, 0)
            comZd.SelectedIndex = nZd
            Dim nGx As Integer = CInt(Val(oRowV("jsgx").ToString))
            If za_Int(nZd) Then
                CjSCondition.z_Load(nGx, CInt(Val(oRowV("jsnr1").ToString)), CInt(Val(oRowV("jsnr2").ToString)))
            Else
                ' A jsgx outside the list falls back to the first relation.
                comGx.SelectedIndex = If(nGx >= 0 AndAlso nGx < comGx.Items.Count, nGx, 0)
                texNr1.Text = oRowV("jsnr1").ToString.Trim : texNr2.Text = oRowV("jsnr2").ToString.Trim
            End If
            Return True
        End Function

        '填写一个条件（SCondi 行）；lFirst 为第一个条件（总是“并且”）
        Public Sub z_Get(ByVal oRow As DataRow, ByVal lFirst As Boolean)
            ' Writes 1 for 并且 and 2 for 或者, always 1 for the first condition.
            oRow("jstj") = If(lFirst OrElse comJstj.SelectedIndex <> 1, 1, 2)
            oRow("jszd") = za_Zd(comZd.SelectedIndex)
            If za_Int(comZd.SelectedIndex) Then
                Dim aVal() As Integer = CjSCondition.z_GetVal()
                oRow("jsgx") = aVal(0).ToString : oRow("jsnr1") = aVal(1).ToString : oRow("jsnr2") = aVal(2).ToString
            Else
                oRow("jsgx") = comGx.SelectedIndex.ToString : oRow("jsnr1") = texNr1.Text.Trim
                ' The second value is kept only when the relation is the last entry of JsgxArr2;
                ' otherwise jsnr2 is saved empty.
                oRow("jsnr2") = If(comGx.SelectedIndex = DataBase.JsgxArr2().Length - 1, texNr2.Text.Trim, "")
            End If
        End Sub

        '按字段和关系显示相应的控件
        Private Sub z_ZdChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim nZd As Integer = comZd.SelectedIndex
            Dim lInt As Boolean = nZd > 0 AndAlso za_Int(nZd)
            CjSCondition.Visible = lInt
            comGx.Visible = nZd > 0 AndAlso Not lInt
            texNr1.Visible = comGx.Visible
            ' The second box and "～" show only for that last relation, matching what z_Get saves.
            texNr2.Visible = comGx.Visible AndAlso comGx.SelectedIndex = DataBase.JsgxArr2().Length - 1
            labTo.Visible = texNr2.Visible
            ' Forwards the change so the form's description is redrawn.
            z_Changed(sender, e)
        End Sub

        Private Sub z_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' Does nothing when no callback was given.
            If zo_Changed IsNot Nothing Then zo_Changed()
        End Sub
    End Class
End Class
