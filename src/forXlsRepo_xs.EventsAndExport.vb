' Drives the report-export form: it loads a chosen library and its category menu, keeps per-tab
' views and selections in step, and builds the field arrays and end notes that go to
' modOutExcel.z_OutputExcel. z_IntLoad picks the library, builds the category strip through
' z_GetFlCMStrip, clears the three cached tab views, then calls the tab handler so the visible tab
' is rebuilt through z_Int1, z_Int2 or z_Int3. butOutput_Click runs z_CheckOutPara and then the
' export for the selected tab. Several members branch on zc_Bmc_ks against za_Bmc_ks(0..2), so the
' tab handler must run before any of them. These members include z_GetSxZdmc, z_OutExcel,
' z_ChecNumName and z_OutEndNote.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Data
Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Opens the compiled help file at a fixed topic id when the title-bar help button is pressed.
    ''' </summary>
    Private Sub forXlsRepo_xs_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", System.Windows.Forms.HelpNavigator.TopicId, "74")
    End Sub
    Private Sub butOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOutput.Click
        ' z_CheckOutPara has already shown its own message on failure, so this method just
        ' returns.
        If Me.z_CheckOutPara() = False Then Exit Sub
        Dim nTabX As Integer = Me.CjTabCtrl1.SelectedIndex
        Dim cBmc_ks As String
        Dim nResult As Integer
        ' The button stays disabled while the export call runs, so a second click cannot start
        ' another run; it is re-enabled once that call returns.
        Me.butOutput.Enabled = False
        ' The tab index picks the export routine; an index outside 0..2 does nothing and counts as
        ' result 0.
        Select Case nTabX
            Case 0
                cBmc_ks = "‘单科考试成绩统计表’"
                nResult = Me.z_OutExce_1()
            Case 1
                nResult = Me.z_OutExce_2()
                cBmc_ks = "‘多科考试汇总表’"
            Case 2
                nResult = Me.z_OutExce_3()
                cBmc_ks = "‘考试排名变化表’"
            Case Else
                nResult = 0
                cBmc_ks = ""
        End Select
        Me.butOutput.Enabled = True

        ' Only -1 produces an error message; 0 and any other value are passed over silently.
        Select Case nResult
            Case 0
            Case -1
                MessageBox.Show("操作有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select

    End Sub
    ''' <summary>
    ''' Also called directly from z_IntLoad with dummy arguments, so it must not depend on sender or
    ''' e.
    ''' </summary>
    Private Sub CjTabCtrl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjTabCtrl1.SelectedIndexChanged
        Dim nTabX As Integer = Me.CjTabCtrl1.SelectedIndex
        ' SelectedIndex is -1 when no tab is selected, which would be out of range for za_Bmc_ks.
        If nTabX < 0 Then Exit Sub
        ' zc_Bmc_ks follows the tab; the other methods compare it with za_Bmc_ks entries to tell
        ' which report is active.
        Me.zc_Bmc_ks = Me.za_Bmc_ks(nTabX)
        Select Case nTabX
            Case 0
                ' Each tab view is built lazily, on the first visit after a load and only once a
                ' library row exists; z_IntLoad resets the views to Nothing so they rebuild.
                If Me.zo_Wj1dView1 Is Nothing AndAlso Me.zo_Wj8RowV IsNot Nothing Then
                    Me.z_Int1()
                End If
            Case 1
                If Me.zo_Wj1dView2 Is Nothing AndAlso Me.zo_Wj8RowV IsNot Nothing Then
                    Me.z_Int2()
                End If
            Case 2
                If Me.zo_Wj1dView3 Is Nothing AndAlso Me.zo_Wj8RowV IsNot Nothing Then
                    Me.z_Int3()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Finds the selected item as the menu closes, counting only ToolStripMenuItem entries so that
    ''' separators do not shift the index. For example, with items menu, separator, menu and the
    ''' third selected, the stored index is 1.
    ''' </summary>
    Private Sub zo_YbSetStrip_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles zo_YbSetStrip.Closing
        Dim nYbIndex As Integer = -1
        For Each objTemp As Object In DirectCast(sender, ContextMenuStrip).Items
            ' The type names are compared exactly, so subclasses of ToolStripMenuItem are not
            ' counted; Selected is read late-bound through Object.
            If objTemp.GetType.ToString = GetType(System.Windows.Forms.ToolStripMenuItem).ToString Then
                nYbIndex += 1
                If objTemp.Selected Then
                    Me.zn_YbStripIndex = nYbIndex
                    Exit For
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Closed fires after Closing, so the index recorded there is applied here. It is then reset to
    ''' -1, so a later close with nothing selected does nothing.
    ''' </summary>
    Private Sub zo_YbSetStrip_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles zo_YbSetStrip.Closed
        If Me.zn_YbStripIndex < 0 Then Exit Sub
        Me.z_YbFileSet(Me.zn_YbStripIndex)
        Me.zn_YbStripIndex = -1
    End Sub

    Private Sub comXssl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comXssl.SelectedIndexChanged
        ' Index 0 or no selection hides the panel; any later entry shows it.
        If Me.comXssl.SelectedIndex <= 0 Then
            Me.panXssl.Visible = False
        Else
            Me.panXssl.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Lets the user tick categories to exclude from the current bmc. If the result differs, the
    ''' exclusion list is stored and the category strip is rebuilt from a fresh item strip.
    ''' </summary>
    Private Sub butBjfw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBjfw.Click
        If Me.zo_FlCMStrip Is Nothing Then Exit Sub
        Dim cBmc As String = Me.zo_FlCMStrip.zc_bmc
        Dim oWj2View As DataView = modXxkCMStripAcce.GetWj2View(Me.zo_Wj8RowV.Item("xxkbh"), cBmc)
        ' Element 1 of za_NoFlFw is the comma-separated list used for filtering; element 0 is the
        ' text that z_OutEndNote writes into the note.
        Dim cNoFlFw As String = Me.za_NoFlFw(1)
        Dim cTitle As String = "提示：选中项为不包含的‘" & Me.labFlName.Text & "’"

        Dim oForFlMult As New forFlMult(oWj2View, cNoFlFw, cTitle)
        Dim enuResult As DialogResult = oForFlMult.ShowDialog
        If enuResult = Windows.Forms.DialogResult.OK Then
            Dim aNoFlFw As String() = oForFlMult.FlTreeMult.z_GetCheckedWjfl()
            ' Only the list in element 1 is compared, so a dialog closed with the same choices
            ' causes no rebuild.
            If Me.za_NoFlFw(1) <> aNoFlFw(1) Then
                Me.za_NoFlFw = aNoFlFw
                Dim oXmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip = _
                    modXxkCMStripAcce.GetXmFlCMStrip(Me.zo_Wj8RowV.Item("xxkbh"))
                Me.zo_FlCMStrip = Me.z_GetFlCMStrip(oXmFlCMStrip, cBmc)
            End If
        End If
        ' Disposed only after the checked values have been read from the dialog's tree.
        oForFlMult.Dispose()

    End Sub
    ''' <summary>
    ''' Callback from the library combo. Reselecting the current library is ignored; any other
    ''' choice clears the exclusion range and the category selection before reloading.
    ''' </summary>
    Private Sub z_XxkComboDeleg(ByVal nXxkbh As Integer)
        If Me.zo_Wj8RowV IsNot Nothing AndAlso Me.zo_Wj8RowV.Item("xxkbh") = nXxkbh Then Exit Sub
        Me.za_NoFlFw(0) = ""
        Me.za_NoFlFw(1) = ""
        Me.z_PutWjfl("")
        Me.z_IntLoad(nXxkbh)
    End Sub
    Private Sub z_FlDelegate(ByVal cText As String, ByVal cName As String)
        ' Drops the first two characters of the item name, so names shorter than two characters
        ' would throw; cText is not used.
        Me.z_PutWjfl(cName.Substring(2))
    End Sub

    ''' <summary>
    ''' Reads saved start-up values from claPriPara. With fewer than three entries the fields keep
    ''' their current values, and a non-numeric first entry gives 0 through Val.
    ''' </summary>
    Private Sub z_GetIntPara()
        Dim aTempVal As String() = Nothing
        aTempVal = dllEvrerel_cj2.claPriPara.z_Get_XlsReport
        If aTempVal IsNot Nothing AndAlso aTempVal.Length >= 3 Then
            Me.zn_IntXxkbh = Val(aTempVal(0))
            Me.zc_IntBmc = aTempVal(1)
            Me.zc_IntWjfl = aTempVal(2)
        End If

    End Sub
    Private Sub z_IntLoad(ByVal nXxkbh As Integer)
        Me.CjXxkCombo1.z_Load(nXxkbh)
        ' The 资源库 purpose is passed as the one disabled purpose; z_DisEnableSet returns the
        ' library number actually selected, or a negative value if none can be used.
        Dim aDisSele As Integer() = New Integer() {dllEvrerel_cj.Enums.XxkPurpose.资源库}
        Dim nTemp As Integer = Me.CjXxkCombo1.z_DisEnableSet(aDisSele)
        If nTemp < 0 Then
            Me.z_EnableSet(False)
            Exit Sub
        End If
        ' The combo's result replaces the requested number, so the rest of the load uses the
        ' library the combo actually settled on.
        nXxkbh = nTemp

        Dim oXmFlCMStrip As modXxkCMStripCrea.claXmFlCMStrip = _
                        modXxkCMStripAcce.GetXmFlCMStrip(nXxkbh)
        If oXmFlCMStrip Is Nothing Then
            Me.z_EnableSet(False)
            Exit Sub
        End If
        Me.z_EnableSet(True)
        Me.labFlName.Text = oXmFlCMStrip.zc_wjfl

        Me.zo_Wj8RowV = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, nXxkbh)
        Dim cBmc As String
        ' FindBmc is called with fixed arguments; an empty or Nothing result means there is no bmc
        ' to work with, and output is disabled.
        cBmc = modXxkCMStripAcce.FindBmc(1, "001,998,403,", nXxkbh)
        If cBmc Is Nothing OrElse cBmc = "" Then
            Me.z_EnableSet(False)
            Exit Sub
        End If
        Me.z_EnableSet(True)

        ' A Nothing strip means no accessible category; z_GetFlCMStrip has already shown the
        ' message and disabled the controls.
        Me.zo_FlCMStrip = Me.z_GetFlCMStrip(oXmFlCMStrip, cBmc)
        If Me.zo_FlCMStrip Is Nothing Then
            Me.z_EnableSet(False)
            Exit Sub
        End If

        ' Fills the subject arrays za_Km_BXm and za_Km_Bmc from the item strip's Wj5 view.
        modXlsRepo.z_PutKskm(oXmFlCMStrip.zo_Wj5View, Me.za_Km_BXm, Me.za_Km_Bmc)  '置考试科目值

        ' The three cached views belong to the previous library. Clearing them and calling the tab
        ' handler rebuilds the current tab now, and the others when they are selected.
        Me.zo_Wj1dView1 = Nothing
        Me.zo_Wj1dView2 = Nothing
        Me.zo_Wj1dView3 = Nothing
        Me.CjTabCtrl1_SelectedIndexChanged(New Object, New EventArgs)
    End Sub
    Private Function z_GetFlCMStrip(ByVal oXmFlCMStrip1 As modXxkCMStripCrea.claXmFlCMStrip, _
                                    ByVal cBmc As String) As modXxkCMStripCrea.claFlCMStrip
        ' The caption is "FL" followed by the current category code.
        Dim cCaption As String = "FL" & Me.zc_Wjfl
        Dim oFlCMStrip As modXxkCMStripCrea.claFlCMStrip = modXxkCMStripAcce.GetFlCMStrip(oXmFlCMStrip1, cBmc)
        Dim nTemp As Integer = 1
        ' With no exclusions the strip is loaded as fetched in mode 1. Otherwise it is copied
        ' without the listed items, using the strip's width and the shared font size, and loaded
        ' in mode 2.
        If Me.za_NoFlFw(1) <> "" Then
            Dim aNoFlFw As String() = dllCommon_cj.namArrays.StriToArra(Me.za_NoFlFw(1), ",")
            oFlCMStrip = modXxkCMStripCrea.CopyFlCMStrip(oFlCMStrip, Me.CjCombCMStrip1.Width, dllEvrerel_cj.claPubunit.cjFontSize, aNoFlFw)
            nTemp = 2
        End If

        If oFlCMStrip Is Nothing = False Then
            Me.CjCombCMStrip1.z_Load(cCaption, oFlCMStrip, nTemp)
            ' If loading leaves the combo blank, the stored category is cleared so that
            ' z_CheckOutPara will refuse to export.
            If Me.CjCombCMStrip1.CjComboBox1.Text.Trim = "" Then
                Me.z_PutWjfl("")
            End If
            Me.z_EnableSet(True)
        Else
            ' No accessible items: the user is told which category heading is empty, and tabs and
            ' output stay disabled.
            Dim cTextFview As String = oXmFlCMStrip1.zc_wjfl
            MessageBox.Show("没有可以访问的‘" & cTextFview & "’项目！", _
                        "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.z_EnableSet(False)
        End If
        Return oFlCMStrip
    End Function
    ''' <summary>
    ''' Tabs and the output button are switched together, so output is never enabled while the tabs
    ''' are disabled.
    ''' </summary>
    Private Sub z_EnableSet(ByVal lEnable As Boolean)
        Me.CjTabCtrl1.Enabled = lEnable
        Me.butOutput.Enabled = lEnable
    End Sub
    Private Sub z_CombYbmcInit(ByVal oCombo_yb As ComboBox, ByVal oWj1dView As DataView)
        ' Rows are added in view order, so the combo index equals the view row index;
        ' z_GetWj1dRowV relies on that mapping. An empty view disables the combo and clears its
        ' selection.
        oCombo_yb.Items.Clear()
        If oWj1dView.Count = 0 Then
            oCombo_yb.Enabled = False
            oCombo_yb.SelectedIndex = -1
        Else
            oCombo_yb.Enabled = True
            Dim nRowX As Integer
            For nRowX = 0 To oWj1dView.Count - 1
                Dim cYbmc As String = oWj1dView.Item(nRowX).Item("ybmc").Trim
                oCombo_yb.Items.Add(cYbmc)
            Next
        End If
    End Sub
    Private Function z_GetWj1dView(ByVal cBmc_ks As String) As DataView
        ' Single quotes in the bmc are doubled to keep the SQL literal valid, so O'B becomes O''B.
        Dim cSql As String = "Select * From wj1d Where bmc='" & Replace(cBmc_ks, "'", "''") & "'"
        Return claDatumBusi.GetXmTbView("wj1d", Me.zo_Wj8RowV, cSql)
    End Function
    Private Function z_GetWj1dRowV(ByVal nSeleIndex As Integer, ByVal oWj1dView As DataView) As DataRowView
        ' Any index outside the view's range, including -1 for no combo selection, returns
        ' Nothing.
        If nSeleIndex >= 0 AndAlso nSeleIndex < oWj1dView.Count Then
            Return oWj1dView.Item(nSeleIndex)
        Else
            Return Nothing
        End If
    End Function
    '  按‘班名称’、‘文件名’，获取临时文件名
    Private Function z_GetTempYbFile(ByVal cBmc_ks As String, ByVal cYbmc As String) As String
        ' Builds the path as temp root, then a folder named by bmc, then the template name plus
        ' ".xls"; for example, bmc A and template B give root\A\B.xls.
        Return Me.zc_YbTmpPath0 & "\" & cBmc_ks & "\" & cYbmc & ".xls"
    End Function
    Private Function z_CheckOutPara() As Boolean
        ' The common category check runs first, then the check for the active tab; the first
        ' failure shows its message and returns False.
        If Me.zc_Wjfl.Length < 0 OrElse Me.zc_Wjfl = "zzzzzz" OrElse Me.CjCombCMStrip1.CjComboBox1.Text.Trim = "" Then
            Return Me.z_CheckOutFalse("没有选择‘年级’或‘班级’！")
        End If

        Select Case Me.CjTabCtrl1.SelectedIndex
            Case 0
                If Me.texKsbhSele1.Text.Trim = "" Then
                    Return Me.z_CheckOutFalse("没有选择‘考试编号’！")
                End If
            Case 1
                If Me.texKsbhSele2.Text.Trim = "" Then
                    Return Me.z_CheckOutFalse("没有选择‘考试编号’！")
                ElseIf Me.za_HzkmBmc2 Is Nothing OrElse Me.za_HzkmBmc2.Length < 2 Then
                    Return Me.z_CheckOutFalse("在‘汇总科目’栏中必须选择二个以上‘科目’！")
                End If
            Case 2
                If Me.texKsbhSele3.Text.Trim = "" Then
                    Return Me.z_CheckOutFalse("没有选择‘考试范围’！")
                End If
        End Select
        Return True
    End Function
    Private Function z_CheckOutFalse(ByVal cMess As String) As Boolean
        ' Always returns False, so callers can write Return z_CheckOutFalse(...) in one step.
        MessageBox.Show(cMess, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function
    '  得到所有乘以‘1’（小题分）的属性值
    '  如果 参数 aZdmc_cur <> nothing，返回 aZdmc_cur中项目 与‘所有乘以‘1’（小题分）的属性值’的交集
    Private Function z_GetSxZdmc(ByVal oWj1bView As DataView, ByVal aZdmc_cur As String(), _
                                 ByVal oTexCtrl As TextBox) As String(,)
        ' Builds an n×3 array of name, field and length, holding one row for each entry of
        ' aZdmc_cur found in the wj1b table, in aZdmc_cur order and using the first matching row.
        ' It searches oWj1bView.Table, so the view's own filter does not apply, and entries with
        ' no match are skipped.
        Dim aSxZdmc(,) As String = Nothing
        Dim aSxMc_1 As String() = Nothing
        Dim aSxZd_1 As String() = Nothing
        Dim aSxCd_1 As String() = Nothing

        If aZdmc_cur IsNot Nothing AndAlso aZdmc_cur.Length > 0 Then
            Dim nArrLen As Integer = -1
            Dim nZdNum As Integer = aZdmc_cur.Length

            Dim nZdmcX As Integer
            For nZdmcX = 0 To nZdNum - 1
                Dim cZdmc_cur As String = aZdmc_cur(nZdmcX)
                Dim cEegx As String = "sx_zd='" & cZdmc_cur & "'"
                Dim aWj1bRowV As DataRow() = oWj1bView.Table.Select(cEegx)
                If aWj1bRowV IsNot Nothing AndAlso aWj1bRowV.Length > 0 Then
                    nArrLen += 1
                    ReDim Preserve aSxMc_1(nArrLen), aSxZd_1(nArrLen), aSxCd_1(nArrLen)
                    aSxMc_1(nArrLen) = aWj1bRowV(0).Item("sx_mc").Trim
                    aSxZd_1(nArrLen) = aWj1bRowV(0).Item("sx_zd").Trim
                    aSxCd_1(nArrLen) = aWj1bRowV(0).Item("sx_cd").ToString
                End If
            Next
            If aSxMc_1 IsNot Nothing AndAlso aSxMc_1.Length > 0 Then
                Dim nRowNum As Integer = aSxMc_1.Length
                ReDim aSxZdmc(nRowNum - 1, 2)
                Dim nRowX As Integer
                For nRowX = 0 To nRowNum - 1
                    aSxZdmc(nRowX, 0) = aSxMc_1(nRowX)
                    aSxZdmc(nRowX, 1) = aSxZd_1(nRowX)
                    aSxZdmc(nRowX, 2) = aSxCd_1(nRowX)
                Next
            End If
        End If

        ' When no current field matched, or none was given, it falls back to every eligible field
        ' from the one-argument overload.
        If aSxZdmc Is Nothing Then aSxZdmc = Me.z_GetSxZdmc(oWj1bView)
        ' On the third tab the text comes from z_GetSxmcSele3 together with the range text.
        ' Elsewhere the names are joined with ", ", so names A and B give "A, B", and no fields
        ' give an empty text.
        If Me.zc_Bmc_ks = Me.za_Bmc_ks(2) Then
            oTexCtrl.Text = Me.z_GetSxmcSele3(aSxZdmc, Me.texKsbhSele3.Text)
        Else
            Dim cSxmcText As String = ""
            If aSxZdmc IsNot Nothing AndAlso aSxZdmc.GetLength(0) > 0 Then
                Dim nSxX As Integer
                For nSxX = 0 To aSxZdmc.GetLength(0) - 1
                    If cSxmcText = "" Then
                        cSxmcText &= aSxZdmc(nSxX, 0)
                    Else
                        cSxmcText &= ", " & aSxZdmc(nSxX, 0)
                    End If
                Next
            End If
            oTexCtrl.Text = cSxmcText
        End If
        Return aSxZdmc
    End Function
    '  此函数返回为：类型安全的 属性名称数组
    Private Function z_GetSxZdmc(ByVal oWj1bView As DataView) As Array
        ' Keeps a row only if its field has no automatic value. It must also start, ignoring case,
        ' with WJ1_I, or with WJ1_C followed by a number up to 82. So WJ1_C12 is kept and WJ1_C90
        ' is not, and a bare WJ1_C counts as 0 through Val and is kept. The result is an n×3
        ' array, or Nothing if no row qualifies.
        Dim aSxMc_1 As String() = Nothing
        Dim aSxZd_1 As String() = Nothing
        Dim aSxCd_1 As String() = Nothing
        Dim nArrLen As Integer = -1

        For Each oRowV As DataRowView In oWj1bView
            Dim cSxzd As String = oRowV.Item("sx_zd").Trim
            Dim enuValueSx As dllEvrerel_cj.modSxAutoValue.enuAutoValueSx = dllEvrerel_cj.modSxAutoValue.GetEnuValue(cSxzd)
            If enuValueSx = dllEvrerel_cj.modSxAutoValue.enuAutoValueSx.No Then
                Dim lCn As Boolean = False
                If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                    Dim nFlColX As Integer = Val(cSxzd.Substring(5))
                    If nFlColX <= 82 Then lCn = True
                ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                    lCn = True
                End If
                If lCn = True Then
                    nArrLen += 1
                    ReDim Preserve aSxMc_1(nArrLen), aSxZd_1(nArrLen), aSxCd_1(nArrLen)
                    aSxMc_1(nArrLen) = oRowV.Item("sx_mc").Trim
                    aSxZd_1(nArrLen) = oRowV.Item("sx_zd").Trim
                    aSxCd_1(nArrLen) = oRowV.Item("sx_cd").ToString
                End If
            End If
        Next

        Dim aSxZdmc(,) As String = Nothing
        If aSxMc_1 IsNot Nothing AndAlso aSxMc_1.Length > 0 Then
            Dim nRowNum As Integer = aSxMc_1.Length
            ReDim aSxZdmc(nRowNum - 1, 2)
            Dim nRowX As Integer
            For nRowX = 0 To nRowNum - 1
                aSxZdmc(nRowX, 0) = aSxMc_1(nRowX)
                aSxZdmc(nRowX, 1) = aSxZd_1(nRowX)
                aSxZdmc(nRowX, 2) = aSxCd_1(nRowX)
            Next
            Return aSxZdmc
        Else
            Return Nothing
        End If
    End Function
    Private Function z_GetZdmcArr_sel(ByVal aSxZdmc As Array) As String()
        ' Returns column 1, the field names, in row order; Nothing or an empty array gives
        ' Nothing.
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then Return Nothing
        Dim aZdmc As String()
        Dim nRowNum As Integer = aSxZdmc.GetLength(0)
        ReDim aZdmc(nRowNum - 1)
        Dim nRowX As Integer
        For nRowX = 0 To nRowNum - 1
            aZdmc(nRowX) = aSxZdmc(nRowX, 1)
        Next
        Return aZdmc
    End Function
    '  在属性名数组中，返回 cZdmc 的 序号，如果没有找到： 返回 -1
    Private Function z_GrtZdmcIndex(ByVal aSxZdmc As Array, ByVal cZdmc As String) As Integer
        ' A linear, case-sensitive search of column 1 that returns the first match.
        Dim nResult As Integer = -1
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then Return nResult
        Dim nRowNum As Integer = aSxZdmc.GetLength(0)
        Dim nRowX As Integer
        For nRowX = 0 To nRowNum - 1
            If aSxZdmc(nRowX, 1) = cZdmc Then
                nResult = nRowX
                Exit For
            End If
        Next
        Return nResult
    End Function
    Private Function z_OutExcel(ByVal oWj1dRowV1 As DataRowView, ByVal oDtView1 As DataView, ByVal aSxZdmc As String(,), _
                                    ByVal cBt_2 As String, ByVal aTjItems As String(,), ByVal aTjSele As Boolean(), ByVal oRadBtRowMul As RadioButton) As Integer
        Dim nOutNum As Integer = 0
        ' Empty or missing data shows a message and reports 0 rows written.
        If oDtView1 Is Nothing OrElse oDtView1.Count <= 0 Then
            MessageBox.Show("没有找到满足条件的输出数据！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return nOutNum
        End If


        Dim nB2 As Integer = 2
        Dim cStatiCol As String = Nothing
        Dim aSxZdmc_1 As String(,)
        ' On the third tab the fields pass through unchanged and nB2 stays 2. Otherwise, with at
        ' most one WJ1_I field, the array is rebuilt from the statistic items. The N placeholders
        ' in the names are then filled in.
        If Me.zc_Bmc_ks = Me.za_Bmc_ks(2) Then
            aSxZdmc_1 = aSxZdmc
        Else
            nB2 = Me.z_GetWj1_I_Count(aSxZdmc)
            If nB2 <= 1 Then
                aSxZdmc_1 = Me.z_NewSxZdmc(aSxZdmc, aTjItems, aTjSele)
            Else
                aSxZdmc_1 = aSxZdmc
            End If
            Me.z_ChecNumName(aSxZdmc_1)
            If Me.zc_Bmc_ks = Me.za_Bmc_ks(0) AndAlso Me.zl_Pingyu1 = True Then    '   评语 将显示在考试页面中
                cStatiCol = "评语"
            End If
        End If

        ' With more than one WJ1_I field, nBt2Num is 1 plus the number of ticked statistic items;
        ' for example, True, False, True gives 3.
        Dim nBt2Num As Integer = 1
        If nB2 > 1 Then
            Dim nArrX As Integer
            For nArrX = 0 To aTjSele.Length - 1
                If aTjSele(nArrX) = True Then
                    nBt2Num += 1
                End If
            Next
        End If


        ' The report type stays 0 unless the multi-row option is checked. In that case it is 1 on
        ' the third tab and nBt2Num elsewhere.
        Dim nRptType As Integer = 0
        If oRadBtRowMul.Checked = True Then
            If Me.zc_Bmc_ks = Me.za_Bmc_ks(2) Then
                nRptType = 1
            Else
                nRptType = nBt2Num
            End If
        End If

        Dim cYbFile As String = Nothing
        If oWj1dRowV1 IsNot Nothing Then
            Dim nYbbh As Integer = oWj1dRowV1.Item("ybbh")
            Dim cYbmc As String = oWj1dRowV1.Item("ybmc").ToString.Trim
            cYbFile = Me.z_GetTempYbFile(Me.zc_Bmc_ks, cYbmc)
            ' The template is downloaded into the temp path only when it is not already there and
            ' the row is not newly added; an added row has no stored file to fetch.
            If File.Exists(cYbFile) = False AndAlso oWj1dRowV1.Row.RowState <> Data.DataRowState.Added Then
                Dim cTemp As String = claDatumBusi.YbwjDownLoad(Me.zo_Wj8RowV, oWj1dRowV1.Item("bmc").Trim, _
                                            modFilesOu2.z_GetYbName(nYbbh), cYbFile)
            End If
        End If

        Dim cOutFile As String = Me.CjFileBrowser1.texFile.Text.Trim
        Dim cBjmc As String
        ' When a template file exists, an empty name is passed; otherwise the library combo text
        ' is sent along.
        If cYbFile IsNot Nothing AndAlso File.Exists(cYbFile) = True Then
            cBjmc = ""
        Else
            cBjmc = Me.CjXxkCombo1.CjComboBox1.Text.Trim
        End If

        Dim nColPx As Boolean = True
        Dim aEndNote As String() = Me.z_OutEndNote()
        ' The routine's return value, the number written, becomes the method's result.
        nOutNum = modOutExcel.z_OutputExcel(aSxZdmc_1, cYbFile, cBjmc, cOutFile, Me.zo_WaitMess, oDtView1, _
                    nColPx, nRptType, cBt_2, 1, aEndNote, cStatiCol, nBt2Num)
        Return nOutNum
    End Function
    Private Sub z_ChecNumName(ByVal aSxZdmc As String(,))
        ' Replaces the first N1, N2 or N3 in the display name of each WJ1_IN1..3 field with the
        ' matching spinner value, using the first-tab spinners on tab 0 and the others elsewhere.
        ' For example, "Top N1" with 10 becomes "Top 10". The array is changed in place, so the
        ' caller's array changes too.
        If aSxZdmc Is Nothing OrElse aSxZdmc.GetLength(0) <= 0 Then Exit Sub
        Dim nRowX As Integer
        For nRowX = 0 To aSxZdmc.GetLength(0) - 1
            Dim cZdmc As String = aSxZdmc(nRowX, 1)
            Dim cName As String
            Dim nNum As Integer
            If cZdmc = "WJ1_IN1" Then
                cName = "N1"
                If Me.zc_Bmc_ks = Me.za_Bmc_ks(0) Then
                    nNum = numN1_1.Value
                Else
                    nNum = numN1_2.Value
                End If
            ElseIf cZdmc = "WJ1_IN2" Then
                cName = "N2"
                If Me.zc_Bmc_ks = Me.za_Bmc_ks(0) Then
                    nNum = numN2_1.Value
                Else
                    nNum = numN2_2.Value
                End If
            ElseIf cZdmc = "WJ1_IN3" Then
                cName = "N3"
                If Me.zc_Bmc_ks = Me.za_Bmc_ks(0) Then
                    nNum = numN3_1.Value
                Else
                    nNum = numN3_2.Value
                End If
            Else
                cName = ""
            End If
            If cName <> "" Then
                Dim cZdmc_1 As String = aSxZdmc(nRowX, 0)
                Dim nIndex As Integer = cZdmc_1.IndexOf(cName)
                If nIndex >= 0 Then
                    aSxZdmc(nRowX, 0) = cZdmc_1.Substring(0, nIndex) & nNum.ToString & cZdmc_1.Substring(nIndex + cName.Length)
                End If
            End If
        Next

    End Sub
    Private Function z_OutEndNote() As String()
        Dim nNoteRow As Integer = 0
        ' Starts with a header row and adds up to two note rows; if only the header remains,
        ' Nothing is returned so no note is written.
        Dim aEndNote As String() = {"注释："}
        '   当前‘年级’中包含的 非年级
        If Me.zc_Wjfl = "" AndAlso Me.za_NoFlFw(1) <> "" Then
            nNoteRow += 1
            ReDim Preserve aEndNote(nNoteRow)
            aEndNote(nNoteRow) = "  在年级统计数据中，不包含：" + Me.za_NoFlFw(0) + "。"
        End If
        '   分数等级
        Dim aFsdjMc As String() = Nothing
        Dim aFsdjVal As Integer() = Nothing
        ' Grade bands come from the tab 0 or tab 1 settings; the third tab has none, so no grade
        ' row is added.
        If Me.zc_Bmc_ks = Me.za_Bmc_ks(0) Then
            If Me.za_FsdjVal1 IsNot Nothing AndAlso Me.za_FsdjVal1.Length > 0 Then
                aFsdjVal = Me.za_FsdjVal1
                aFsdjMc = Me.za_FsdjMc1
            End If
        ElseIf Me.zc_Bmc_ks = Me.za_Bmc_ks(1) Then
            If Me.za_FsdjVal2 IsNot Nothing AndAlso Me.za_FsdjVal2.Length > 0 Then
                aFsdjVal = Me.za_FsdjVal2
                aFsdjMc = Me.za_FsdjMc2
            End If
        End If

        If aFsdjMc IsNot Nothing Then
            nNoteRow += 1
            ReDim Preserve aEndNote(nNoteRow)
            aEndNote(nNoteRow) = " ‘分数等级’中对应的分数段："
            Dim nDjX As Integer
            ' Each band adds its name, " >= ", its value and " > ". For example, names A and B
            ' with values 90 and 80 give "A >= 90 > B >= 80 > ", and the closing label is added
            ' last.
            For nDjX = 0 To aFsdjVal.Length - 1
                aEndNote(nNoteRow) &= aFsdjMc(nDjX) & " >= " & aFsdjVal(nDjX).ToString & " > "
            Next
            aEndNote(nNoteRow) &= "不及格"
            aFsdjVal = Nothing
        End If

        If nNoteRow > 0 Then
            Return aEndNote
        Else
            Return Nothing
        End If
    End Function

End Class
