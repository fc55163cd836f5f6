'新增数据：在当前信息库的数据表中添加一条记录（字段编辑器见 mod_NewFile_st）
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2

Public Class forFileNew
    Inherits dllEvrerel_cj2.for_NewFile

    Private Sub forFileNew_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The new record goes into the library and table currently selected in claPubuni2.
        Dim nXxkbh As Integer = claPubuni2.CurXxkbh, cBmc As String = claPubuni2.CurBmc
        wj8RowV = claDatumBusi.GetWj8RowV(modGloba2.shaWJ8_v, nXxkbh)
        zo_Wj5RowV = modXxkCMStripAcce.GetWj5RowV(nXxkbh, cBmc)
        ' Refuses when the library or table is missing, when the table is the bookmark table 998,
        ' or when the permission is below XmModi. The form is closed with z_close(0) after Load
        ' has finished.
        If wj8RowV Is Nothing OrElse zo_Wj5RowV Is Nothing OrElse cBmc = "998" OrElse modXxkCMStripAcce.GetXmQx(nXxkbh, cBmc) < XmAccessQx.XmModi Then
            MessageBox.Show("当前" & claPubuni2.cMc_Xm & "不能新增数据（没有打开" & claPubuni2.cMc_Xm & "或没有修改权限）！", "新增数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.BeginInvoke(New MethodInvoker(Sub() z_close(0)))
            Exit Sub
        End If
        wj1bView = claDatumBusi.GetWj1bView("wj1b", wj8RowV, "Select * From wj1b Where bmc='" & cBmc.Replace("'", "''") & "'", zo_Wj5RowV("Zdfw_m").ToString)
        ' The Where 1=2 query returns no rows, only the table's columns, which gives the new row
        ' its layout.
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_" & cBmc, wj8RowV, "Select * From wj1_" & cBmc & " Where 1=2")
        wj1Row = DataBase.Wj1NewRow(oTable, wj8RowV("yhname").ToString.Trim)
        ' rqsj is the record key. It is a fresh UniqueStr, and forFileManager's helpers later look
        ' records up by it.
        wj1Row("bmc") = cBmc : wj1Row("wjfl") = claPubuni2.Curwjfl : wj1Row("rqsj") = modUniqueId.UniqueStr()
        Me.Text = "新增数据 － " & zo_Wj5RowV("bxm").ToString.Trim
        z_LoadEditors(Me, False)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim aDymc() As String = Nothing, aDyVal() As Double = Nothing
        ' Stops with the form open when the title is empty.
        If Not z_EditorsToRow(Me, aDymc, aDyVal) Then Exit Sub
        '未注册软件的限定容量：记录数已满时不能再添加
        Dim nXxkFull As XxkIsFull = claDatumBusi.z_XxkFullState(wj8RowV)
        ' At a full state of Manner_1000 or above, a note is shown and nothing is saved.
        If nXxkFull >= XxkIsFull.Manner_1000 Then claDatumBusi.RegiNote(wj8RowV, nXxkFull) : Exit Sub
        ' A result of 0 or less counts as failure, and the form stays open.
        If claDatumBusi.Wj1AddJl(wj8RowV, wj1Row) <= 0 Then
            MessageBox.Show("保存新记录有误！", "新增数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '考试单元的分数（Wj1_903）
        Dim cErr As String = mod_NewFile_st.z_AddTb_903(wj8RowV, wj1Row("bmc").ToString.Trim, wj1Row("rqsj").ToString.Trim, aDymc, aDyVal)
        If cErr <> "" Then MessageBox.Show(cErr, "新增数据", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' Refreshes the manager before closing with z_close(1).
        z_FrashManager(Me)
        z_close(1)
    End Sub

    ''' <summary>
    ''' 按 oForm 的 wj8RowV、zo_Wj5RowV、wj1bView、wj1Row 建立字段编辑器（lPutValues 时填入记录的值）及备注（wjzy）编辑框；
    ''' 学生考试成绩库的“学生标识”“考试编号”用两个文字框（mod_NewFile_st.z_New2TexCtrl）
    ''' </summary>
    Friend Shared Sub z_LoadEditors(ByVal oForm As for_NewFile, ByVal lPutValues As Boolean)
        oForm.zen_XxkPurpose = modXxkCMStripAcce.GetXxPurpose(CInt(oForm.wj8RowV("xxkbh")))
        oForm.zo_GetXxkTable = AddressOf claDatumBusi.GetXxkTable
        ' Running vertical position. Each two-box control is stacked below the previous one.
        Dim nTop As Integer = 4
        If oForm.zen_XxkPurpose = XxkPurpose.资源库 Then
            For Each nNum As Integer In New Integer() {81, 83}
                If Not oForm.wj1Row.Table.Columns.Contains("WJ1_C" & nNum) Then Continue For
                Dim oCtrl As Control = Nothing
                mod_NewFile_st.z_New2TexCtrl(oForm, nNum, oCtrl, oForm.zen_XxkPurpose, oForm.wj1Row("wjfl").ToString.Trim)
                Dim o2TexBut As cj2TexBut = CType(oCtrl, cj2TexBut)
                o2TexBut.CjTextBox1.Text = oForm.wj1Row("WJ1_C" & nNum).ToString.Trim
                ' zc_Flag2 names the column shown in the second text box. An empty value means
                ' only the first box is filled.
                If o2TexBut.zc_Flag2 <> "" Then o2TexBut.CjTextBox2.Text = oForm.wj1Row(o2TexBut.zc_Flag2).ToString.Trim
                oCtrl.Location = New Point(0, nTop) : nTop += oCtrl.Height
                oForm.CjPanel1.Controls.Add(oCtrl)
                '新记录选定考试后，按其考试单元重建编辑器
                If nNum = 83 AndAlso Not lPutValues AndAlso oForm.zo_Wj5RowV("bmc_c").ToString.Trim = "903" AndAlso oForm.zo_Wj5RowV("bmc").ToString.Trim <> "403" Then
                    AddHandler o2TexBut.CjTextBox1.TextChanged, Sub() mod_NewFile_st.SxCtrlLoca_ks(oForm, claDatumBus_st.z_GetWj1_903_2(oForm.wj8RowV, _
                                o2TexBut.CjTextBox1.Text.Trim, claDatumBus_st.z_BmcToBxm(oForm.wj8RowV, oForm.zo_Wj5RowV("bmc").ToString.Trim)))
                End If
            Next
        End If
        'SxCtrlLoca_ks 从名称以 WJ1_ 开头的控件的位置起建立编辑器
        oForm.CjPanel1.Controls.Add(New Control With {.Name = "WJ1_", .Top = nTop, .Height = 1})
        mod_NewFile_st.SxCtrlLoca_ks(oForm, Nothing)
        Dim oBz As New cjDhtmlBrowse With {.Name = "_CtrlNewFileBz", .Dock = DockStyle.Fill}
        oBz.z_Load2(oForm, cjDhtmlBrowse.enuPareForm.for_NewFile)
        oForm.panBz.Controls.Add(oBz)
        ' For a new record the editors stay empty. Values are filled in only when lPutValues is
        ' True.
        If Not lPutValues Then Exit Sub
        If oForm.wj1Row.Table.Columns.Contains("wjzy") Then oBz.z_init(oForm.wj1Row("wjzy").ToString)
        For Each oCtrl As Control In oForm.CjPanel1.Controls
            If TypeOf oCtrl Is cjSxEditBase AndAlso oForm.wj1Row.Table.Columns.Contains(oCtrl.Name) Then
                Dim oVal As Object = oForm.wj1Row(oCtrl.Name)
                ' Dates are formatted to the second as text before z_Value receives them.
                CType(oCtrl, cjSxEditBase).z_Value(If(TypeOf oVal Is Date, CDate(oVal).ToString("yyyy-MM-dd HH:mm:ss"), oVal.ToString))
            End If
        Next
    End Sub

    ''' <summary>
    ''' 编辑器的值写入 oForm.wj1Row；考试单元（WJ1_ITmp_n）的名称、分数放入 aDymc、aDyVal。
    ''' 标题（WJ1_C01，学生考试成绩库为两个文字框的内容）为空时提示并返回 False。
    ''' </summary>
    Friend Shared Function z_EditorsToRow(ByVal oForm As for_NewFile, ByRef aDymc() As String, ByRef aDyVal() As Double) As Boolean
        Dim cTitle As String = Nothing, cTitleMc As String = "标题"
        Dim lisDymc As New List(Of String), lisDyVal As New List(Of Double)
        ' Title source: the first cj2TexBut sets cTitle only while it is still Nothing. A WJ1_C01
        ' text editor always sets it, so it wins over a two-box control that comes before it, but
        ' not over one that comes after.
        For Each oCtrl As Control In oForm.CjPanel1.Controls
            Dim cZd As String = oCtrl.Name, oVal As Object = Nothing
            If TypeOf oCtrl Is cj2TexBut Then
                If cTitle Is Nothing Then cTitle = mod_NewFile_st.z_GetWjzyTitle(oCtrl) : cTitleMc = CType(oCtrl, cj2TexBut).CjGroupBox1.Text
                mod_NewFile_st.z_2TexToWj1Row(oForm, oCtrl)
                Continue For
            ElseIf TypeOf oCtrl Is cjCombTex_zf Then
                oVal = CType(oCtrl, cjCombTex_zf).CjTextBox1.Text.Trim
                If cZd.ToUpper = "WJ1_C01" Then cTitle = CStr(oVal) : cTitleMc = CType(oCtrl, cjCombTex_zf).CjLabel1.Text
            ElseIf TypeOf oCtrl Is cjCombNumer_sz Then
                oVal = CType(oCtrl, cjCombNumer_sz).CjNumeric1.Value
                ' WJ1_ITmp_ scores are collected in control order, so aDymc(i) is the label paired
                ' with aDyVal(i).
                If cZd.StartsWith("WJ1_ITmp_", StringComparison.OrdinalIgnoreCase) Then
                    lisDymc.Add(CType(oCtrl, cjCombNumer_sz).CjLabel1.Text) : lisDyVal.Add(CDbl(oVal))
                End If
            ElseIf TypeOf oCtrl Is cjNumerBut Then
                oVal = CType(oCtrl, cjNumerBut).CjNumeric1.Value
            ElseIf TypeOf oCtrl Is cjCombTPick_rq Then
                oVal = CDate(CType(oCtrl, cjCombTPick_rq).z_GetValue)
            End If
            ' A value is written only when the row has that column. Two-box controls have already
            ' written theirs above.
            If oVal IsNot Nothing AndAlso oForm.wj1Row.Table.Columns.Contains(cZd) Then oForm.wj1Row(cZd) = oVal
        Next
        ' When this returns False, wj1Row may already hold the edited values.
        If cTitle Is Nothing OrElse cTitle.Trim = "" Then
            MessageBox.Show("‘" & cTitleMc & "’不能为空。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        For Each oBz As cjDhtmlBrowse In oForm.panBz.Controls.OfType(Of cjDhtmlBrowse)()
            ' The remark editor's content replaces wjzy when that column exists.
            If oForm.wj1Row.Table.Columns.Contains("wjzy") Then oForm.wj1Row("wjzy") = oBz.CjWebBrowsEdit1.z_GetValue
        Next
        aDymc = lisDymc.ToArray : aDyVal = lisDyVal.ToArray
        Return True
    End Function

    ''' <summary>数据管理器打开着该数据表时，重新读取其记录</summary>
    Friend Shared Sub z_FrashManager(ByVal oForm As for_NewFile)
        ' Only the current manager is checked. It is refreshed when it shows the same library
        ' number and table code as the new record.
        Dim oManager As forFileManager = TryCast(forFileMana_.zo_FileMana_cur, forFileManager)
        If oManager Is Nothing OrElse oManager.Wj8RowV Is Nothing OrElse oManager.wj5RowV Is Nothing Then Exit Sub
        If CInt(oManager.Wj8RowV("xxkbh")) = CInt(oForm.wj8RowV("xxkbh")) AndAlso oManager.wj5RowV("bmc").ToString.Trim = oForm.wj1Row("bmc").ToString.Trim Then
            oManager.NewGridView()
        End If
    End Sub
End Class
