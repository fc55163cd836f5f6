' Runs the events of a form that exports exam reports to Excel, one report type per tab page. Load
' prepares one name per page and an empty template temp folder, and Shown then connects and calls
' z_IntLoad. z_IntLoad fills the class and subject arrays for the chosen library and clears the
' cached per-page views. Changing the tab rebuilds only the missing view of that page through
' z_Int1 to z_Int3. The output button runs the exporter of the selected page, and the template
' context menu passes the chosen entry from its Closing event to its Closed event through
' zn_YbStripIndex.
Imports dllEvrerel_cj.modGlobal
Imports dllEvrerel_cj.modNoWaitMess
Imports dllEvrerel_cj.modFileSystem
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2.modGloba2

Imports System.Data.SqlClient
Imports System.IO

Partial Public Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

#Region "-------------------  项目私有 ---------------------"

    '_________________ 1 发 ---------------------
    Private Sub forXlsRepo_bj_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' zo_Wj8RowV is set only once z_IntLoad gets far enough to load a library row, so without
        ' it there are no template files to write back.
        If zo_Wj8RowV Is Nothing Then Exit Sub

        Call z_UpdateYbFile()
    End Sub

    Private Sub forXlsRepo_bj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HelpProvider1.SetHelpKeyword(Me, "75")

        ' za_Bmc_bj gets one entry per tab page and is indexed by SelectedIndex; three pages give
        ' "js1", "js2" and "js3".
        Dim lnPageCount As Integer = Me.CjTabCtrl1.TabCount

        ReDim za_Bmc_bj(lnPageCount - 1)
        For I As Integer = 0 To lnPageCount - 1
            za_Bmc_bj(I) = "js" & (I + 1).ToString
        Next
        Call z_GetIntPara()
        Me.zo_WaitMess = ShowMess("", Me)

        Me.CjFileBrowser1.texFile.Text = shaDataConllPath & "\OutPut\File1.xls"
        ' Deleting and then recreating the folder means each session starts with no templates left
        ' over, and CreateDirectory also covers a folder that did not exist yet.
        If System.IO.Directory.Exists(zc_YbTmpPath0) Then
            Call FileSysOperation(zc_YbTmpPath0, "", DatumOperDetail.cjFileOper_del, False)
        End If
        System.IO.Directory.CreateDirectory(zc_YbTmpPath0)

        ' Picking another library in the combo reloads the whole form through z_XxkComboDeleg and
        ' z_IntLoad.
        Me.CjXxkCombo1.DelegDeliver = New cjXxkCombo_Deleg(AddressOf z_XxkComboDeleg)
        Call z_CtrlsBuju_bc()
    End Sub

    Private Sub forXlsRepo_bj_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The connection and load run in Shown rather than Load, so the form is already visible
        ' behind the wait message.
        ShowMess("连接信息库，获取数据 ...", Me.zo_WaitMess)
        Call z_ChecAutoConn(Me.zn_IntXxkbh)
        Call z_IntLoad(Me.zn_IntXxkbh)
        NoShow(Me.zo_WaitMess)
    End Sub

    Private Sub forXlsRepo_bj_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "75")
    End Sub

    Private Sub butOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOutput.Click
        If Not Me.z_CheckOutPara() Then Exit Sub

        Dim lnPage As Integer = Me.CjTabCtrl1.SelectedIndex
        Dim cTitle As String, lnRetu As Integer

        ' The button stays disabled while the exporter runs, so a second click cannot start
        ' another export, and it is enabled again once the exporter returns.
        Me.butOutput.Enabled = False
        Select Case lnPage
            Case 0
                cTitle = "‘单科考试成绩统计表’"
                lnRetu = Me.z_OutExce_1()

            Case 1
                lnRetu = Me.z_OutExce_2()
                cTitle = "‘多科考试汇总表’"

            Case 2
                lnRetu = Me.z_OutExce_3()
                cTitle = "‘考试排名变化表’"

            Case Else
                lnRetu = 0
                cTitle = ""
        End Select
        Me.butOutput.Enabled = True

        ' A result of -1 shows an error box, 0 ends quietly, and 1 or any other value adds nothing
        ' here.
        Select Case lnRetu
            Case 1
            Case 0
                Exit Sub
            Case -1
                MessageBox.Show("操作有误！", "提示", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Case Else
        End Select
    End Sub

    Private Sub CjTabCtrl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjTabCtrl1.SelectedIndexChanged
        Dim lnPage As Integer = Me.CjTabCtrl1.SelectedIndex
        ' SelectedIndex is -1 when no page is selected, which would be outside za_Bmc_bj.
        If lnPage < 0 Then Exit Sub

        ' zc_Bmc_bj follows the visible page, so later calls work with the name of that page.
        Me.zc_Bmc_bj = za_Bmc_bj(lnPage)
        Select Case lnPage
            Case 0
                ' Each page view is built once and then cached, and it is never built before a
                ' library row exists; z_IntLoad sets all three to Nothing so a new library
                ' rebuilds them.
                If Me.zo_Wj1dView1 Is Nothing Then
                    If Me.zo_Wj8RowV Is Nothing Then Exit Sub

                    Call Me.z_Int1()
                End If
            Case 1
                If Me.zo_Wj1dView2 Is Nothing Then
                    If Me.zo_Wj8RowV Is Nothing Then Exit Sub

                    Call Me.z_Int2()
                End If
            Case 2
                If Me.zo_Wj1dView3 Is Nothing Then
                    If Me.zo_Wj8RowV Is Nothing Then Exit Sub

                    Call Me.z_Int3()
                End If
        End Select
    End Sub

    '_________________ 2 收 ----------------------


    Private Sub zo_YbSetStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_YbSetStrip.Closing
        ' The count starts at -1 and only ToolStripMenuItem entries add to it, so separators do
        ' not shift the index; the second menu item gives 1.
        Dim lnIndex As Integer = -1
        For Each value As Object In CType(sender, System.Windows.Forms.ContextMenuStrip).Items
            ' Type names are compared exactly, so classes derived from ToolStripMenuItem are not
            ' counted.
            If value.GetType.ToString = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
                lnIndex += 1
                If value.Selected Then
                    Me.zn_YbStripIndex = lnIndex
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub zo_YbSetStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_YbSetStrip.Closed
        ' Closed fires after Closing, and a negative index means no menu item was selected when
        ' the menu closed.
        If Me.zn_YbStripIndex < 0 Then
            Exit Sub
        End If
        Call Me.z_YbFileSet(Me.zn_YbStripIndex)
        ' The index is reset so that a later close with no choice does not repeat this action.
        Me.zn_YbStripIndex = -1
    End Sub

    Private Sub z_XxkComboDeleg(ByVal nXxkbh As Integer)
        Call Me.z_IntLoad(nXxkbh)
    End Sub

    '################ 3 私用部分 =====================
    Private Sub z_GetIntPara()
        Dim Items() As String = Nothing
        Items = dllEvrerel_cj2.claPriPara.z_Get_XlsReport()
        ' A missing list, or one with fewer than three items, leaves zn_IntXxkbh unchanged, and
        ' only the first item is read.
        If Items Is Nothing OrElse Items.Length < 3 Then
            Exit Sub
        End If

        ' Val turns a non-numeric item into 0.
        zn_IntXxkbh = Val(Items(0))
    End Sub

    Private Sub z_IntLoad(ByVal nXxkbh As Integer)
        Call CjXxkCombo1.z_Load(nXxkbh)

        Dim lnArrBh() As Integer = {XxkPurpose.资源库}
        Dim lnRetu As Integer

        ' Entries whose purpose is 资源库 are made unavailable, and a negative return means no usable
        ' library is left, so the controls are switched off.
        lnRetu = CjXxkCombo1.z_DisEnableSet(lnArrBh)
        If lnRetu < 0 Then
            Call Me.z_EnableSet(False)
            Exit Sub
        End If
        ' Loading goes on with the library number the combo returns, not the one requested.
        nXxkbh = lnRetu

        Dim oXmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip
        oXmFlCMStrip = modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip Is Nothing Then
            Call Me.z_EnableSet(False)
            Exit Sub
        End If
        Call Me.z_EnableSet(True)

        zo_Wj8RowV = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)

        Dim cBmc As String

        ' Both arrays are cleared first, so if no row is kept za_Bjmc stays Nothing and the
        ' message below is shown.
        za_Bjkey = Nothing : za_Bjmc = Nothing
        cBmc = modXxkCMStripAcce.FindBmc(1, "001,998,403,", nXxkbh)
        If cBmc <> "" Then
            Dim oWj2View As DataView, oWj2RowV As DataRowView, lnArrLen As Integer

            lnArrLen = -1
            oWj2View = modXxkCMStripAcce.GetWj2View(oXmFlCMStrip, cBmc)
            If Not (oWj2View Is Nothing OrElse oWj2View.Count <= 0) Then
                For Each oWj2RowV In oWj2View
                    ' Rows with a blank key or the key "zzzzzz" are skipped and never become
                    ' classes.
                    If oWj2RowV("wjfl").trim = "" Then
                        Continue For
                    ElseIf oWj2RowV("wjfl").trim = "zzzzzz" Then
                        Continue For
                    End If

                    lnArrLen += 1
                    ' The key and name arrays grow together, so a class's key and name share the
                    ' same index. Starting at -1 means the first kept row goes into slot 0.
                    ReDim Preserve za_Bjkey(lnArrLen)
                    ReDim Preserve za_Bjmc(lnArrLen)
                    za_Bjkey(lnArrLen) = oWj2RowV("wjfl").Trim
                    za_Bjmc(lnArrLen) = oWj2RowV("flsm").Trim
                Next
            End If
        End If
        If za_Bjmc Is Nothing Then
            MessageBox.Show("没有可以访问的‘科目’数据表，或没有设置‘班级’分类！", "提示", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Call Me.z_EnableSet(False)
            Exit Sub
        End If
        Call Me.z_EnableSet(True)

        Call z_PutKskm(oXmFlCMStrip.zo_Wj5View, za_Km_BXm, za_Km_Bmc)

        ' All three cached views are dropped because they belong to the previous library, and
        ' calling the tab handler directly rebuilds the view of the current page at once.
        Me.zo_Wj1dView1 = Nothing : Me.zo_Wj1dView2 = Nothing : Me.zo_Wj1dView3 = Nothing
        Call CjTabCtrl1_SelectedIndexChanged(New Object, New System.EventArgs)
    End Sub

    Private Sub z_EnableSet(ByVal lEnable As Boolean)
        Me.CjTabCtrl1.Enabled = lEnable
        Me.butOutput.Enabled = lEnable
    End Sub

    Private Sub z_CombYbmcInit(ByVal oCombo_yb As ComboBox, ByVal oWj1dView As DataView)
        oCombo_yb.Items.Clear()
        ' An empty view leaves the combo empty, disabled and with no selection, so z_GetWj1dRowV
        ' will then get -1.
        If oWj1dView.Count = 0 Then
            oCombo_yb.Enabled = False
            oCombo_yb.SelectedIndex = -1
        Else
            oCombo_yb.Enabled = True

            Dim cYbmc As String

            For I As Integer = 0 To oWj1dView.Count - 1
                cYbmc = oWj1dView(I)("ybmc").Trim
                oCombo_yb.Items.Add(cYbmc)
            Next
        End If
    End Sub

    Private Function z_GetWj1dView(ByVal cBmc_ks As String) As DataView
        Dim cCondi As String

        ' Single quotes in the table name are doubled, so a name containing ' still gives a valid
        ' SQL literal.
        cCondi = "Select * From wj1d Where bmc='" & Replace(cBmc_ks, "'", "''") & "'"

        z_GetWj1dView = claDatumBusi.GetXmTbView("wj1d", zo_Wj8RowV, cCondi)
    End Function

    Private Function z_GetWj1dRowV(ByVal nSeleIndex As Integer, ByVal oWj1dView As DataView) As DataRowView
        ' Any index outside the view, including -1 from a combo with no selection, returns Nothing
        ' instead of raising an error.
        If nSeleIndex >= 0 AndAlso nSeleIndex < oWj1dView.Count Then
            z_GetWj1dRowV = oWj1dView.Item(nSeleIndex)
        Else
            z_GetWj1dRowV = Nothing
        End If
    End Function

    Private Function z_GetTempYbFile(ByVal cBmc_ks As String, ByVal cYbmc As String) As String
        ' Each table gets its own subfolder under the temp root; for example, cBmc_ks "js1" and
        ' cYbmc "A" give zc_YbTmpPath0 & "\js1\A.xls".
        z_GetTempYbFile = zc_YbTmpPath0 & "\" & cBmc_ks & "\" & cYbmc & ".xls"
    End Function

#End Region

End Class
