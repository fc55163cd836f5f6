' Manages saved report templates for the Excel report form, in one of three modes picked by
' comparing zc_Bmc_ks with za_Bmc_ks(0), (1) and (2), each with its own controls and arrays. A
' template row's "ybgs" text is parsed by z_GetZdmc_yb and pushed into the controls by
' z_YbmcChange. z_YbSetFrash writes the same layout back to the wj1d table, and z_YbSet14,
' z_YbNameChange and z_YbFileOpen are reached through z_YbFileSet. z_IntKskm must refill the
' per-mode subject arrays (za_KmBXm*, za_KmBmc*) before any subject index is looked up in them.
' Dialog helpers collect exam numbers, output fields and statistic items and refresh the matching
' text boxes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllCommon_cj
Imports dllCommon_cj.namArrays
Imports dllCommon_cj.namStrings
Imports System.IO

Imports System.Data.SqlServerCe
Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

#Region "    函数，子程序。"


    ''' <summary>
    ''' Writes a grade name into conZdmc_Fsdj by comparing the row's WJ1_I81 score with each
    ''' threshold in order and taking the name at the first threshold the score reaches. ziFsdjMc
    ''' needs one more entry than aFsdjVal for the fall-through case. Example: thresholds {90,75,60}
    ''' with four names; a score of 80 stops at I=1, and a score of 50 ends the loop with I=3 and
    ''' takes the fourth name.
    ''' </summary>
    Private Sub z_PutFsdj(ByVal oRow As DataRow, ByVal aFsdjVal() As Integer)
        If aFsdjVal Is Nothing Then Exit Sub
        If aFsdjVal.Length = 0 Then Exit Sub
        Dim ziFsdjMc() As String
        ' The name list depends on which mode is active.
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            ziFsdjMc = za_FsdjMc1
        Else
            ziFsdjMc = za_FsdjMc2
        End If

        Dim I%
        Dim M% = oRow("WJ1_I81")
        For I = 0 To aFsdjVal.Length - 1
            If M >= aFsdjVal(I) Then
                oRow(conZdmc_Fsdj) = ziFsdjMc(I)
                Exit For
            End If
        Next
        If I = aFsdjVal.Length Then
            oRow(conZdmc_Fsdj) = ziFsdjMc(I)
        End If


    End Sub
    ''' <summary>
    ''' Loads the template selected in oCombYbmc and restores its exam numbers, subject, header-row
    ''' radio choice, output fields and statistic flags into the active mode's controls.
    ''' </summary>
    Private Sub z_YbmcChange(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox, ByVal oComKskm As ComboBox, ByVal aIncluItems() As Boolean)
        Dim oWj1dRowV As DataRowView

        Dim oRowTextTow(1) As String
        oRowTextTow(0) = "" : oRowTextTow(1) = ""
        Dim aSxhYbgs(), aHzkmBmc() As String
        Dim sKsbh, sKmBmc As String
        Dim nKmIndexTmp% = oCombYbmc.SelectedIndex
        oWj1dRowV = z_GetWj1dRowV(nKmIndexTmp, oWj1dView)
        ' oRowTextTow receives the first two ybgs entries: the radio flag joined to the exam
        ' numbers by "~,~", then the subject code(s).
        aSxhYbgs = z_GetZdmc_yb(oWj1dRowV.Row, oRowTextTow, aIncluItems)


        sKsbh = GetFgfRight(oRowTextTow(0), "~,~")
        ' Subject lists must be rebuilt for these exam numbers before the subject code is searched
        ' in them below.
        z_IntKskm(sKsbh)
        Dim nKmIndex% = -1
        sKmBmc = oRowTextTow(1)
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            nKmIndex = Array.IndexOf(za_KmBmc1, sKmBmc)

        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            ' A comma list of more than one code means a combined template. z_YbSet14 then appends
            ' a six-character "WJ1_I<digit>" marker as the last field, which holds the summary
            ' combo index and is removed from the field list here.
            aHzkmBmc = StriToArra(sKmBmc, ",") ' 如果是多科，取模板名称，中有不相同的合并添加。若只有一个，添加为单选钮
            If aHzkmBmc IsNot Nothing Then
                If aHzkmBmc.Length > 1 Then
                    za_HzkmBmc2 = aHzkmBmc
                    If aSxhYbgs IsNot Nothing AndAlso aSxhYbgs.Length > 0 Then
                        Dim sHzLast$ = aSxhYbgs(aSxhYbgs.Length - 1)
                        If sHzLast.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) AndAlso sHzLast.Length = 6 Then
                            nKmIndex = Val(sHzLast.Substring("WJ1_I".Length))
                            ReDim Preserve aSxhYbgs(aSxhYbgs.Length - 2)
                        End If
                    End If
                End If
            End If


        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
            Dim aKskm_sel2() As String = StriToArra(sKmBmc, ",") ' 如果是多科，取模板名称，中有不相同的合并添加。若只有一个，添加为单选钮）

            If aKskm_sel2 IsNot Nothing AndAlso aKskm_sel2.Length > 0 Then
                If aKskm_sel2.Length > 1 Then
                    ' In mode 2 the last combo entry stands for a combined-subject selection.
                    nKmIndex = oComKskm.Items.Count - 1
                    za_HzkmBmc3 = aKskm_sel2

                Else
                    nKmIndex = Array.IndexOf(za_Km_Bmc, sKmBmc)
                End If

            End If

        End If


        ' An index that falls outside the combo means the stored settings no longer match the
        ' data. Defaults are used instead: first subject, no fields, radio flag "0".
        If nKmIndex < 0 OrElse nKmIndex > oComKskm.Items.Count - 1 Then
            Call MessageBox.Show("当前‘样板文件’无效！" + vbCrLf + "数据表已变更，与当前‘样板文件’的设置参数不匹配，故用默认值取代。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            nKmIndex = 0
            aSxhYbgs = Nothing
            oRowTextTow(0) = "0"
        End If

        ' Only the first character of the header entry is the radio flag ("0" or "1"), as written
        ' by z_YbSetFrash.
        Dim lRadOneChekAs% = Val(oRowTextTow(0).Substring(0, 1))


        z_PutRadBtRowOne(lRadOneChekAs)

        If zc_Bmc_ks = za_Bmc_ks(0) Then
            texKsbhSele1.Text = sKsbh
            Dim l_WJ1_I_rqs% = z_GetWj1_I_Count(aSxhYbgs)
            If l_WJ1_I_rqs% = 1 Then
                zn_HzIndex1 = 1
            Else
                zn_HzIndex1 = 0
            End If
            comHzSele1.SelectedIndex = zn_HzIndex1

            zn_KmIndex1 = nKmIndex
            oComKskm.SelectedIndex = nKmIndex

            Dim zc_km_sel1$ = za_KmBmc1(nKmIndex)
            z_PutSxValue1(zc_km_sel1, aSxhYbgs, True)
        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then

            texKsbhSele2.Text = sKsbh
            Call z_PutSxValue2(aSxhYbgs)


        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
            texKsbhSele3.Text = sKsbh
            ' Split on ", ", the same separator z_KsbhSele uses when it joins multiple exam
            ' numbers.
            za_Ksbh3 = StriToArra(sKsbh, ", ")

            Call z_PutSxValue3(aSxhYbgs)
        End If

        ' Reasserted after the mode-specific fill-ins, since they may have changed the combo.
        oComKskm.SelectedIndex = nKmIndex
    End Sub

    ''' <summary>
    ''' Opens forKeyFdGrid to choose exam numbers. On the third tab several can be chosen; on the
    ''' other tabs only the first returned value is used.
    ''' </summary>
    Private Sub z_KsbhSele(ByVal oTexKsbhSele As TextBox)
        Dim lRadBtChek%

        If CjTabCtrl1.SelectedIndex = 2 Then
            ' The value passed to the dialog depends on whether the multi-select tab is active.
            lRadBtChek = 5
        Else
            lRadBtChek = 4
        End If

        Dim zaFiled_SxTemp() As String = {"WJ1_C83", "WJ1_T03"}


        Dim zaRaido() As Integer = {GetXxPurpose(zo_Wj8RowV("xxkbh"))}
        Dim sKsbh_First$ = Nothing
        If CjTabCtrl1.SelectedIndex = 2 Then
            ' The first current exam number is passed so the dialog can preselect it.
            If za_Ksbh3 IsNot Nothing AndAlso za_Ksbh3.Length > 0 Then
                sKsbh_First = za_Ksbh3(0)
            End If
        Else
            If oTexKsbhSele.Text.Trim() <> "" Then
                sKsbh_First = oTexKsbhSele.Text.Trim()
            End If

        End If
        Dim forddd As New forKeyFdGrid(zaFiled_SxTemp, zo_Wj8RowV("xxkbh"), "403", "", zaRaido, lRadBtChek, False, sKsbh_First)
        Dim r9 As DialogResult = forddd.ShowDialog()

        If r9 = Windows.Forms.DialogResult.OK Then
            If CjTabCtrl1.SelectedIndex = 2 Then
                ' Values are copied into za_Ksbh3, then shown joined with ", ", and the trailing
                ' separator is cut off.
                za_Ksbh3 = forddd.za_Value.Clone
                oTexKsbhSele.Text = ""

                For I% = 0 To za_Ksbh3.Length - 1
                    oTexKsbhSele.Text += za_Ksbh3(I) + ", "
                Next
                oTexKsbhSele.Text = oTexKsbhSele.Text.Substring(0, oTexKsbhSele.Text.Length - ", ".Length)
                texSxmcSele3.Text = z_GetSxmcSele3(za_SxZdmc_tmp3, texKsbhSele3.Text)
            Else
                If CjTabCtrl1.SelectedIndex = 1 Then
                    ' Subject lists and dependent text are rebuilt only when the exam number
                    ' actually changed.
                    If oTexKsbhSele.Text <> forddd.za_Value(0) Then
                        oTexKsbhSele.Text = forddd.za_Value(0)
                        z_IntKskm(oTexKsbhSele.Text.Trim())
                        texKmSele2.Text = z_GetHzkm_jh(za_HzkmBmc2, za_KmBXm2, za_KmBmc2)
                        Call z_PutTexSxmc2()
                    End If

                Else
                    If oTexKsbhSele.Text <> forddd.za_Value(0) Then
                        oTexKsbhSele.Text = forddd.za_Value(0)
                        z_IntKskm(oTexKsbhSele.Text.Trim())
                        ' The subject combo was just refilled, so its selection is reset to the
                        ' first item.
                        comKskm1.SelectedIndex = 0
                    End If
                End If

            End If
        End If
        forddd.Dispose()

    End Sub
    ''' <summary>
    ''' Refreshes the active mode's exam-number box and enables its panel only when cKsbh1 is
    ''' non-empty. Modes 0 and 1 also reload their subject display names and codes through
    ''' claDatumBus_st.z_GetKskmArr.
    ''' </summary>
    Private Sub z_IntKskm(ByVal cKsbh1 As String)
        If zc_Bmc_ks = za_Bmc_ks(0) Then
            If cKsbh1 = "" Then

                texKsbhSele1.Text = ""
                Panel1.Enabled = False
            Else

                texKsbhSele1.Text = cKsbh1
                Panel1.Enabled = True
                ' Both arrays are cleared first so that a failed lookup leaves Nothing and
                ' triggers the fallback below.
                za_KmBXm1 = Nothing : za_KmBmc1 = Nothing
                Call claDatumBus_st.z_GetKskmArr(zo_Wj8RowV, cKsbh1, za_KmBXm1, za_KmBmc1)

            End If
            If za_KmBXm1 Is Nothing OrElse za_KmBXm1.Length < 0 Then

                ' Falls back to the global subject lists (za_Km_BXm / za_Km_Bmc) when nothing was
                ' loaded for these exam numbers.
                za_KmBXm1 = za_Km_BXm : za_KmBmc1 = za_Km_Bmc
            End If
            comKskm1.Items.Clear()
            comKskm1.Items.AddRange(za_KmBXm1)

        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            If cKsbh1 = "" Then

                texKsbhSele2.Text = ""
                Panel2.Enabled = False
            Else

                texKsbhSele2.Text = cKsbh1
                Panel2.Enabled = True
                za_KmBXm2 = Nothing : za_KmBmc2 = Nothing
                Call claDatumBus_st.z_GetKskmArr(zo_Wj8RowV, cKsbh1, za_KmBXm2, za_KmBmc2)
            End If
            If za_KmBXm2 Is Nothing OrElse za_KmBXm2.Length < 0 Then

                za_KmBXm2 = za_Km_BXm : za_KmBmc2 = za_Km_Bmc
            End If
            ' By default the combined-subject selection in mode 1 covers every loaded subject
            ' code.
            za_HzkmBmc2 = za_KmBmc2.Clone

        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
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
    ''' Lets the user re-pick output fields in forSxSele. aSxZdmc is ByRef so the caller's field
    ''' table is replaced, but only when the checked set differs from the current one.
    ''' </summary>
    Private Sub z_SxmcSele(ByRef aSxZdmc(,) As String, ByVal oWj1bView As DataView, ByVal oTexSxmcSele As TextBox)
        Dim aZdmc$() = z_GetZdmcArr_sel(aSxZdmc)

        Dim forSxmcSele1 As New forSxSele(oWj1bView, aZdmc, 1)
        Dim rSxSele1 As DialogResult = forSxmcSele1.ShowDialog()
        If rSxSele1 = Windows.Forms.DialogResult.OK Then
            If Not forSxmcSele1.CjCheckGrid1.z_CheckedCompare(aZdmc) Then

                Dim sKemuCode$() = forSxmcSele1.CjCheckGrid1.z_CheckedZdmc

                aSxZdmc = z_GetSxZdmc(oWj1bView, sKemuCode, oTexSxmcSele)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows forItemsSele for the statistic items. On OK it stores the choices back through the
    ''' ByRef aTjSele and rewrites texTjSele.
    ''' </summary>
    Private Sub z_TjItemsSele(ByVal aTjItems(,) As String, ByRef aTjSele() As Boolean, ByVal texTjSele As TextBox)

        Dim forTjSele As forItemsSele
        Dim rTjSele As DialogResult
        Dim lItemsType%, lSign%
        ' Mode 2 uses item type 3 and sign -1. Mode 0 passes its remembered comment (评语) choice as
        ' 1 or 0, and mode 1 passes -1.
        If zc_Bmc_ks = za_Bmc_ks(2) Then
            lItemsType = 3
            lSign = -1
        Else
            lItemsType = 1
            If zc_Bmc_ks = za_Bmc_ks(0) Then
                If zl_Pingyu1 Then
                    lSign = 1
                Else
                    lSign = 0
                End If
            Else
                lSign = -1
            End If
        End If

        forTjSele = New forItemsSele("包含统计", aTjItems, aTjSele, lItemsType, lSign)


        rTjSele = forTjSele.ShowDialog()


        If rTjSele = Windows.Forms.DialogResult.OK Then
            aTjSele = forTjSele.z_GetItemsSele_arr
            Call z_TexTjSele(aTjItems, aTjSele, texTjSele)
            If lItemsType = 1 Then z_GroupBoxVisble12()
            Dim zl_Pingyu As Boolean = forTjSele.z_GePingyuSele

            ' The comment option is appended to the displayed text separately from the item list.
            If zl_Pingyu Then
                texTjSele.Text += ", 评语"
            End If

            ' Only mode 0 keeps the comment choice for the next time the dialog opens.
            If zc_Bmc_ks = za_Bmc_ks(0) Then
                zl_Pingyu1 = zl_Pingyu
            End If

        End If


    End Sub
    ''' <summary>
    ''' Converts subject codes to display names by finding each code's position in aKmBmc and taking
    ''' the same position in aKmBXm; unknown codes are skipped. Example: aKmBmc {"A","B","C"},
    ''' aKmBXm {"x","y","z"}, aHzkmBmc {"C","A"} gives "z, x".
    ''' </summary>
    Private Function z_GetHzkm_jh(ByVal aHzkmBmc() As String, ByVal aKmBXm() As String, ByVal aKmBmc() As String) As String
        Dim S$ = ""
        If aHzkmBmc IsNot Nothing AndAlso aHzkmBmc.Length > 0 Then
            For I% = 0 To aHzkmBmc.Length - 1
                Dim J% = Array.IndexOf(aKmBmc, aHzkmBmc(I))
                If J >= 0 Then S += aKmBXm(J) + ", "
            Next
            If S <> "" Then S = S.Substring(0, S.Length - ", ".Length)

        End If

        Return S
    End Function
    ''' <summary>
    ''' Parses a template's ybgs text. Entries 0 and 1 go into aTopTow; later entries longer than
    ''' one character are output field names, returned in order; single-character entries fill
    ''' aIncluItems in order, with "1" as True. Returns Nothing when the row, or its ybgs, is
    ''' missing or blank. aIncluItems must be at least as long as the number of flags.
    ''' </summary>
    Private Function z_GetZdmc_yb(ByVal oWj1dRow As DataRow, ByVal aTopTow() As String, ByVal aIncluItems() As Boolean) As String()
        Dim zaZdmcYb() As String, aKmBmc() As String = Nothing
        If oWj1dRow Is Nothing OrElse (oWj1dRow.Item("ybgs") Is DBNull.Value) Then Return aKmBmc
        Dim sYbgs$ = oWj1dRow.Item("ybgs").Trim

        If sYbgs = "" Then Return aKmBmc

        zaZdmcYb = StrToArr(sYbgs, False)

        Dim n1% = -1, n2% = -1
        For I% = 0 To zaZdmcYb.Length - 1
            If I <= 1 Then
                aTopTow(I) = zaZdmcYb(I)
            ElseIf zaZdmcYb(I).Length > 1 Then
                n1 += 1
                ReDim Preserve aKmBmc(n1)
                aKmBmc(n1) = zaZdmcYb(I)
            Else
                n2 += 1
                If zaZdmcYb(I) = "1" Then
                    aIncluItems(n2) = True
                Else
                    aIncluItems(n2) = False
                End If
            End If

        Next
        Return aKmBmc
    End Function

    ''' <summary>
    ''' Menu dispatcher for template actions: 0 open, 1 update, 2 rename, 3 delete, 4 add. A result
    ''' of zero or less shows the failure message, while an index with no case keeps 1.
    ''' </summary>
    Private Sub z_YbFileSet(ByVal nIndex As Integer)
        Dim lYbSet% = 1
        Select Case nIndex
            Case 0
                lYbSet = z_YbFileOpen()
            Case 1
                lYbSet = z_YbSet14(nIndex)
            Case 2
                lYbSet = z_YbNameChange()
            Case 3
                lYbSet = z_YbDele()
            Case 4
                lYbSet = z_YbSet14(nIndex)
        End Select

        If lYbSet <= 0 Then
            MessageBox.Show("操作无效！，可能是权限不够。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
    End Sub


    ''' <summary>
    ''' Routes to the file-open overload with the active mode's field table, template view and
    ''' template combo.
    ''' </summary>
    Private Function z_YbFileOpen() As Integer
        Dim nFunSub% = 1


        If zc_Bmc_ks = za_Bmc_ks(0) Then
            nFunSub = z_YbFileOpen(za_SxZdmc1, zo_Wj1dView1, CombYbmc1)

        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then

            nFunSub = z_YbFileOpen(za_SxZdmc2_tmp, zo_Wj1dView2, CombYbmc2)

        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
            nFunSub = z_YbFileOpen(za_SxZdmc_tmp3, zo_Wj1dView3, CombYbmc3)
        End If

        Return nFunSub
    End Function

    ''' <summary>
    ''' Opens the selected template workbook for editing, after first downloading it to the local
    ''' template folder when no local copy exists. Returns 1 without doing anything when no output
    ''' fields are chosen.
    ''' </summary>
    Private Function z_YbFileOpen(ByVal aSxZdmc(,) As String, ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox) As Integer
        Dim nFunSub% = 1
        If aSxZdmc Is Nothing Then
            Call MessageBox.Show("没有选择要输出的‘字段名称’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return nFunSub
        End If
        Dim nKmIndex% = oCombYbmc.SelectedIndex
        Dim oWj1dRowV As DataRowView = z_GetWj1dRowV(nKmIndex, oWj1dView)

        Dim MdyHeadTow, AddCaptionTow As Boolean
        Dim sHeadInfo1$ = "    打开样板文件后，可以设置行宽，列宽，字体，字颜色，背景，单元格设置等。" + vbCrLf + _
                    "    可以自定义第一行内容。" + vbCrLf + _
                    "    第四行是报表各列的抬头名称，可以设置背景颜色和字体，但不能变更该行的用途！"

        MdyHeadTow = True
        MessageBox.Show(sHeadInfo1, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
        AddCaptionTow = True

        Dim lYbbh% = oWj1dRowV("ybbh")
        Dim sYbmc1$ = oWj1dRowV("Ybmc").ToString.Trim
        Dim sYbTempPath$ = zc_YbTmpPath0 + "\" + zc_Bmc_ks
        Dim sYbPathName$ = modFilesOu2.z_GetTempYbFile(sYbTempPath, sYbmc1)

        ' A row still in Added state has no stored file on the server, so no download is tried.
        If Not File.Exists(sYbPathName) AndAlso oWj1dRowV.Row.RowState <> DataRowState.Added Then
            Dim s45 As String = claDatumBusi.YbwjDownLoad(zo_Wj8RowV, zc_Bmc_ks, z_GetYbName(lYbbh), sYbPathName)
        End If

        Dim lFileExists As Boolean

        If File.Exists(sYbPathName) Then
            lFileExists = True
        Else
            lFileExists = False

            Dim sYbDirectory1 As String = Path.GetDirectoryName(sYbPathName)
            ' Ensures the target folder exists so that z_OutExce_Yb can write a new template file
            ' there.
            If Directory.Exists(sYbDirectory1) = False Then Directory.CreateDirectory(sYbDirectory1)

        End If


        If AddCaptionTow AndAlso lFileExists AndAlso MdyHeadTow = False Then


            Call OpenFileID(sYbPathName)


            Return nFunSub
        End If


        '-----------------------------------------------------------------------------------
        Dim l_CaptionRowText$
        ' An existing file keeps its own caption row; a new one is captioned with the text of the
        ' current combo.
        If sYbPathName IsNot Nothing AndAlso File.Exists(sYbPathName) Then
            l_CaptionRowText = ""
        Else
            l_CaptionRowText = CjXxkCombo1.CjComboBox1.Text.Trim
        End If

        Dim l_RowOneNum% = 1
        nFunSub = z_OutExce_Yb(MdyHeadTow, AddCaptionTow, aSxZdmc, sYbPathName, _
                               l_CaptionRowText, zo_WaitMess, l_RowOneNum)


        Return nFunSub
    End Function


    '-------------------------------------------------------------------------------
    Private Function z_YbSet14(ByVal nFlag As Integer) As Integer
        Dim sTitle$
        Dim r_YbAdd As DialogResult
        Dim lFunSub% = 1

        If nFlag = 1 Then
            sTitle = "是否用当前设置（标题行、输出项、包含统计 ...）更新样板设置？"
        Else
            sTitle = "将当前设置（标题行、输出项、包含统计 ...）添加为新样板？"
        End If

        r_YbAdd = MessageBox.Show(sTitle, "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If r_YbAdd = Windows.Forms.DialogResult.Yes Then


            If zc_Bmc_ks = za_Bmc_ks(0) Then
                If za_KmBmc1 Is Nothing OrElse za_SxZdmc1 Is Nothing Then
                    Call MessageBox.Show("没有选择‘输出项’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return lFunSub
                End If
                Dim aZdmc$() = z_GetZdmcArr_sel(za_SxZdmc1)
                Dim nKm1% = comKskm1.SelectedIndex

                ' The subject code is taken at the combo's index, so za_KmBmc1 must line up with
                ' comKskm1's items.
                Dim sKmBmc$ = za_KmBmc1(nKm1)
                If nFlag = 1 Then
                    lFunSub = z_YbSetFrash(zo_Wj1dView1, CombYbmc1, radBtRowOne1.Checked, sKmBmc, aZdmc, za_TjSele1, texKsbhSele1.Text)
                Else
                    lFunSub = z_YbAdd(zo_Wj1dView1, CombYbmc1, radBtRowOne1.Checked, sKmBmc, aZdmc, za_TjSele1, texKsbhSele1.Text)
                End If


            ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
                If za_HzkmBmc2 Is Nothing OrElse za_SxZdmc2_tmp Is Nothing Then
                    Call MessageBox.Show("没有选择‘输出项’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return lFunSub
                End If
                Dim sKmBmc$ = ArraToStri(za_HzkmBmc2, ",")
                Dim zaZdmcSele$() = z_GetZdmcArr_sel(za_SxZdmc2_tmp)
                If zaZdmcSele IsNot Nothing Then

                    Dim nExpand% = zaZdmcSele.Length
                    ' Mode 1 adds one extra field entry "WJ1_I" plus the summary combo index.
                    ' z_YbmcChange reads this entry back and strips it when loading a
                    ' multi-subject template.
                    ReDim Preserve zaZdmcSele(nExpand)
                    zaZdmcSele(nExpand) = "WJ1_I" + comHzSele2.SelectedIndex.ToString
                End If
                If nFlag = 1 Then
                    lFunSub = z_YbSetFrash(zo_Wj1dView2, CombYbmc2, radBtRowOne2.Checked, sKmBmc, zaZdmcSele, za_TjSele2, texKsbhSele2.Text)
                Else
                    lFunSub = z_YbAdd(zo_Wj1dView2, CombYbmc2, radBtRowOne2.Checked, sKmBmc, zaZdmcSele, za_TjSele2, texKsbhSele2.Text)
                End If

            ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then

                If za_HzkmBmc3 Is Nothing OrElse za_SxZdmc_tmp3 Is Nothing Then
                    Call MessageBox.Show("没有选择‘考试范围’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return lFunSub
                End If
                Dim nComKskm3% = comKskm3.SelectedIndex
                Dim sKmBmc3$
                ' The last combo item stands for the combined subjects, which are saved as a comma
                ' list; any other item saves one code from za_Km_Bmc.
                If nComKskm3 = comKskm3.Items.Count - 1 Then
                    sKmBmc3 = ArraToStri(za_HzkmBmc3, ",")
                Else
                    sKmBmc3 = za_Km_Bmc(nComKskm3)
                End If

                Dim zaZdmcSele3$() = z_GetZdmcArr_sel(za_SxZdmc_tmp3)
                If nFlag = 1 Then

                    lFunSub = z_YbSetFrash(zo_Wj1dView3, CombYbmc3, radBtRowOne3.Checked, sKmBmc3, zaZdmcSele3, za_TjSele3, texKsbhSele3.Text)
                Else
                    lFunSub = z_YbAdd(zo_Wj1dView3, CombYbmc3, radBtRowOne3.Checked, sKmBmc3, zaZdmcSele3, za_TjSele3, texKsbhSele3.Text)
                End If

            End If

            ' Only updates confirm success here; an add reports through z_YbAdd.
            If nFlag = 1 AndAlso lFunSub > 0 Then
                Call MessageBox.Show("更新操作完毕！", "提示", MessageBoxButtons.OK)
            End If
        End If

        Return lFunSub
    End Function


    ''' <summary>
    ''' Serialises the current settings into ybgs and stores them in the selected template row.
    ''' Example: checked, ksbh "K1", subject "M", fields {"F1","F2"}, flags {True,False} gives
    ''' "1~,~K1", "M", "F1", "F2", "1", "0" joined by vbCrLf. z_GetZdmc_yb tells fields from flags
    ''' by length, so field names must be longer than one character.
    ''' </summary>
    Private Function z_YbSetFrash(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox, _
                           ByVal lBtOneChecked As Boolean, ByVal cKmBmc As String, _
                           ByVal aZdmc() As String, ByVal aTjSele() As Boolean, _
                           ByVal cKsbh As String) As Integer
        Dim nkm_ju$, sRowOne01$, sKmBmc$, sHzkms$, sItems$, sYbgs_Tj$
        Dim nFunSub% = 1

        Dim nIndex% = oCombYbmc.SelectedIndex
        Dim oWj1dRowV As DataRowView = z_GetWj1dRowV(nIndex, oWj1dView)

        If lBtOneChecked Then sRowOne01 = "1" Else sRowOne01 = "0"
        sRowOne01 = sRowOne01 + "~,~" + cKsbh


        sKmBmc = vbCrLf + cKmBmc
        sHzkms = ""
        If aZdmc IsNot Nothing AndAlso aZdmc.Length > 0 Then
            For I% = 0 To aZdmc.Length - 1
                sHzkms += vbCrLf + aZdmc(I)
            Next
        End If

        sItems = ""
        If aTjSele IsNot Nothing AndAlso aTjSele.Length > 0 Then
            For I% = 0 To aTjSele.Length - 1
                If aTjSele(I) Then
                    sItems += vbCrLf + "1"
                Else
                    sItems += vbCrLf + "0"
                End If
            Next

        End If

        sYbgs_Tj = sRowOne01 + sKmBmc + sHzkms + sItems


        nkm_ju = zc_Bmc_ks
        Dim sUniqueKey$ = oWj1dRowV.Item("UniqueKey").Trim

        ' The new ybgs text is passed as the single parameter value, and the row is selected by
        ' mode and UniqueKey.
        Dim sChange$ = "Update wj1d Set ybgs= ? Where bmc='" + nkm_ju + "' AND UniqueKey='" + sUniqueKey + "'"



        nFunSub = claDatumBusi.ChangeTable(zo_Wj8RowV, sChange, sYbgs_Tj)

        ' The local row is changed only after the database write succeeds. AcceptChanges keeps the
        ' view from treating the row as a pending edit.
        If nFunSub > 0 Then
            oWj1dRowV.Item("ybgs") = sYbgs_Tj
            oWj1dRowV.Row.AcceptChanges()

        End If
        Return nFunSub
    End Function

    ''' <summary>
    ''' Routes a rename to the active mode's template view and combo.
    ''' </summary>
    Private Function z_YbNameChange() As Integer
        Dim lYbNameChange% = 1

        If zc_Bmc_ks = za_Bmc_ks(0) Then
            lYbNameChange = z_YbNameChange(zo_Wj1dView1, CombYbmc1)

        ElseIf zc_Bmc_ks = za_Bmc_ks(1) Then
            lYbNameChange = z_YbNameChange(zo_Wj1dView2, CombYbmc2)

        ElseIf zc_Bmc_ks = za_Bmc_ks(2) Then
            lYbNameChange = z_YbNameChange(zo_Wj1dView3, CombYbmc3)
        End If

        Return lYbNameChange
    End Function
    ''' <summary>
    ''' Renames the selected template: it validates the new name, renames the local template file,
    ''' then updates the row and the database. If the database update fails, the row value and the
    ''' file rename are both rolled back.
    ''' </summary>
    Private Function z_YbNameChange(ByVal oWj1dView As DataView, ByVal oCombYbmc As ComboBox) As Integer
        Dim lYbNameChange% = 1

        Dim nIndex As Integer = oCombYbmc.SelectedIndex

        Dim oWj1dRowV As DataRowView
        Dim oComm As forCommText

        Dim r_MdyHead As DialogResult

        oWj1dRowV = z_GetWj1dRowV(nIndex, oWj1dView)
        Dim sYbmcOld$ = oWj1dRowV("ybmc").trim
        oComm = New forCommText("改名", "样板名称", sYbmcOld)

        r_MdyHead = oComm.ShowDialog()
        If r_MdyHead = Windows.Forms.DialogResult.OK Then
            Dim sYbmcNew$ = oComm.CjTextBox1.Text.Trim
            ' An unchanged name counts as success with no work done.
            If sYbmcOld = sYbmcNew Then Return 1
            If Not z_IsOk_Ybmc(oWj1dView, sYbmcNew, 0) Then Return lYbNameChange
            Dim sYbTmpPath1$ = zc_YbTmpPath0 + "\" + zc_Bmc_ks

            If Not modFilesOu2.z_YbmcChange(sYbmcNew, sYbmcOld, sYbTmpPath1) Then Return lYbNameChange

            oWj1dRowV("ybmc") = sYbmcNew  ' AcceptChanges 表示数据不变，但状态改变了。
            oWj1dRowV.Row.AcceptChanges()

            Dim zl_bmc = zc_Bmc_ks
            Dim sUniqueKey$ = oWj1dRowV("UniqueKey").trim


            Dim sChange$ = "Update wj1d Set ybmc= ? Where bmc='" + zl_bmc + "' AND UniqueKey='" + sUniqueKey + "'"

            ' The combo text is changed below only if this update reports success.
            lYbNameChange = claDatumBusi.ChangeTable(zo_Wj8RowV, sChange, sYbmcNew)

            If lYbNameChange > 0 Then
                oCombYbmc.Items(nIndex) = sYbmcNew
            Else
                oWj1dRowV("ybmc") = sYbmcOld
                oWj1dRowV.Row.AcceptChanges()
                Call modFilesOu2.z_YbmcChange(sYbmcOld, sYbmcNew, sYbTmpPath1)
            End If
        End If

        Return lYbNameChange
    End Function


#End Region
End Class
