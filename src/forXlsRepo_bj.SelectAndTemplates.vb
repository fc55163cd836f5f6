' Edits and stores report templates for three report modes; each mode is chosen by comparing
' zc_Bmc_bj with an entry of za_Bmc_bj. Each mode has its own DataView, template combo,
' exam-number box, subject combo, output-field array and class-key array. A template row's ybgs
' text is the shared format: z_YbSetFrash writes it and z_GetZdmc_yb reads it back, so
' z_YbmcChange can restore the exam number, subject, output fields and classes into the form.
' z_YbFileSet dispatches the template menu, and rename and delete change the database through
' claDatumBusi.ChangeTable, keeping the view row and combo in step with the result. Some helpers
' branch on CjTabCtrl1.SelectedIndex and others on zc_Bmc_bj, so the selected tab has to match the
' active mode.
Option Strict Off
Imports System.Data.SqlServerCe
Imports System.IO
Imports dllCommon_cj
Imports dllEvrerel_cj2

Partial Public Class forXlsRepo_bj
    Inherits dllEvrerel_cj2.for_Mod1

    'To指定树目录...
    Dim za_Bmc_bj$()
    'To指定样板文件目录...
    Dim za_SxZdmc1$(,)
    'To指定成绩表目录...
    Dim za_SxZdmc2$(,)
    'To指定学生报告...
    Dim za_SxZdmc_tmp3$(,)
    ''' <summary>
    ''' Exam numbers for the third mode. They are filled by the dialog in z_KsbhSele or by splitting
    ''' the template's exam text on ", " in z_YbmcChange, and the first entry is shown when the exam
    ''' dialog reopens.
    ''' </summary>
    Dim za_Ksbh3$()

    '科目改变时修改相应输出项目...
    Private Sub z_YbmcChange(oWj1dView As DataView, oCombYbmc As ComboBox, oComKskm As ComboBox, _
                             ByRef aBjSeleKeys$())
        ' Runs when a template is picked. It reads the row behind oCombYbmc, restores its class
        ' keys into aBjSeleKeys, reloads the subject list for the stored exam and fills the output
        ' items, then selects the stored subject in oComKskm.
        Dim aTopTow$()
        Dim cKsbh1$
        Dim i1%, i2%, aZdmc_yb$()

        i1 = oCombYbmc.SelectedIndex
        Dim oWj1dRowV = z_GetWj1dRowV(i1, oWj1dView)

        '加载学生输出项目'
        aTopTow = New String() {"", ""}
        ' aTopTow must have two slots: z_GetZdmc_yb puts the "flag~,~exam" line in slot 0 and the
        ' subject line in slot 1. Both stay "" when the row has no ybgs.
        aZdmc_yb = z_GetZdmc_yb(oWj1dRowV.Row, aTopTow, aBjSeleKeys)

        '选中对应科目'
        i2 = -1
        Dim cKmBmc$ = aTopTow(1)
        If zc_Bmc_bj = za_Bmc_bj(0) Then
            ' The first mode stores one subject code, which is found by its position in the global
            ' za_Km_Bmc list.
            i2 = Array.IndexOf(za_Km_Bmc, cKmBmc)
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            '二：成绩表、...
            Dim aKmBmc = namArrays.StriToArra(cKmBmc, ",")
            ' The second mode stores a comma-joined list of subject codes, and only a list of two
            ' or more is taken. A single code leaves i2 at -1, so it falls into the default
            ' handling below.
            If aKmBmc IsNot Nothing AndAlso aKmBmc.Length > 1 Then
                i2 = 0
                za_HzkmBmc2 = aKmBmc
            End If
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            Dim aKmBmc = namArrays.StriToArra(cKmBmc, ",")
            If aKmBmc IsNot Nothing AndAlso aKmBmc.Length > 0 Then
                ' Third mode: several codes select the last combo entry and are kept in
                ' za_HzkmBmc3, while one code is looked up in za_Km_Bmc. Example: "A,B" gives
                ' Count-1, and "A" gives its position in za_Km_Bmc.
                If aKmBmc.Length > 1 Then
                    i2 = oComKskm.Items.Count - 1
                    za_HzkmBmc3 = aKmBmc
                Else
                    i2 = Array.IndexOf(za_Km_Bmc, cKmBmc)
                End If
            End If
        End If
        ' AndAlso binds tighter than OrElse, so this reads as "i2 < 0, or a combo that exists but
        ' is too short for i2". The reset drops the stored output fields and replaces the exam
        ' line with "0", while the class keys already restored stay.
        If i2 < 0 OrElse oComKskm IsNot Nothing AndAlso i2 > oComKskm.Items.Count - 1 Then
            MessageBox.Show("当前‘样板文件’无效！" & vbCrLf & _
                         "数据表已变更，与当前‘样板文件’的设置参数不匹配，故用默认值取代。", "提示", _
                         MessageBoxButtons.OK, _
                         MessageBoxIcon.Information)
            i2 = 0
            aZdmc_yb = Nothing
            aTopTow(0) = "0"
        End If

        ' Takes the exam text that z_YbSetFrash writes after the "~,~" separator that follows the
        ' flag.
        cKsbh1 = namStrings.GetFgfRight(aTopTow(0), "~,~")
        ' z_IntKskm branches on the selected tab, not on zc_Bmc_bj, and rebuilds that tab's
        ' subject arrays. It must therefore run before the subject is selected below.
        z_IntKskm(cKsbh1)

        If zc_Bmc_bj = za_Bmc_bj(0) Then
            texKsbhSele1.Text = cKsbh1
            z_PutSxValue1(aZdmc_yb)
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            texKsbhSele2.Text = cKsbh1
            z_PutSxValue2(aZdmc_yb)
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            texKsbhSele3.Text = cKsbh1
            ' The third mode keeps its exams as a list, and the ", " separator matches how
            ' z_KsbhSele joins them into the text box.
            za_Ksbh3 = namArrays.StriToArra(cKsbh1, ", ")
            z_PutSxValue3(aZdmc_yb)
        End If
        ' The combo now lists the exam's subjects (za_KmBmc1), so the template's subject is found there.
        If zc_Bmc_bj = za_Bmc_bj(0) AndAlso za_KmBmc1 IsNot Nothing Then i2 = Math.Max(0, Array.IndexOf(za_KmBmc1, cKmBmc))
        ' Setting SelectedIndex can raise the combo's selection events, so it comes after the
        ' subject arrays and text boxes are already filled.
        If oComKskm IsNot Nothing Then oComKskm.SelectedIndex = i2
    End Sub

    ''' <summary>
    ''' Opens the statistics-item picker with the current flags. Only on OK are aTjSele (ByRef), the
    ''' summary text and the group-box visibility updated, so Cancel changes nothing.
    ''' </summary>
    Private Sub z_TjItemsSele(aTjItems$(,), ByRef aTjSele() As Boolean, texTjSele As TextBox)
        Dim oDlgRslt As DialogResult
        Dim oItemsSele As forItemsSele

        oItemsSele = New forItemsSele("选择统计项", aTjItems, aTjSele, 1, -1)

        oDlgRslt = oItemsSele.ShowDialog()
        If oDlgRslt = DialogResult.OK Then
            aTjSele = oItemsSele.z_GetItemsSele_arr()
            z_TexTjSele(aTjItems, aTjSele, texTjSele)
            z_GroupBoxVisble12()
        End If
    End Sub
    ''' <summary>
    ''' Turns class keys into class names using the parallel arrays za_Bjkey and za_Bjmc, and skips
    ''' keys that are not found. Example: keys {"k2","k9"}, za_Bjkey {"k1","k2"} and za_Bjmc
    ''' {"C1","C2"} give "C2". aBjSeleKeys must not be Nothing.
    ''' </summary>
    Private Sub z_TexBjSele(aBjSeleKeys$(), oTexBjSele As TextBox)
        Dim i1%

        oTexBjSele.Text = ""
        For i = 0 To aBjSeleKeys.Length - 1
            i1 = Array.IndexOf(za_Bjkey, aBjSeleKeys(i))
            If i1 >= 0 Then
                oTexBjSele.Text &= za_Bjmc(i1) & ", "
            End If
        Next

        If oTexBjSele.Text <> "" Then
            ' Removes the trailing ", " left by the loop.
            oTexBjSele.Text = oTexBjSele.Text.Substring(0, oTexBjSele.Text.Length - 2)
        End If
    End Sub
    ''' <summary>
    ''' Opens the exam-number picker for the current tab and applies the choice. The third tab takes
    ''' a list of exams, and the other tabs take a single one.
    ''' </summary>
    Private Sub z_KsbhSele(oTexKsbhSele As TextBox)
        Dim nKsbhCol%, cKsbh$

        ' The picker gets column 5 on the third tab and 4 otherwise, and this number goes to
        ' forKeyFdGrid unchanged.
        If CjTabCtrl1.SelectedIndex = 2 Then
            nKsbhCol = 5
        Else
            nKsbhCol = 4
        End If

        Dim oKeyFdGrid As forKeyFdGrid '考号设置...'
        Dim aTblMustFd$() = {"WJ1_C83", "WJ1_T03"}
        Dim aXxkPurpose = New Integer() {modXxkCMStripAcce.GetXxPurpose(CInt(zo_Wj8RowV("xxkbh")))}

        ' Pre-fills the dialog with the first stored exam on the third tab, or else with the
        ' trimmed text box. It uses Nothing when that box is blank.
        cKsbh = Nothing '显示原设置值'
        If CjTabCtrl1.SelectedIndex = 2 Then
            If za_Ksbh3 IsNot Nothing AndAlso za_Ksbh3.Length > 0 Then
                cKsbh = za_Ksbh3(0)
            End If
        ElseIf oTexKsbhSele.Text.Trim <> "" Then
            cKsbh = oTexKsbhSele.Text.Trim
        End If
        oKeyFdGrid = New forKeyFdGrid(aTblMustFd, CInt(zo_Wj8RowV("xxkbh")), "403", "", aXxkPurpose, _
                                      nKsbhCol, False, cKsbh)
        Dim odlgRslt = oKeyFdGrid.ShowDialog()
        If odlgRslt = DialogResult.OK Then
            If CjTabCtrl1.SelectedIndex = 2 Then
                ' Cloned so that za_Ksbh3 does not share the dialog's array.
                za_Ksbh3 = oKeyFdGrid.za_Value.Clone()

                oTexKsbhSele.Text = ""
                For i = 0 To za_Ksbh3.Length - 1
                    oTexKsbhSele.Text &= za_Ksbh3(i) & ", "
                Next
                ' Rewrites the box as the exams joined by ", ", which is the separator
                ' z_YbmcChange splits on.
                oTexKsbhSele.Text = oTexKsbhSele.Text.Substring(0, oTexKsbhSele.Text.Length - 2)
            ElseIf CjTabCtrl1.SelectedIndex = 1 Then
                ' On the second tab, a changed exam reloads its subjects. z_IntKskm resets
                ' za_HzkmBmc2 to all of that exam's subjects, so the summary text then lists every
                ' one of them.
                If oTexKsbhSele.Text <> oKeyFdGrid.za_Value(0) Then
                    oTexKsbhSele.Text = oKeyFdGrid.za_Value(0)
                    z_IntKskm(oTexKsbhSele.Text.Trim)

                    '部分成绩算法、...算入科目...'
                    texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
                End If
            Else
                ' On the first tab, a changed exam refills comKskm1 and selects its first subject,
                ' while an unchanged value keeps the current subject.
                If oTexKsbhSele.Text <> oKeyFdGrid.za_Value(0) Then
                    oTexKsbhSele.Text = oKeyFdGrid.za_Value(0)
                    z_IntKskm(oTexKsbhSele.Text.Trim)
                    comKskm1.SelectedIndex = 0
                End If
            End If
        End If
        ' Reached on both OK and Cancel.
        oKeyFdGrid.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the output-field picker with the non-empty names from aSxZdmc. aSxZdmc (ByRef) and its
    ''' text box are rebuilt only on OK, and only when the checked set differs from the one passed
    ''' in.
    ''' </summary>
    Private Sub z_SxmcSele(ByRef aSxZdmc$(,), oWj1bView As DataView, oTexSxmcSele As TextBox)
        Dim aZdmc_sel$()
        Dim oSxSele As forSxSele
        Dim aSxZdmc_new$()
        Dim oDlgRslt As DialogResult

        aZdmc_sel = z_GetZdmcArr_sel(aSxZdmc)
        oSxSele = New forSxSele(oWj1bView, aZdmc_sel, 1)

        oDlgRslt = oSxSele.ShowDialog()
        If oDlgRslt = Windows.Forms.DialogResult.OK Then
            If oSxSele.CjCheckGrid1.z_CheckedCompare(aZdmc_sel) = False Then
                aSxZdmc_new = oSxSele.CjCheckGrid1.z_CheckedZdmc()
                aSxZdmc = z_GetSxZdmc(oWj1bView, aSxZdmc_new, oTexSxmcSele)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user tick classes and writes the ticked keys back into aBjSeleKeys, while Cancel
    ''' keeps the old keys.
    ''' </summary>
    Private Sub z_BjSele(ByRef aBjSeleKeys$(), texBjSele As TextBox)
        Dim oBjSele As forItemsSele, oDlgRslt As DialogResult
        Dim i%, i1%, nn_b%
        Dim aBjSele() As Boolean

        ' The tick array follows the positions of za_Bjmc, so za_Bjkey must run parallel to it.
        ' Stored keys with no match are dropped here.
        ReDim aBjSele(za_Bjmc.Length - 1)
        For i = 0 To aBjSele.Length - 1
            aBjSele(i) = False
        Next
        If aBjSeleKeys IsNot Nothing AndAlso aBjSeleKeys.Length > 0 Then
            For i = 0 To aBjSeleKeys.Length - 1
                i1 = Array.IndexOf(za_Bjkey, aBjSeleKeys(i))
                If i1 >= 0 Then
                    aBjSele(i1) = True
                End If
            Next
        End If


        oBjSele = New forItemsSele("包含班级", za_Bjmc, aBjSele)
        oDlgRslt = oBjSele.ShowDialog()
        If oDlgRslt = DialogResult.OK Then
            aBjSele = oBjSele.z_GetItemsSele_arr()
            nn_b = -1
            ' ReDim to -1 gives a zero-length array, so ticking nothing yields an empty list, not
            ' Nothing, and z_TexBjSele can still loop over it.
            ReDim aBjSeleKeys(nn_b)
            For i = 0 To aBjSele.Length - 1
                If aBjSele(i) Then
                    nn_b += 1
                    ' Keys are collected in list order, and the array is resized to exactly the
                    ' ticked count (empty when nothing is ticked).
                    ReDim Preserve aBjSeleKeys(nn_b)
                    aBjSeleKeys(nn_b) = za_Bjkey(i)
                End If
            Next
            z_TexBjSele(aBjSeleKeys, texBjSele)
        End If
    End Sub

    ''' <summary>
    ''' Maps subject codes to display names through the parallel arrays aKmBmc and aKmBXm, keeping
    ''' the order of aHzkmBmc. Example: {"B","A"} with aKmBmc {"A","B","C"} and aKmBXm {"a","b","c"}
    ''' gives "b, a". Unknown codes are skipped, and Nothing gives "".
    ''' </summary>
    Private Function z_GetHzkm_jh(aHzkmBmc$(), aKmBXm$(), aKmBmc$()) As String
        Dim i As Integer, i1 As Integer
        Dim cTexKmSele$ = ""

        If aHzkmBmc IsNot Nothing AndAlso aHzkmBmc.Length > 0 Then
            For i = 0 To aHzkmBmc.Length - 1
                i1 = Array.IndexOf(aKmBmc, aHzkmBmc(i))
                If i1 >= 0 Then
                    cTexKmSele &= aKmBXm(i1) & ", "
                End If
            Next

            If cTexKmSele <> "" Then
                cTexKmSele = cTexKmSele.Substring(0, cTexKmSele.Length - ", ".Length)
            End If
        End If
        Return cTexKmSele
    End Function

    ''' <summary>
    ''' Loads the subjects of exam cKsbh1 into the arrays of the selected tab and enables that tab's
    ''' panel. A blank exam disables the panel instead.
    ''' </summary>
    Private Sub z_IntKskm(cKsbh1$)
        If CjTabCtrl1.SelectedIndex = 0 Then
            If cKsbh1 = "" Then
                texKsbhSele1.Text = ""
                Panel1.Enabled = False
            Else
                texKsbhSele1.Text = cKsbh1
                Panel1.Enabled = True
                za_KmBXm1 = Nothing
                za_KmBmc1 = Nothing
                ' The arrays are cleared first, so a failed lookup leaves Nothing and then falls
                ' back to the global lists below.
                claDatumBus_st.z_GetKskmArr(zo_Wj8RowV, cKsbh1, za_KmBXm1, za_KmBmc1)
            End If
            ' Only a Nothing array falls back to za_Km_BXm/za_Km_Bmc. With a blank exam, the
            ' previous arrays are kept.
            If za_KmBXm1 Is Nothing OrElse za_KmBXm1.Length < 0 Then
                za_KmBXm1 = za_Km_BXm
                za_KmBmc1 = za_Km_Bmc
            End If

            comKskm1.Items.Clear()
            comKskm1.Items.AddRange(za_KmBXm1)
        ElseIf CjTabCtrl1.SelectedIndex = 1 Then
            If cKsbh1 = "" Then
                texKsbhSele2.Text = ""
                Panel2.Enabled = False
            Else
                texKsbhSele2.Text = cKsbh1
                Panel2.Enabled = True
                za_KmBXm2 = Nothing
                za_KmBmc2 = Nothing
                claDatumBus_st.z_GetKskmArr(zo_Wj8RowV, cKsbh1, za_KmBXm2, za_KmBmc2)
            End If

            If za_KmBXm2 Is Nothing OrElse za_KmBXm2.Length < 0 Then
                za_KmBXm2 = za_Km_BXm
                za_KmBmc2 = za_Km_Bmc
            End If

            ' The second tab starts with every subject of the exam in the summary list, which
            ' overwrites any list set before this call.
            za_HzkmBmc2 = za_KmBmc2.Clone()
        ElseIf CjTabCtrl1.SelectedIndex = 2 Then
            If cKsbh1 = "" Then
                texKsbhSele3.Text = ""
                Panel3.Enabled = False
            Else
                texKsbhSele3.Text = cKsbh1
                Panel3.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits a template's ybgs text into parts: the first two entries go to aTopTow, entries
    ''' starting with "WJ1_" (any case) become the returned fields, and all others become class
    ''' keys. Example: "1~,~K1", "A", "WJ1_X", "C3" give aTopTow {"1~,~K1","A"}, fields {"WJ1_X"}
    ''' and keys {"C3"}.
    ''' </summary>
    Private Function z_GetZdmc_yb(oWj1dRow As DataRow, aTopTow$(), ByRef aBjSeleKeys$()) As String()
        Dim aZdAll$()
        Dim aZdmc_out$()
        Dim nn_a% = -1, nn_b% = -1

        aZdmc_out = Nothing
        ' A missing row, DBNull or blank text returns Nothing before aBjSeleKeys is touched, so
        ' the caller's previous class keys survive.
        If oWj1dRow Is Nothing Then Return aZdmc_out
        If oWj1dRow("ybgs") Is DBNull.Value Then Return aZdmc_out

        Dim cYbgs0$ = oWj1dRow("ybgs").Trim()
        If cYbgs0 = "" Then Return aZdmc_out '新添加行，未设置过...'

        aZdAll = namArrays.StrToArr(cYbgs0, False)
        ' The key list is reset to empty here so that keys from another template don't mix in. The
        ' field array stays Nothing when the text has no WJ1_ entries.
        ReDim aBjSeleKeys(nn_b)

        For i = 0 To aZdAll.Length - 1
            If i <= 1 Then
                aTopTow(i) = aZdAll(i)
            ElseIf aZdAll(i).StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                nn_a += 1
                ReDim Preserve aZdmc_out(nn_a)
                aZdmc_out(nn_a) = aZdAll(i)
            Else
                nn_b += 1
                ReDim Preserve aBjSeleKeys(nn_b)
                aBjSeleKeys(nn_b) = aZdAll(i)
            End If
        Next
        Return aZdmc_out
    End Function

    ''' <summary>
    ''' Runs one template menu action by index and shows the failure message for results of 0 or
    ''' less. Cancelled actions return 1 and stay silent, and so does an unknown index.
    ''' </summary>
    Private Sub z_YbFileSet(nIndex%)
        Dim nGetu% = 1

        Select Case nIndex
            Case 0 '打开
                nGetu = z_YbFileOpen()
            Case 1 '更新当前样板
                nGetu = z_YbSet14(nIndex)
            Case 2 '改名
                nGetu = z_YbNameChange()
            Case 3 '删除
                nGetu = z_YbDele()
            Case 4 '添加为新样板
                nGetu = z_YbSet14(nIndex)
        End Select

        If nGetu <= 0 Then
            MessageBox.Show("操作无效！，可能是权限不够。", "提示", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Routes to the overload with the arrays, view and combo of the active mode, and returns 1
    ''' when no mode matches.
    ''' </summary>
    Private Function z_YbFileOpen() As Int32
        Dim nGetu% = 1

        If zc_Bmc_bj = za_Bmc_bj(0) Then
            nGetu = z_YbFileOpen(za_SxZdmc1, zo_Wj1dView1, CombYbmc1)
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            nGetu = z_YbFileOpen(za_SxZdmc2, zo_Wj1dView2, CombYbmc2)
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            nGetu = z_YbFileOpen(za_SxZdmc_tmp3, zo_Wj1dView3, CombYbmc3)
        End If
        Return nGetu
    End Function
    ''' <summary>
    ''' Opens the template workbook of the selected row through modOutExcel.z_OutExce_Yb, after
    ''' putting a local copy in the per-mode temporary folder.
    ''' </summary>
    Private Function z_YbFileOpen(aSxZdmc$(,), oWj1dView As DataView, oCombYbmc As ComboBox) As Int32
        Dim cXktName$, cShowMess$, cYbFilePath$
        Dim lBtShowMess As Boolean, lBtSaveFileShow As Boolean, lBtFileExist As Boolean
        Dim cYbName$, cYbTmpDir$
        Dim bmh As Integer
        Dim nGetu% = 1

        ' With no output fields chosen it warns and returns 1, so z_YbFileSet shows no second
        ' message.
        If aSxZdmc Is Nothing Then '没有选择要输出的"输出项名称"
            MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Return nGetu
        End If
        Dim nIndex = oCombYbmc.SelectedIndex
        Dim oWj1dRowV = z_GetWj1dRowV(nIndex, oWj1dView)

        cShowMess = "    打开样板文件后，可以设置行宽，列宽，字体，字颜色，背景，单元格设置等。" & vbCrLf & _
                    "    可以自定义第一行内容。" & vbCrLf & _
                    "    第四行是报表各列的抬头名称，可以设置背景颜色和字体，但不能变更该行的用途！"
        lBtShowMess = True
        MessageBox.Show(cShowMess, "提示", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Asterisk)

        '1.检查更新...存入temp文件'
        lBtSaveFileShow = True
        bmh = oWj1dRowV("ybbh")
        cXktName = oWj1dRowV("Ybmc").ToString.Trim()

        '临时文件夹'
        cYbTmpDir = zc_YbTmpPath0 & "\" & zc_Bmc_bj
        '临时文件'
        cYbFilePath = modFilesOu2.z_GetTempYbFile(cYbTmpDir, cXktName)

        ' A missing local copy is downloaded under the file name built from ybbh. A row only added
        ' in memory has nothing stored to fetch.
        If Not File.Exists(cYbFilePath) Then '本地没有样板文件时下载...
            If oWj1dRowV.Row.RowState <> DataRowState.Added Then '新增行时无样板文件'
                cYbName = modFilesOu2.z_GetYbName(bmh)
                Dim cDownFile$ = claDatumBusi.YbwjDownLoad(zo_Wj8RowV, zc_Bmc_bj, cYbName, cYbFilePath)
            End If
        End If

        If File.Exists(cYbFilePath) Then
            lBtFileExist = True
        Else
            '没有样板文件'
            lBtFileExist = False
            ' If no file exists even after the download, the folder is created so the export call
            ' has somewhere to write a new workbook.
            Dim cDir$ = System.IO.Path.GetDirectoryName(cYbFilePath)
            If Not Directory.Exists(cDir) Then
                Directory.CreateDirectory(cDir)
            End If
        End If

        If lBtSaveFileShow Then
            '2.打开文件...'
            If lBtFileExist AndAlso Not lBtShowMess Then
                modOpenFile.OpenFileID(cYbFilePath)
                Return nGetu
            End If
        End If

        ' The text of CjXxkCombo1 is passed only when a new workbook is made, and an existing file
        ' gets "".
        If cYbFilePath IsNot Nothing AndAlso File.Exists(cYbFilePath) Then
            cXktName = ""
        Else
            cXktName = CjXxkCombo1.CjComboBox1.Text.Trim
        End If

        ' The last argument is 0 when zc_Bmc_bj is "403" and 1 otherwise.
        nGetu = modOutExcel.z_OutExce_Yb(lBtShowMess, lBtSaveFileShow, aSxZdmc, cYbFilePath, cXktName, zo_WaitMess, If(zc_Bmc_bj = "403", 0, 1))
        Return nGetu
    End Function

    ''' <summary>
    ''' After confirmation, gathers the active mode's exam text, subject code(s), output fields and
    ''' class keys. It then rewrites the selected template (nFlag 1) or adds a new one through
    ''' z_YbAdd, and answering No returns 1.
    ''' </summary>
    Private Function z_YbSet14(nFlag%) As Int32
        Dim cPrompDoc$
        Dim lBtOk As Boolean
        Dim oDlgRslt As DialogResult
        Dim nGetu% = 1

        If nFlag = 1 Then
            cPrompDoc = "是否用当前设置（科目、输出项、班级范围 ...）更新样板设置？"
        Else
            cPrompDoc = "将当前设置（科目、输出项、包含班级 ...）添加为新样板？"
        End If

        oDlgRslt = MessageBox.Show(cPrompDoc, "提示", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question)
        If oDlgRslt <> Windows.Forms.DialogResult.Yes Then Return nGetu

        lBtOk = True
        If zc_Bmc_bj = za_Bmc_bj(0) Then
            Dim nIndex%, cKmBmc$, aZdmc$()
            '档案、过程
            nIndex = comKskm1.SelectedIndex
            ' Expects a subject to be selected. A SelectedIndex of -1 cannot index za_KmBmc1.
            cKmBmc = za_KmBmc1(nIndex) '科目帮助码
            aZdmc = z_GetZdmcArr_sel(za_SxZdmc1) '去掉空的'

            If nFlag = 1 Then
                nGetu = z_YbSetFrash(zo_Wj1dView1, CombYbmc1, lBtOk, cKmBmc, aZdmc, za_BjSeleKeys1, texKsbhSele1.Text)
            Else
                nGetu = z_YbAdd(zo_Wj1dView1, CombYbmc1, lBtOk, cKmBmc, aZdmc, za_BjSeleKeys1, texKsbhSele1.Text)
            End If
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            '成绩表、...
            Dim cHzkmBmc$, aZdmc$()
            ' The second mode stores its summary subjects as one comma-joined line, which
            ' z_YbmcChange splits again on ",".
            cHzkmBmc = namArrays.ArraToStri(za_HzkmBmc2, ",")
            aZdmc = z_GetZdmcArr_sel(za_SxZdmc2)

            If nFlag = 1 Then
                nGetu = z_YbSetFrash(zo_Wj1dView2, CombYbmc2, lBtOk, cHzkmBmc, aZdmc, za_BjSeleKeys2, texKsbhSele2.Text)
            Else
                nGetu = z_YbAdd(zo_Wj1dView2, CombYbmc2, lBtOk, cHzkmBmc, aZdmc, za_BjSeleKeys2, texKsbhSele2.Text)
            End If
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            '家长报告单/学生报告, ...
            Dim nIndex%, cKmBmc$, aZdmc$()
            '档案、过程
            nIndex = comKskm3.SelectedIndex
            ' The last combo item stands for the combined subjects in za_HzkmBmc3, and any other
            ' index is read from the global za_Km_Bmc.
            If nIndex = comKskm3.Items.Count - 1 Then
                cKmBmc = namArrays.ArraToStri(za_HzkmBmc3, ",")
            Else
                cKmBmc = za_Km_Bmc(nIndex) '科目帮助码
            End If
            aZdmc = Nothing '选了科目，无需选输出项目...

            If nFlag = 1 Then
                nGetu = z_YbSetFrash(zo_Wj1dView3, CombYbmc3, lBtOk, cKmBmc, aZdmc, za_BjSeleKeys3, texKsbhSele3.Text)
            Else
                nGetu = z_YbAdd(zo_Wj1dView3, CombYbmc3, lBtOk, cKmBmc, aZdmc, za_BjSeleKeys3, texKsbhSele3.Text)
            End If
        End If

        ' Only updates report completion here; additions show nothing.
        If nFlag = 1 AndAlso nGetu > 0 Then
            MessageBox.Show("更新操作完毕！", "提示", MessageBoxButtons.OK)
        End If
        Return nGetu
    End Function
    ''' <summary>
    ''' Rebuilds the ybgs text for the selected wj1d row. Its lines, joined by vbCrLf, are the flag
    ''' and "~,~" and the exam, then the subject code(s), each field and each class key. Example:
    ''' exam "K1", subject "A", field "WJ1_X" and key "C3" give four lines "1~,~K1", "A", "WJ1_X",
    ''' "C3". z_GetZdmc_yb reads this back.
    ''' </summary>
    Private Function z_YbSetFrash(oWj1dView As DataView, oCombYbmc As ComboBox, lBtOneChecked As Boolean, cKmBmc$, _
                                  aZdmc$(), aBjSeleKeys$(), cKsbh As String) As Int32
        Dim aYbgsgit$, cYbgs$, aYbgsgit0$, cIns$, nZdCk%, nBjCk%
        Dim nIndex%, cUniqueKey$, cBmc$
        Dim nGetu% = 1

        nIndex = oCombYbmc.SelectedIndex
        Dim oWj1dRowV = z_GetWj1dRowV(nIndex, oWj1dView)

        If lBtOneChecked Then
            aYbgsgit0 = "1"
        Else
            aYbgsgit0 = "0"
        End If

        aYbgsgit0 &= "~,~" & cKsbh
        cIns = vbCrLf & cKmBmc : aYbgsgit = ""

        If aZdmc IsNot Nothing AndAlso aZdmc.Length > 0 Then
            For nZdCk = 0 To aZdmc.Length - 1
                aYbgsgit &= vbCrLf & aZdmc(nZdCk)
            Next
        End If

        cYbgs = "" '班级字段
        If aBjSeleKeys IsNot Nothing AndAlso aBjSeleKeys.Length > 0 Then
            For nBjCk = 0 To aBjSeleKeys.Length - 1
                cYbgs &= vbCrLf & aBjSeleKeys(nBjCk)
            Next
        End If
        cYbgs = aYbgsgit0 & cIns & aYbgsgit & cYbgs

        cBmc = zc_Bmc_bj
        cUniqueKey = oWj1dRowV("UniqueKey").Trim()
        ' The ybgs text goes in as the ? parameter, while bmc and UniqueKey are put into the text
        ' with single quotes doubled.
        Dim cSqlUpDa$ = "Update wj1d Set ybgs= ? Where bmc='" & Replace(cBmc, "'", "''") & "' AND UniqueKey='" & Replace(cUniqueKey, "'", "''") & "'"
        nGetu = claDatumBusi.ChangeTable(zo_Wj8RowV, cSqlUpDa$, cYbgs)

        ' The cached row is changed only after the database accepted the update. AcceptChanges
        ' keeps the row from showing as a pending edit.
        If nGetu > 0 Then
            oWj1dRowV("ybgs") = cYbgs
            oWj1dRowV.Row.AcceptChanges()
        End If
        Return nGetu
    End Function

    Private Function z_YbNameChange() As Int32
        Dim nGetu% = 1

        If zc_Bmc_bj = za_Bmc_bj(0) Then
            nGetu = z_YbNameChange(zo_Wj1dView1, CombYbmc1)
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            nGetu = z_YbNameChange(zo_Wj1dView2, CombYbmc2)
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            nGetu = z_YbNameChange(zo_Wj1dView3, CombYbmc3)
        End If

        Return nGetu
    End Function
    ''' <summary>
    ''' Renames the selected template in this order: the local file, then the row, then the
    ''' database. A database failure puts the row name and the file name back.
    ''' </summary>
    Private Function z_YbNameChange(oWj1dView As DataView, oCombYbmc As ComboBox) As Int32
        Dim cYbmc0$, cYbmc1$, cUniqueKey$, cBmc$
        Dim nIndex%
        Dim oYbmcChange As forCommText, oDlgRslt As DialogResult
        Dim nGetu% = 1

        nIndex = oCombYbmc.SelectedIndex
        Dim oWj1dRowV = z_GetWj1dRowV(nIndex, oWj1dView)

        cYbmc0 = oWj1dRowV("ybmc").Trim
        oYbmcChange = New forCommText("改名", "样板名称", cYbmc0)

        oDlgRslt = oYbmcChange.ShowDialog()
        If oDlgRslt <> DialogResult.OK Then Return nGetu

        cYbmc1 = oYbmcChange.CjTextBox1.Text.Trim()
        ' Cancel, an unchanged name or a name rejected by z_IsOk_Ybmc returns 1 without any
        ' change.
        If cYbmc0 = cYbmc1 Then Return nGetu

        If Not modFilesOu2.z_IsOk_Ybmc(oWj1dView, cYbmc1, 0) Then Return nGetu

        '1.更改文件名'
        Dim cYbTmpDir As String = zc_YbTmpPath0 & "\" & zc_Bmc_bj
        If Not modFilesOu2.z_YbmcChange(cYbmc1, cYbmc0, cYbTmpDir) Then
            Return nGetu
        End If

        '2.更改数据库'
        oWj1dRowV("ybmc") = cYbmc1
        oWj1dRowV.Row.AcceptChanges()

        cBmc = zc_Bmc_bj
        cUniqueKey = oWj1dRowV("UniqueKey").Trim()
        Dim cSqlUpDa$ = "Update wj1d Set ybmc= ? Where bmc='" & Replace(cBmc, "'", "''") & "' AND UniqueKey='" & Replace(cUniqueKey, "'", "''") & "'"
        nGetu = claDatumBusi.ChangeTable(zo_Wj8RowV, cSqlUpDa, cYbmc1)
        If nGetu > 0 Then
            ' Replaces the combo item at the same index, which relies on combo positions matching
            ' the rows that z_GetWj1dRowV returns.
            oCombYbmc.Items(nIndex) = cYbmc1
        Else
            oWj1dRowV("ybmc") = cYbmc0
            oWj1dRowV.Row.AcceptChanges()
            ' The arguments are swapped compared with the first call, which renames the file back
            ' to the old name.
            Call modFilesOu2.z_YbmcChange(cYbmc0, cYbmc1, cYbTmpDir)
        End If
        Return nGetu
    End Function

    Private Function z_YbDele() As Int32
        Dim nGetu% = 1

        Dim oDlgRslt As DialogResult
        Dim cPromptDoc$ = "是否删除当前样板？"
        oDlgRslt = MessageBox.Show(cPromptDoc, "提示", _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question)
        If oDlgRslt <> Windows.Forms.DialogResult.Yes Then Return nGetu

        If zc_Bmc_bj = za_Bmc_bj(0) Then
            nGetu = z_YbDele(zo_Wj1dView1, CombYbmc1)
        ElseIf zc_Bmc_bj = za_Bmc_bj(1) Then
            nGetu = z_YbDele(zo_Wj1dView2, CombYbmc2)
        ElseIf zc_Bmc_bj = za_Bmc_bj(2) Then
            nGetu = z_YbDele(zo_Wj1dView3, CombYbmc3)
        End If
        Return nGetu
    End Function
    ''' <summary>
    ''' Deletes the selected template, starting with the database row. Only on success are the
    ''' stored file, the view row and the combo item removed.
    ''' </summary>
    Private Function z_YbDele(oWj1dView As DataView, oCombYbmc As ComboBox) As Int32
        Dim cBmc$, cUniqueKey$, cSqlUpDa$, cYbName$
        Dim nGetu% = 1, nYbbh As Integer, nIndex%

        nIndex = oCombYbmc.SelectedIndex
        Dim oWj1dRowV = z_GetWj1dRowV(nIndex, oWj1dView)

        cBmc = zc_Bmc_bj
        cUniqueKey = oWj1dRowV("UniqueKey").Trim
        cSqlUpDa = "Delete From wj1d Where bmc='" & Replace(cBmc, "'", "''") & "' AND UniqueKey='" & Replace(cUniqueKey, "'", "''") & "'"
        nGetu = claDatumBusi.ChangeTable(zo_Wj8RowV, cSqlUpDa)

        If nGetu > 0 Then
            ' Ybbh is read before Delete, because a deleted DataRow's current values can't be read
            ' afterwards.
            nYbbh = oWj1dRowV("Ybbh")
            cYbName = modFilesOu2.z_GetYbName(nYbbh)

            '删除文件...
            claDatumBusi.YbwjDelete(zo_Wj8RowV, zc_Bmc_bj, cYbName)
            oWj1dRowV.Delete()

            ' AcceptChanges removes the deleted row from the table, so view rows and combo items
            ' keep matching positions for the RemoveAt below.
            oWj1dView.Table.AcceptChanges()
            oCombYbmc.Items.RemoveAt(nIndex)
        End If
        Return nGetu
    End Function
End Class
