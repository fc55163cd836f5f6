Imports dllEvrerel_cj
Imports dllCommon_cj
Imports dllEvrerel_cj2

''' <summary>
''' Runs batch jobs over the records chosen in the owning file-manager form. The jobs are rewriting
''' one field's value, reassigning categories, splitting answers out of Word question files, and
''' checking for repeated questions; the active tab picks which one butConfirm starts. For the field
''' rewrite, z_TransToVfp turns the panel's operand and relation choices into an SQL SET expression,
''' sent in batches through claDatumBusi, while z_TransToVal computes the same value for the
''' in-memory DataRow so the grid matches without a reload. Picking a field in CjCombCMStrip1 calls
''' back z_DelegSub, which rebuilds the operand lists and the za_Thbds_zd column map that both paths
''' index into. The chosen rows are fetched once into za_Wj1Rows and reused by every later job in
''' the same dialog, and any record times left in za_Rqsj_del are handed back to the file manager on
''' close.
''' </summary>
Public Class forSxBatch
    Inherits for_Model1
    ' 类: 字段值批处理

    Dim zo_WaitMess As Label   ' 窗体，表达显示正在等待 ...
    ''' <summary>
    ''' Filled on the first confirmed job and kept for the life of the form, so later jobs act on
    ''' the same rows even if the grid selection changes meanwhile.
    ''' </summary>
    Dim za_Wj1Rows() As DataRow = Nothing

    ''' <summary>
    ''' Label shown as an item in both operand combo boxes; picking it maps to zc_SelXh_zd through
    ''' za_Thbds_zd.
    ''' </summary>
    Const zc_SeleXh As String = "[批处理序号]"
    ''' <summary>
    ''' Token written into the SQL text; z_SaveSx detects it to know whether the SET clause differs
    ''' per row, and z_TransToVfp_2 replaces each occurrence with the row's 1-based batch position.
    ''' </summary>
    Const zc_SelXh_zd As String = "mjuihbnhyugvbgtyfcvfrtfx"   ' 选择序号表示式（变换成VFP的常量）

    ''' <summary>
    ''' For i &gt;= 1, element i holds the column name behind item i of combThbds1 (and of
    ''' combThbds2 for non-date fields); element 0 is empty, and combo items past the last index are
    ''' literal values rather than columns.
    ''' </summary>
    Dim za_Thbds_zd() As String   ' 1: 对应在PanThbds参与替换的是: combThbds1,从0起
    ''' <summary>
    ''' The index of each entry is the relation code that z_TransToVal's Select Case acts on: 1 add,
    ''' 2 subtract, 3 multiply, 4 divide.
    ''' </summary>
    Dim za_Rela() As String   ' 用作替换的关系
    ''' <summary>
    ''' Prefix WJ1_C, WJ1_I or WJ1_T selects text, number or date handling; WJDJ and ROWFCOLOR
    ''' select their own panels; an empty value means no field has been picked yet.
    ''' </summary>
    Dim zc_ZdmcUpp As String = ""   ' at PanThbds, 用作替换的字段：wj1.sx_zd
    Dim zo_forFileMana As forFileMana_  '  文件管理的界面
    ''' <summary>
    ''' Passed to modSxBatch.z_SaveFl by the category job; if it holds entries when the form closes,
    ''' FormClosed forwards them to DelSeleDtView.
    ''' </summary>
    Dim za_Rqsj_del() As String = Nothing   ' 所分离、合并、重复检查等已经被删除的记录的日期时间 

    ''' <summary>
    ''' The default constructor binds to the default file-manager instance, which is the only case
    ''' where Load and butPage2ReSet build the category tree.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        zo_forFileMana = My.Forms.forFileManager
    End Sub

    Public Sub New(ByVal oforFileMana As forFileMana_)
        InitializeComponent()
        zo_forFileMana = oforFileMana
    End Sub

    Private Sub forSxBatch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs once on close, so deletions gathered over several category jobs reach the file
        ' manager's view in a single call.
        If za_Rqsj_del Is Nothing = False AndAlso za_Rqsj_del.Length > 0 Then
            zo_forFileMana.DelSeleDtView(za_Rqsj_del, False)
        End If
    End Sub

    Private Sub forSxBatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xxkQx As dllEvrerel_cj.Enums.XxkAccessQx ' 表入库权限

        ' Each guard below shows a message and closes the form before any control is initialized,
        ' so the later steps can assume a current project row and at least one selected grid row.
        If zo_forFileMana.wj5RowV Is Nothing Then
            MessageBox.Show("没有选中记录！", "提示")
            Me.Close()
            Exit Sub
        End If

        ' Project "001" skips this project-level check; z_SaveSx then checks the project
        ' permission for each row using that row's own bmc.
        If zo_forFileMana.wj5RowV("bmc").Trim <> "001" AndAlso zo_forFileMana.wj5RowV("XmQx_i") < Enums.XmAccessQx.XmModi Then
            MessageBox.Show("当前‘项目’无修改编辑权限！", "提示")
            Me.Close()
            Exit Sub
        End If

        Dim n1 As Integer = 0, nXxkbh As Integer, oXxPurpose As dllEvrerel_cj.Enums.XxkPurpose
        Dim IsWjdjFl As Boolean      ' 是否 WjdjFl

        If zo_forFileMana.CjWj1Grid1.SelectedRows Is Nothing = False Then n1 = zo_forFileMana.CjWj1Grid1.SelectedRows.Count
        If n1 = 0 Then   ' 没有选择记录
            MessageBox.Show("没有选中要执行‘批处理’的记录！", "提示")
            Me.Close()
            Exit Sub
        End If

        HelpProvider1.SetHelpKeyword(Me, "34")

        ' The window is created with empty text and later updated in place by ShowMess calls that
        ' pass it back.
        zo_WaitMess = dllEvrerel_cj.modNoWaitMess.ShowMess("", Me)
        ' z_WjdjInit is called before z_Load because z_Load needs to know whether the grade
        ' control is in use.
        IsWjdjFl = z_WjdjInit()
        ' The callback is attached before z_Load so that field choices made in the strip are
        ' routed to z_DelegSub.
        CjCombCMStrip1.zo_DelegDeliver = New cjCombCMStrip_Deleg(AddressOf z_DelegSub)
        CjCombCMStrip1.z_Load("", zo_forFileMana.wj1bView, IsWjdjFl)

        ' 设置该’表记录‘的“权限”
        xxkQx = modXxkCMStripAcce.GetXxkQx(zo_forFileMana.Wj8RowV("xxkbh"))
        ' Without modify rights on this table, only the "WJ1_I99" entry of the field strip is
        ' disabled.
        If xxkQx <> Enums.XxkAccessQx.XxkModi Then
            ' 无修改权限
            Dim aPowerNames() As String = {"WJ1_I99"}
            ' 不可“修改”
            CjCombCMStrip1.z_EnableSet1(aPowerNames, False)
        End If

        z_ThbdsInit()   ' 必须在 Me.CjCombCMStrip1.z_Load() 之后调用
        z_panColorInit()

        If zo_forFileMana Is My.Forms.forFileManager Then
            Dim oforFileMana As forFileManager
            Dim oView As DataView, nFlag As Integer

            ' 分类项目，赋予默认选择
            oforFileMana = CType(zo_forFileMana, forFileManager)
            oView = modXxkCMStripAcce.GetWj2View(oforFileMana.CjXxk_FlCombo1.XmFl_CMStrip, zo_forFileMana.wj5RowV("bmc").Trim)
            ' The character at index 4 of the literal is "0", so this branch always sets nFlag to
            ' 0.
            If "10100000".Substring(4, 1) = "1" Then
                nFlag = 2
            Else
                nFlag = 0
            End If

            Me.FlTreeMult.z_New(oView, dllEvrerel_cj2.claPubuni2.nFlExpand, "", nFlag)
        End If

        nXxkbh = zo_forFileMana.Wj8RowV("xxkbh")
        oXxPurpose = modXxkCMStripAcce.GetXxPurpose(nXxkbh)

        ' Removing the page at index 2 moves TabPage4 down to index 2, which butConfirm_Click
        ' corrects by mapping TabPage4 back to case 3.
        If oXxPurpose <> dllEvrerel_cj.Enums.XxkPurpose.GdkSx Then
            ' 删除一个分离答案页面
            Me.TabControl1.TabPages.RemoveAt(2)
        Else
            ' The color panel is laid over the keys panel so that z_DaPanSet can switch between
            ' them in the same place on the page.
            Me.panDaColor.Left = Me.panDaKeys.Left
            Me.panDaColor.Top = Me.panDaKeys.Top

            radDaColor.Checked = True
            radDaAdd.Checked = True
        End If
    End Sub

    Private Sub forSxBatch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Setting the radio button raises radiSelF_CheckedChanged, which fills texReccount with
        ' the selected-row count.
        Me.radiSelF.Checked = True

        If zo_forFileMana.wj5RowV("bmc").ToString.Trim = "998" Then
            ' "试题篮"
            Me.radiAllF.Enabled = False
        End If
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Comparing upper-cased names means reselecting the same field, even in other letter case,
    ''' does not rebuild and reset the operand lists.
    ''' </summary>
    Private Sub z_DelegSub(ByVal cText As String, ByVal cName As String)
        ' 参数: cName 是选择的字段
        If zc_ZdmcUpp <> cName.ToUpper Then
            zc_ZdmcUpp = cName.ToUpper()
            z_ThbdsSet()
        End If
    End Sub

    ''' <summary>
    ''' Loads the grade control from the project's settings and records whether it came up visible.
    ''' It then hides the control until z_ThbdsShow shows it for the WJDJ field, and returns that
    ''' visibility for CjCombCMStrip1.z_Load.
    ''' </summary>
    Private Function z_WjdjInit() As Boolean
        '   初始化"文件等级"

        Dim nWjdjallow_i As Integer, nBylms As Integer
        Dim IsWjdjFl As Boolean      ' 是否 WjdjFl

        nWjdjallow_i = zo_forFileMana.wj5RowV("wjdjallow_i")
        nBylms = zo_forFileMana.wj5RowV("bylms")
        CjWjdj1.z_Load(nWjdjallow_i, nBylms)
        IsWjdjFl = Me.CjWjdj1.Visible
        If Me.CjWjdj1.Visible = True Then Me.CjWjdj1.Visible = False
        ' The grade control, the color panel and PanThbds all sit at labThbds's position, so
        ' z_ThbdsShow can show exactly one of them in the same spot.
        Me.CjWjdj1.Top = Me.labThbds.Top - 4

        Return IsWjdjFl
    End Function

    Private Sub z_panColorInit()
        Me.panColor.Visible = False
        Me.panColor.Top = Me.labThbds.Top - 4
    End Sub

    Private Sub z_ThbdsInit()
        Me.PanThbds.Visible = False

        ' The five entries keep a leading space so that concatenating operand, relation and
        ' operand gives text such as "wj1_i01 *2".
        ReDim za_Rela(4)
        za_Rela(0) = ""
        za_Rela(1) = " +"
        za_Rela(2) = " -"
        za_Rela(3) = " *"
        za_Rela(4) = " /"
    End Sub

    ''' <summary>
    ''' Item 0 is the default operand. For the auto-filled grade-type field it becomes the logged-in
    ''' user's name and arithmetic is blocked; for other fields a leftover user name is cleared back
    ''' to empty.
    ''' </summary>
    Private Sub z_ThbdsEnabled()
        '  启用/禁止： Me.combThbds1 （of 'PanThbds')
        If Me.combThbds1.Items.Count <= 0 Then Exit Sub

        ' 测试是否登录者
        Dim oWj8RowV As DataRowView, oXxkQx As dllEvrerel_cj.Enums.XxkAccessQx
        oWj8RowV = zo_forFileMana.Wj8RowV

        ' The name of the field that is auto-filled for TiWjdjType is compared in upper case,
        ' matching zc_ZdmcUpp.
        If zc_ZdmcUpp = dllEvrerel_cj.modSxAutoValue.AutoValSxZd(dllEvrerel_cj.modSxAutoValue.enuAutoValueSx.TiWjdjType, Nothing).ToUpper Then
            ' 记录填写者
            combThbds1.Items(0) = oWj8RowV("yhname").Trim
            oXxkQx = modXxkCMStripAcce.GetXxkQx(oWj8RowV("xxkbh"))
            If oXxkQx = Enums.XxkAccessQx.XxkModi Then
                Me.combThbds1.Enabled = True
            Else
                Me.combThbds1.Enabled = False
            End If
            Me.combRela.Enabled = False
        Else
            ' Clears a user name left in item 0 by an earlier choice of the auto-filled field, so
            ' it is not applied as a literal to another field.
            If Me.combThbds1.Items(0) = oWj8RowV("yhname").Trim Then Me.combThbds1.Items(0) = ""
            Me.combThbds1.Enabled = True
            Me.combRela.Enabled = True
        End If

        Me.combThbds1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds both operand lists, the relation list and za_Thbds_zd from the field-definition
    ''' rows of the same type as zc_ZdmcUpp. Fields of other types get empty lists and no mapping,
    ''' and only the panel switch in z_ThbdsShow applies to them.
    ''' </summary>
    Private Sub z_ThbdsSet()
        ' 设置替换表达式
        Me.combThbds1.Items.Clear()
        Me.combThbds2.Items.Clear()
        Me.combRela.Items.Clear()

        Dim SeleRows() As DataRow
        Dim cSql As String = ""
        ' Turning off case sensitivity lets the LIKE and '=' filters below match sx_zd whatever
        ' its letter case.
        zo_forFileMana.wj1bView.Table.CaseSensitive = False

        Dim cSx_mc As String, cSx_Zd As String   ' 暂时存放 当前的 sx_mc, sx_Zd 值
        Dim k1 As Integer

        ' Relations offered per type: text gets only the empty entry and " +" (concatenation);
        ' numbers get all four operators; dates get " +" and " -" for day offsets.
        If zc_ZdmcUpp.StartsWith("WJ1_C") = True Then
            cSql = "Sx_zd Like 'WJ1_C%'"

            Me.combThbds1.Items.Add("")
            Me.combThbds2.Items.Add("")
            For I As Integer = 0 To 1
                Me.combRela.Items.Add(Me.za_Rela(I))
            Next
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_I") = True Then
            cSql = "Sx_zd Like 'WJ1_I%'"

            Me.combThbds1.Items.Add("0")
            Me.combThbds2.Items.Add("0")
            For I As Integer = 0 To Me.za_Rela.Length - 1
                Me.combRela.Items.Add(Me.za_Rela(I))
            Next
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
            cSql = "Sx_zd Like 'WJ1_T%'"

            ' Dates start from the current time as the literal default, while the second operand
            ' defaults to "0" days.
            Me.combThbds1.Items.Add(namDates.DateToStr_s(Now()))
            Me.combThbds2.Items.Add("0")
            For I As Integer = 0 To 2
                Me.combRela.Items.Add(Me.za_Rela(I))
            Next
        End If

        If cSql.Length > 0 Then

            ' The empty element 0 lines up with the default literal added as item 0 of combThbds1.
            ReDim Me.za_Thbds_zd(0)
            Me.za_Thbds_zd(0) = ""   ' 设置第0个元素为空

            SeleRows = zo_forFileMana.wj1bView.Table.Select(cSql)

            If SeleRows Is Nothing = False Then   '  将所有的表字段填入ComboBox
                For I As Integer = 0 To SeleRows.Length - 1
                    cSx_mc = SeleRows(I)("sx_mc").Trim
                    cSx_Zd = SeleRows(I)("sx_zd").Trim
                    Me.combThbds1.Items.Add("[" & cSx_mc & "]")
                    ' For dates combThbds2 keeps only its "0" item, so the second operand is
                    ' always a typed day count and never a column.
                    If zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
                        ' 日期字段不用于 combThbds2
                    Else
                        Me.combThbds2.Items.Add("[" & cSx_mc & "]")
                    End If

                    ' Growing the array inside the loop keeps element I+1 paired with the combo
                    ' item just added. For example, three matching fields give za_Thbds_zd of
                    ' length 4 and items 1 to 3 mapped.
                    ReDim Preserve Me.za_Thbds_zd(I + 1)
                    Me.za_Thbds_zd(I + 1) = cSx_Zd
                Next
            End If

            If zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
                ' 日期字段不加选择序号
            Else
                ' 加一个选择序号值替换
                Me.combThbds1.Items.Add(Me.zc_SeleXh)
                Me.combThbds2.Items.Add(Me.zc_SeleXh)
                ' Length is the next free index: with three fields k1 is 4, so the sequence label,
                ' as the fifth item, maps to the token at index 4.
                k1 = Me.za_Thbds_zd.Length
                ReDim Preserve Me.za_Thbds_zd(k1)
                Me.za_Thbds_zd(k1) = Me.zc_SelXh_zd
            End If

            ' 绑定 "表字段值“ 的选择值
            cSql = "Sx_zd='" & zc_ZdmcUpp & "'"
            SeleRows = zo_forFileMana.wj1bView.Table.Select(cSql)
            If SeleRows Is Nothing = False Then
                Dim cList As String = SeleRows(0)("sx_bz")

                Dim za_Items() As String = namArrays.StrToArr(cList, False) ' Sx_zd属性
                If za_Items Is Nothing = False AndAlso za_Items.Length > 0 Then
                    For II As Integer = 0 To za_Items.Length - 1
                        ' This entry is skipped so that it is never offered as a value.
                        If za_Items(II) = "<ZdTreeEdit>" Then
                            Continue For
                        Else
                            Me.combThbds1.Items.Add(za_Items(II))
                            If zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
                                ' 日期字段不用于 combThbds2
                            Else
                                Me.combThbds2.Items.Add(za_Items(II))
                            End If
                        End If
                    Next
                End If
            End If   ' If SeleRows Is Nothing = False Then '

            ' Only runs when a typed field was chosen, because the special fields use their own
            ' panels and leave the combo lists empty.
            Me.z_ThbdsEnabled()
        End If

        Me.z_ThbdsShow()
    End Sub

    ''' <summary>
    ''' Shows exactly one of the three input areas for zc_ZdmcUpp and resets the typed field's
    ''' combos to their first item.
    ''' </summary>
    Private Sub z_ThbdsShow()
        ' 显示哪个panel
        If zc_ZdmcUpp = "ROWFCOLOR" Then
            panColor.Visible = True
            CjWjdj1.Visible = False
            Me.PanThbds.Visible = False
        ElseIf zc_ZdmcUpp = "WJDJ" Then
            panColor.Visible = False
            CjWjdj1.Visible = True
            Me.PanThbds.Visible = False
        Else
            panColor.Visible = False
            CjWjdj1.Visible = False
            Me.PanThbds.Visible = True

            If Me.combThbds1.Items.Count > 0 Then Me.combThbds1.SelectedIndex = 0
            If Me.combThbds2.Items.Count > 0 Then Me.combThbds2.SelectedIndex = 0
            If Me.combRela.Items.Count > 0 Then Me.combRela.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds the SQL right-hand side. A mapped column becomes its name, with RTRIM for text; the
    ''' sequence token is quoted; anything else goes through z_TransToVfp_1. A relation above index
    ''' 0 appends the operator and the second operand. It returns Nothing when either operand fails
    ''' validation, and IsHs ends up reflecting the last custom operand checked.
    ''' </summary>
    Private Function z_TransToVfp(ByVal nFlag As Integer, ByRef IsHs As Boolean) As String
        ' Purpose: 将界面表达示，转化成VFP表达式
        ' 参数: nFlag = (1 = C, 2=I, 3=D)
        '               IsHs 在本函数返回True，表明是函数替换表达式，否则返回False

        Dim cThbds As String = Nothing, cThbds_2 As String
        Dim Idx1 As Integer = Me.combThbds1.SelectedIndex

        ' An index inside 1..upper bound means a mapped column; index 0, -1 (typed text) or a
        ' preset sx_bz value all fall to the literal branch.
        If Idx1 >= 1 AndAlso Idx1 <= Me.za_Thbds_zd.Length - 1 Then   ' 对字段
            If nFlag = 1 Then
                '字符串字段必需为： RTRIM(字段)
                If Me.za_Thbds_zd(Idx1) = Me.zc_SelXh_zd Then
                    cThbds = "'" & Me.zc_SelXh_zd & "'"
                Else
                    cThbds = "RTRIM(" & Me.za_Thbds_zd(Idx1) & ")"
                End If
            Else
                cThbds = Me.za_Thbds_zd(Idx1)
            End If
        Else   ' Idx1 = 0 时
            cThbds = z_TransToVfp_1(Me.combThbds1.Text.Trim, nFlag, IsHs)   ' 对"自定义"表达式
            If cThbds Is Nothing Then
                Return Nothing
            End If
        End If

        If Me.combRela.SelectedIndex >= 1 Then
            Dim Idx2 As Integer = Me.combThbds2.SelectedIndex
            If Idx2 >= 1 AndAlso Idx2 <= Me.za_Thbds_zd.Length - 1 Then   ' 对字段
                If nFlag = 1 Then
                    If Me.za_Thbds_zd(Idx2) = Me.zc_SelXh_zd Then
                        cThbds_2 = "'" & Me.zc_SelXh_zd & "'"
                    Else
                        cThbds_2 = "RTRIM(" & Me.za_Thbds_zd(Idx2) & ")"
                    End If
                Else
                    cThbds_2 = Me.za_Thbds_zd(Idx2)
                End If
            Else   ' Idx2 = 0 时
                If nFlag = 3 Then
                    ' For dates the second operand is a day count, so it is validated as a number
                    ' by passing flag 2.
                    cThbds_2 = z_TransToVfp_1(Me.combThbds2.Text.Trim, nFlag - 1, IsHs)   ' 对"自定义"表达式
                    If cThbds_2 Is Nothing Then
                        Return Nothing
                    End If
                Else
                    cThbds_2 = z_TransToVfp_1(Me.combThbds2.Text.Trim, nFlag, IsHs)   ' 对"自定义"表达式

                    If cThbds_2 Is Nothing Then
                        Return Nothing
                    End If
                End If
            End If

            If nFlag = 3 Then
                ' When the first date operand is a literal, the date is computed here and sent as
                ' a constant. Val ignores the space, so " -" with "5" gives -5, and "2001-11-13"
                ' becomes '2001-11-08' in DateToStr_s's format.
                If Idx1 <= 0 OrElse Idx1 > Me.za_Thbds_zd.Length - 1 Then   '是替换表达式，非字段名
                    Dim nNum As Integer, [cDate] As String
                    nNum = CInt(Val(Me.combRela.Text & cThbds_2))
                    [cDate] = Me.combThbds1.Text.Trim
                    Return "'" & namDates.DateToStr_s(CDate([cDate]).AddDays(nNum)) & "'"
                End If
            End If
            ' Otherwise the operands are concatenated, for example "RTRIM(wj1_c01) +'abc'" for
            ' text or "wj1_i01 *2" for numbers.
            Return cThbds & Me.combRela.Text & cThbds_2
        End If

        Return cThbds
    End Function

    ''' <summary>
    ''' Text starting with SUBSTRING(, REPLACE( or STUFF( in any letter case is treated as a
    ''' function expression. Its bracketed labels are swapped for columns and the result is screened
    ''' by z_IsInjection. Other text becomes a typed literal, and a failed check shows a message and
    ''' returns Nothing.
    ''' </summary>
    Private Function z_TransToVfp_1(ByVal cThbds As String, ByVal nFlag As Integer, ByRef IsHs As Boolean) As String
        ' 将函数表达式或自定义替换表达式，转化成VFP表达式
        Dim cThbds_Z As String = Nothing

        Dim aHsStart() As String = {"SUBSTRING(", "REPLACE(", "STUFF("}
        Dim I As Integer

        IsHs = False
        For I = 0 To aHsStart.Length - 1
            If cThbds.StartsWith(aHsStart(I), StringComparison.CurrentCultureIgnoreCase) Then
                IsHs = True
                Exit For
            End If
        Next

        If IsHs = True Then
            cThbds_Z = z_TransToVfp_3(cThbds)
            ' A rejected function expression returns Nothing, which makes z_TransToVfp and then
            ' z_SaveSx stop before any SQL is built.
            If z_IsInjection(cThbds_Z) Then
                MessageBox.Show("替换表达式格式有误！" & vbCrLf & cThbds & vbCrLf, "提示", MessageBoxButtons.OK)
                Return Nothing
            End If
        Else
            If nFlag = 1 Then
                ' Single quotes are doubled inside the literal, so O'Neil becomes 'O''Neil'.
                cThbds_Z = "'" & cThbds.Replace("'", "''") & "'"
            ElseIf nFlag = 2 Then
                ' 替换表达式 此处cThbds是数
                If IsNumeric(cThbds) = False Then
                    MessageBox.Show("替换表达式: " & cThbds & vbCrLf & "该‘替换表达式’中只能输入数字。", "替换表达式格式有误！")
                    ' cThbds_Z is still Nothing here, so the caller aborts after the message.
                    Return cThbds_Z
                End If
                cThbds_Z = cThbds
            ElseIf nFlag = 3 Then
                '  替换表达式 此处cThbds是日期
                If IsDate(cThbds) = False Then
                    MessageBox.Show("替换表达式: " & cThbds & vbCrLf & "该‘替换表达式’中只能输入日期格式，如： 2001-11-13 或 2001-11-13 0:00:00", "替换表达式格式有误！")
                    Return cThbds_Z
                End If
                ' The date text is sent quoted exactly as typed once IsDate accepts it.
                cThbds_Z = "'" & cThbds & "'"
            End If
        End If

        Return cThbds_Z
    End Function

    ''' <summary>
    ''' Passes the command through DatumDea_.ExtractFromSQL with argument 2 and reports True if the
    ''' returned text contains a semicolon or a double dash.
    ''' </summary>
    Private Shared Function z_IsInjection(ByVal cCommand As String) As Boolean
        '  测试命令是否有sql注入
        '  返回 True 表示有sql命令破坏成分

        Dim aBreakFlags() As String = {";", "--"}
        Dim I As Integer, cByz As String = dllEvrerel_cj.DatumDea_.ExtractFromSQL(cCommand, 2)

        For I = 0 To aBreakFlags.Length - 1
            If cByz.IndexOf(aBreakFlags(I)) >= 0 Then
                Return True   ' 有sql注入
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Replaces every bracketed combo label in the expression with its column name by plain,
    ''' case-sensitive substring replacement. It relies on combThbds1 items 1..upper bound staying
    ''' aligned with za_Thbds_zd, which includes the sequence label mapping to the token.
    ''' </summary>
    Private Function z_TransToVfp_3(ByVal cThbds As String) As String
        ' 对于"替换表达式"，将'[ ]' 式字段名替换成字段

        Dim cThbds_Z As String
        cThbds_Z = cThbds

        For I As Integer = 1 To Me.za_Thbds_zd.Length - 1
            Dim cThbds_i As String = Me.combThbds1.Items(I)
            Dim cSx_Zd As String = Me.za_Thbds_zd(I)
            If cThbds_Z.IndexOf(cThbds_i) >= 0 Then cThbds_Z = cThbds_Z.Replace(cThbds_i, cSx_Zd)
        Next

        Return cThbds_Z
    End Function

    ''' <summary>
    ''' For example, with nSeleXh 7 every token occurrence becomes 7, turning "'token'" into the
    ''' text literal '7'.
    ''' </summary>
    Private Function z_TransToVfp_2(ByVal nSeleXh As Integer, ByVal cThbds As String) As String
        ' 用选择序号，代替表达式中替换
        Return cThbds.Replace(Me.zc_SelXh_zd, nSeleXh.ToString)
    End Function

    ''' <summary>
    ''' Computes, for one DataRow, the same value that z_TransToVfp's expression gives on the
    ''' server, so the grid can be updated locally. The sequence operand yields nSeleXh, as text for
    ''' text fields, and mapped columns are read from oWj1Row. Any exception during evaluation
    ''' returns DBNull.Value, which is not Nothing, so z_SaveSx writes it into the column.
    ''' </summary>
    Private Function z_TransToVal(ByVal nSeleXh As Integer, ByVal oWj1Row As DataRow, ByVal nFlag As Integer) As Object
        ' 参数: nFlag = (1 = C, 2=I, 3=D)
        Dim Val1 As Object = Nothing, Val2 As Object
        Dim Idx1 As Integer = Me.combThbds1.SelectedIndex

        Try
            ' Preset sx_bz values and typed text take this branch, the same as in z_TransToVfp.
            If Idx1 <= 0 OrElse Idx1 > Me.za_Thbds_zd.Length - 1 Then   '是替换表达式，非字段名
                Val1 = z_TransToVal_1(Me.combThbds1.Text.Trim, nFlag)
                If Val1 Is Nothing Then Return Nothing
            Else
                Dim cZd As String = Me.za_Thbds_zd(Idx1)
                If cZd = Me.zc_SelXh_zd Then
                    If nFlag = 1 Then
                        Val1 = nSeleXh.ToString
                    Else
                        Val1 = nSeleXh
                    End If
                Else
                    If nFlag = 1 Then
                        Val1 = oWj1Row(cZd).Trim
                    Else
                        Val1 = oWj1Row(cZd)
                    End If
                End If
            End If

            Dim Idx_Rela As Integer = Me.combRela.SelectedIndex
            Dim Idx2 As Integer = Me.combThbds2.SelectedIndex
            If Idx_Rela >= 1 Then
                If Idx2 <= 0 OrElse Idx2 > Me.za_Thbds_zd.Length - 1 Then   '是替换表达式，非字段名
                    If nFlag = 3 Then
                        ' For dates the second operand is read as a number of days by using flag
                        ' 2.
                        Val2 = z_TransToVal_1(Me.combThbds2.Text.Trim, nFlag - 1)
                    Else
                        Val2 = z_TransToVal_1(Me.combThbds2.Text.Trim, nFlag)
                    End If
                    If Val2 Is Nothing Then Return Nothing
                Else   ' 是字段名
                    Dim cZd As String = Me.za_Thbds_zd(Idx2)
                    If cZd = Me.zc_SelXh_zd Then
                        ' "序号"字段名，即：nSeleXh
                        If nFlag = 1 Then
                            Val2 = nSeleXh.ToString
                        Else
                            Val2 = nSeleXh
                        End If
                    Else
                        ' 一般字段
                        If nFlag = 1 Then
                            Val2 = oWj1Row(cZd).Trim
                        Else
                            Val2 = oWj1Row(cZd)
                        End If
                    End If
                End If

                ' Late-bound Object arithmetic: a value of 10 with " *" (index 3) and a literal
                ' "3" (Val gives 3.0) yields 30. For text, index 1 concatenates, for example "ab"
                ' + "7" gives "ab7".
                Select Case Idx_Rela
                    Case 1   ' "+"
                        If nFlag = 3 Then
                            Val1 = CDate(Val1).AddDays(CDbl(Val2))
                        Else
                            Val1 += Val2
                        End If
                    Case 2   ' "-"
                        ' Negating Val2 makes subtraction reuse AddDays: date 2001-11-13 with 5
                        ' gives 2001-11-08.
                        If nFlag = 3 Then
                            Val2 *= -1
                            Val1 = CDate(Val1).AddDays(CDbl(Val2))
                        Else
                            Val1 -= Val2
                        End If
                    Case 3   ' "*"
                        Val1 *= Val2
                    Case 4   ' "/"
                        Val1 /= Val2
                End Select
            End If

        Catch ex As Exception
            '  "替换表达式"问题，原因是操作者设置不当
            Return System.DBNull.Value
        End Try

        Return Val1
    End Function

    ''' <summary>
    ''' Turns typed operand text into a value of the field's kind. Val returns a Double and reads
    ''' only the leading numeric part, so "12abc" gives 12 and "abc" gives 0.
    ''' </summary>
    Private Function z_TransToVal_1(ByVal cThbds As String, ByVal nFlag As Integer) As Object
        Dim cThbds_Z As Object = Nothing

        If nFlag = 1 Then
            cThbds_Z = cThbds
        ElseIf nFlag = 2 Then
            ' 替换表达式 此处cThbds是数
            cThbds_Z = Val(cThbds)
        ElseIf nFlag = 3 Then
            '  替换表达式 此处cThbds是日期
            cThbds_Z = namDates.StrToDate(cThbds, DateTime.MinValue, 1)
        End If
        Return cThbds_Z
    End Function

    ''' <summary>
    ''' Validates the input, builds one UPDATE per modifiable row and sends them in groups of 100
    ''' through z_UpdateSx. Outside function mode it also writes each new value into the in-memory
    ''' rows, accepting them after every sent group. Any failure rejects the rows changed since the
    ''' last accepted group and returns 0; success returns 1 from the last send.
    ''' </summary>
    Private Function z_SaveSx() As Integer
        ' 保存属性

        Dim cRqsjSele_xksx() As String, cActaNames() As String   ' “试题篮”原表的批处理命令, 批处理命令
        Dim cBmc As String, cSetText As String, cRecEvent As String, cMdReccount As String, cRqsjSele As String, cWjdjVal As String
        Dim thbds_mtime As Date
        Dim IsSelXh As Boolean, IsHs As Boolean
        Dim nSeleXh_i As Integer, nBeginLine As Integer, nSxNum As Integer, nBatchNum As Integer, nCountNoModi As Integer, nThbdsTOTAL As Integer
        Dim nRowVer As Integer = 0

        If zc_ZdmcUpp.Length = 0 Then
            MessageBox.Show("没有选择要变更的‘字段’", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return 0
        End If

        Dim n0 As Integer, n_Column As Integer, nFlag As Integer   ' 类别(1=C, 2=I, 3=D）
        Dim SubstrVal As Object = Nothing
        cWjdjVal = Nothing
        nFlag = 0
        Dim oWj8RowV As DataRowView, Wj1Row As DataRow
        Dim response As System.Windows.Forms.DialogResult
        Dim cTable As String, oXmAccessQx As dllEvrerel_cj.Enums.XmAccessQx, cWjmc As String

        ' The field prefix fixes the kind flag used by both translation paths; WJDJ and ROWFCOLOR
        ' keep flag 0 and supply their value directly.
        If zc_ZdmcUpp.StartsWith("WJ1_C") = True Then
            nFlag = 1
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_I") = True Then
            nFlag = 2
        ElseIf zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
            nFlag = 3
        ElseIf zc_ZdmcUpp = "WJDJ" Then   ' 文件等级
            ' For the grade field the combo's selected index serves as both the row value and the
            ' SQL text.
            SubstrVal = CjWjdj1.CjComboBox1.SelectedIndex
            cWjdjVal = CjWjdj1.CjComboBox1.SelectedIndex.ToString
        ElseIf zc_ZdmcUpp = "ROWFCOLOR" Then   ' 字段颜色
            SubstrVal = Val(Me.texColor.Text)
            cWjdjVal = Me.texColor.Text.Trim
        End If

        IsHs = False
        If nFlag > 0 Then
            ' 将界面表达式转化为VFP表达式
            cWjdjVal = z_TransToVfp(nFlag, IsHs)   ' nFlag = (1 = C, 2=I, 3=D)
        End If
        ' Nothing means a translation step already reported an error, so nothing is sent.
        If cWjdjVal Is Nothing OrElse cWjdjVal.Length = 0 Then
            Return 0
        End If

        ' "''" can only come from an empty text literal, meaning the batch would blank the field,
        ' so confirmation is asked first.
        If cWjdjVal = "''" Then
            response = MessageBox.Show("当前的替换表达式是空值，即清空当前字段值！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            If response <> Windows.Forms.DialogResult.OK Then   ' 如果 Cancel
                Return 0
            End If
        End If

        ' 数据保存
        oWj8RowV = zo_forFileMana.Wj8RowV
        ' The server time becomes wj1mtime in both the SQL and the local rows, so all records in
        ' the batch carry the same time.
        cRecEvent = CStr(claDatumBusi.GetServPara(oWj8RowV("xxklj").ToString.Trim, Enums.ServerPara.Sypcs_ServerTime))   ' 取得服务器时间
        If cRecEvent Is Nothing Then  '  网络不通
            MessageBox.Show("网络不通！", "提示", MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
            Return 0
        End If

        ' With the token present the SET clause ends at "=", and each row appends its own
        ' expression from z_TransToVfp_2; without it, every row shares one clause.
        If cWjdjVal.IndexOf(zc_SelXh_zd) >= 0 Then
            ' 带“选择序号’的批处理命令
            IsSelXh = True
            cSetText = "wj1mtime='" & cRecEvent & "', " & zc_ZdmcUpp & "="
        Else
            ' 不带“选择序号’的批处理命令，因此，结果都相同
            IsSelXh = False
            cSetText = "wj1mtime='" & cRecEvent & "', " & zc_ZdmcUpp & "=" & cWjdjVal
        End If

        ' The first job fetches and caches the rows; an empty result stops here with 0.
        If Me.za_Wj1Rows Is Nothing Then
            Me.za_Wj1Rows = z_GetSeleRowsArr(zo_forFileMana, Me.radiSelF.Checked)
            If Me.za_Wj1Rows Is Nothing OrElse Me.za_Wj1Rows.Length <= 0 Then Return 0
        End If

        thbds_mtime = CDate(cRecEvent)
        nCountNoModi = 0
        n0 = Me.za_Wj1Rows.Length
        nThbdsTOTAL = 0
        n_Column = 0
        cActaNames = Nothing
        cRqsjSele_xksx = Nothing
        ' nSxNum counts from 0 and the group is sent once it reaches 99, so each z_UpdateSx call
        ' carries 100 commands.
        nBatchNum = 99
        nSxNum = 0

        dllEvrerel_cj.modNoWaitMess.ShowMess("执行批处理 ... ", zo_WaitMess)

        nBeginLine = 0
        nSeleXh_i = 0

        ' 更新记录
        For nSeleXh_i = 0 To n0 - 1
            Wj1Row = Me.za_Wj1Rows(nSeleXh_i)
            ' n_Column rises for every row, including ones skipped for lack of permission, so the
            ' third row always gets sequence 3.
            n_Column += 1
            cBmc = Wj1Row("bmc").Trim
            cRqsjSele = Wj1Row("rqsj").Trim
            cTable = "wj1_" & cBmc

            If zo_forFileMana.wj5RowV("bmc").Trim = "001" Then
                ' 所在项目访问权限
                oXmAccessQx = modXxkCMStripAcce.GetXmQx(oWj8RowV("xxkbh"), cBmc)
            Else
                oXmAccessQx = zo_forFileMana.wj5RowV("XmQx_i")
            End If

            ' Rows the user may not modify are counted in nCountNoModi and get no command.
            If dllEvrerel_cj.modEvrerelJudge.IsCanModi(oXmAccessQx, oWj8RowV, Wj1Row) Then
                If IsHs = True Then

                Else
                    If nFlag > 0 Then
                        SubstrVal = z_TransToVal(n_Column, Wj1Row, nFlag)
                    End If
                    If SubstrVal Is Nothing Then
                        MessageBox.Show("‘替换表达式’有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' RejectChanges reverts only rows changed since the last AcceptChanges,
                        ' that is, those in the group not yet sent.
                        zo_forFileMana.wj1View.Table.RejectChanges()
                        Return 0
                    End If
                    Try
                        Wj1Row(zc_ZdmcUpp) = SubstrVal
                        Wj1Row("wj1mtime") = thbds_mtime
                    Catch ex As Exception
                        MessageBox.Show("‘替换表达式’有误！，结果值已经超出了字段值的范围。" & vbCrLf & "批处理操作被中断。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        zo_forFileMana.wj1View.Table.RejectChanges()
                        Return nRowVer
                    End Try
                End If

                ReDim Preserve cActaNames(nSxNum)

                If IsSelXh Then
                    '   "[批处理序号]“替换
                    cWjmc = z_TransToVfp_2(n_Column, cWjdjVal)
                    cActaNames(nSxNum) = "Update " & cTable _
                        & " Set " & cSetText & cWjmc _
                        & " Where rqsj='" & cRqsjSele & "'"
                Else
                    cActaNames(nSxNum) = "Update " & cTable _
                        & " Set " & cSetText _
                        & " Where rqsj='" & cRqsjSele & "'"
                End If

                ' For project "998" the same update is also built against the table named by
                ' xxkbh, and z_UpdateSx sends it through ChangeJlTable after the main group
                ' succeeds.
                If zo_forFileMana.wj5RowV("bmc").ToString.Trim = "998" Then
                    ' “试题篮”
                    cTable = "wj1_" & oWj8RowV("xxkbh").ToString
                    ReDim Preserve cRqsjSele_xksx(nSxNum)
                    cRqsjSele_xksx(nSxNum) = "Update " & cTable _
                        & " Set " & cSetText & If(IsSelXh, z_TransToVfp_2(n_Column, cWjdjVal), "") _
                        & " Where rqsj='" & cRqsjSele & "'"
                End If

                ' With 250 modifiable rows, groups are sent at rows 100 and 200, and the remaining
                ' 50 are sent after the loop.
                If nSxNum < nBatchNum Then
                    nSxNum += 1
                Else
                    ' 开始更新
                    dllEvrerel_cj.modNoWaitMess.ShowMess("批处理记录: " & (nBeginLine + 1).ToString & "～" & (nSeleXh_i + 1).ToString & " ", zo_WaitMess)
                    Application.DoEvents()
                    nBeginLine = nSeleXh_i

                    nRowVer = z_UpdateSx(oWj8RowV, cActaNames, cRqsjSele_xksx)
                    If nRowVer <= 0 Then
                        Me.zo_forFileMana.wj1View.Table.RejectChanges()   ' 取消对wj1Row修改
                        Return 0
                    End If
                    ' Accepting after each sent group makes a later RejectChanges keep rows that
                    ' the server already stored.
                    Me.zo_forFileMana.wj1View.Table.AcceptChanges()   ' 已保存，提交

                    cActaNames = Nothing
                    cRqsjSele_xksx = Nothing
                    nSxNum = 0
                End If
            Else
                nCountNoModi += 1
            End If
        Next

        If cActaNames Is Nothing = False AndAlso cActaNames.Length > 0 Then   ' 更新剩余的记录
            ' After a completed For loop nSeleXh_i equals n0, which is the last 1-based row number
            ' shown.
            dllEvrerel_cj.modNoWaitMess.ShowMess("批处理记录: " & (nBeginLine + 1).ToString & "～" & nSeleXh_i.ToString & " ", zo_WaitMess)
            Application.DoEvents()
            nRowVer = z_UpdateSx(oWj8RowV, cActaNames, cRqsjSele_xksx)
            If nRowVer <= 0 Then
                Me.zo_forFileMana.wj1View.Table.RejectChanges()
                Return 0
            End If
        End If

        ' In function mode the local rows were not changed, so the grid is reloaded from the
        ' server instead.
        If IsHs Then
            If My.Forms.forFileManager.wj5RowV("bmc").ToString.Trim = "998" Then
                My.Forms.forFileManager.z_FrashSq()
            Else
                My.Forms.forFileManager.NewGridView()
            End If
        Else
            zo_forFileMana.wj1View.Table.AcceptChanges()   ' 已修改，提交
        End If

        ' The reported count includes every non-skipped row, for example 120 selected with 5
        ' skipped gives 115.
        cMdReccount = "批处理操作文件的数量为: " & (n0 - nCountNoModi).ToString
        If nCountNoModi > 0 Then
            cMdReccount = cMdReccount & vbCrLf & "用户对有些文档没有修改权限，因此有 " & nCountNoModi.ToString & " 个文档没有被变更！"
        End If
        MessageBox.Show("‘表字段’批处理操作完毕！" & vbCrLf & vbCrLf & cMdReccount & vbCrLf, "提示", MessageBoxButtons.OK)
        Return nRowVer
    End Function

    ''' <summary>
    ''' Returns 1 only when the main commands and, if given, the second table's commands both report
    ''' an empty error string. The second set is not sent once the first fails.
    ''' </summary>
    Private Function z_UpdateSx(ByVal oWj8RowV1 As DataRowView, ByVal arrCommand1() As String, ByVal arrCommand2() As String) As Integer
        ' 返回： 1，更新成功， <0, 更新失败
        Dim cErr As String
        Dim nRowVer As Integer = 0

        cErr = claDatumBusi.ChangeTable(oWj8RowV1, arrCommand1, Enums.DatumOperDetail.Modi)
        If cErr = "" Then   ' 表示命令成功
            nRowVer = 1
            If arrCommand2 Is Nothing = False AndAlso arrCommand2.Length > 0 Then
                cErr = claDatumBusi.ChangeJlTable(arrCommand2)
                If cErr <> "" Then nRowVer = -1
            End If
        Else
            nRowVer = -1
        End If

        If nRowVer <= 0 Then   ' 失败
            MessageBox.Show("批处理操作有误：" & vbCrLf & "可能是网络故障，或‘表达式’有误！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return nRowVer
    End Function

    ''' <summary>
    ''' Returns the cached rows if already fetched. Otherwise it disables panSeleF, so the
    ''' selected-or-all choice cannot change once rows are fixed, and asks modSxBatch for them.
    ''' </summary>
    Private Function z_GetSeleRowsArr(ByVal oForFileMana As forFileMana_, ByVal IsSeleF As Boolean) As DataRow()
        '  获取选择记录的DataRow数组
        If Me.za_Wj1Rows Is Nothing = False Then Return Me.za_Wj1Rows
        Me.panSeleF.Enabled = False
        Return modSxBatch.z_GetSeleRowsArr(oForFileMana, IsSeleF)
    End Function

    Private Sub forSxBatch_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' 点击问号，启动帮助信息
        System.Windows.Forms.Help.ShowHelp(Me, "ZalvofenHelp.chm", HelpNavigator.TopicId, "34")
    End Sub

    ''' <summary>
    ''' Opens the color dialog on the integer in texColor, read as an ARGB value, and writes the
    ''' chosen color back as an integer.
    ''' </summary>
    Private Sub butColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butColor.Click
        ' 获取颜色
        Dim oColorDialog1 As New ColorDialog(), oDialogResult As System.Windows.Forms.DialogResult, nColor As Integer
        nColor = CInt(Val(Me.texColor.Text))
        oColorDialog1.Color = Color.FromArgb(nColor)
        oDialogResult = oColorDialog1.ShowDialog()

        If oDialogResult = Windows.Forms.DialogResult.OK Then
            nColor = oColorDialog1.Color.ToArgb
            ' The ToArgb result -16777216 is stored as 0.
            If nColor = -16777216 Then nColor = 0
            Me.texColor.Text = nColor.ToString
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the category tree exactly as Load does, dropping any checks made since.
    ''' </summary>
    Private Sub butPage2ReSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPage2ReSet.Click
        ' 重置"变更分类"
        If zo_forFileMana Is My.Forms.forFileManager Then
            Dim nFlag As Integer
            Dim oforFileMana As forFileManager = CType(zo_forFileMana, forFileManager)
            Dim oView As DataView = modXxkCMStripAcce.GetWj2View(oforFileMana.CjXxk_FlCombo1.XmFl_CMStrip, oforFileMana.wj5RowV("bmc").Trim)
            If "10100000".Substring(4, 1) = "1" Then
                nFlag = 2
            Else
                nFlag = 0
            End If

            Me.FlTreeMult.z_New(oView, dllEvrerel_cj2.claPubuni2.nFlExpand, "", nFlag)
        End If
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim nRtn As Integer
        Dim n1 As Integer = Me.TabControl1.SelectedIndex
        ' When the answer page was removed, TabPage4 sits at index 2, so it is mapped back to case
        ' 3.
        If Me.TabControl1.SelectedTab Is Me.TabPage4 Then n1 = 3   ' 没有‘分离答案’页时，核查重复试题是第 2 页
        nRtn = 0

        ' 执行批处理
        Me.butConfirm.Enabled = False

        Select Case n1
            Case 0  ' 1. 修改字段
                nRtn = z_SaveSx()
                dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)
            Case 1   ' 2 分类
                Dim arr_Wjfl() As String = Me.FlTreeMult.z_GetCheckedWjfl()
                If Me.za_Wj1Rows Is Nothing Then
                    Me.za_Wj1Rows = z_GetSeleRowsArr(zo_forFileMana, Me.radiSelF.Checked)
                End If
                ' Element 1 of the checked-category array is what z_SaveFl receives.
                nRtn = modSxBatch.z_SaveFl(arr_Wjfl(1), zo_WaitMess, zo_forFileMana, Me.za_Wj1Rows, za_Rqsj_del)
            Case 2  ' 3. 分离答案
                nRtn = z_SplitDa()
            Case 3  ' 4. 核查重复试题
                Dim IsSeleF As Boolean, IsDSimilar As Boolean, IsAlsoDele As Integer
                If Me.radChecRepeat.Checked = True Then
                    IsAlsoDele = 0
                ElseIf Me.radChecAndFzl.Checked = True Then
                    IsAlsoDele = 1
                Else
                    IsAlsoDele = 2
                End If
                IsSeleF = Me.radiSelF.Checked
                If Me.radChecStyle1.Checked = True Then
                    IsDSimilar = True
                Else
                    IsDSimilar = False
                End If

                nRtn = modRepeatCheck_ti.z_RepeCheck0(IsSeleF, Me.zo_WaitMess, Me.zo_forFileMana, IsDSimilar, IsAlsoDele)
                dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)
        End Select

        Me.butConfirm.Enabled = True
        ' A result of -1 closes the form, 1 or more offers to close, and 0 or other negative
        ' values leave it open for another attempt.
        If nRtn = -1 Then
            Me.Close()
        ElseIf nRtn >= 1 Then
            ' 查询是否是需要退出
            Dim response As System.Windows.Forms.DialogResult
            response = MessageBox.Show("是否退出本对话框？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If response = Windows.Forms.DialogResult.Yes Then Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows how many rows the next job would cover: the grid's selected rows or all of its rows.
    ''' </summary>
    Private Sub radiSelF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radiSelF.CheckedChanged
        If Me.radiSelF.Checked = True Then
            Me.texReccount.Text = zo_forFileMana.CjWj1Grid1.SelectedRows.Count
        Else
            Me.texReccount.Text = zo_forFileMana.CjWj1Grid1.RowCount
        End If
    End Sub

    ''' <summary>
    ''' The second operand is only used with a relation, so it is hidden for index 0; labThbds2 is
    ''' shown only for date fields.
    ''' </summary>
    Private Sub combRela_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combRela.SelectedIndexChanged
        ' 对“combRela”时，做"combThbds2"控制
        If Me.combRela.SelectedIndex > 0 Then
            Me.combThbds2.Visible = True
            If zc_ZdmcUpp.StartsWith("WJ1_T") = True Then
                Me.labThbds2.Visible = True
            End If
        Else
            Me.combThbds2.Visible = False
            Me.labThbds2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by the four answer-color buttons. The chosen color is kept in the button's BackColor,
    ''' which z_GetDaColorArr later reads, and its name is kept in the tooltip.
    ''' </summary>
    Private Sub butColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butColor1.Click, butColor2.Click, butColor3.Click, butColor4.Click
        Dim x As Integer, y As Integer
        Dim oButton1 As Button = CType(sender, Button)
        Dim oColor_Dialog As New forWordColor(oButton1.BackColor, ToolTip_Model1.GetToolTip(oButton1))
        oColor_Dialog.StartPosition = FormStartPosition.Manual
        Dim Point1 As Point
        Point1 = oButton1.PointToScreen(New Point(0, 0))
        x = Point1.X
        y = Point1.Y + oButton1.Height

        ' The position under the button is passed through claPriPara.z_GetFormLocation before
        ' being applied to the dialog.
        dllEvrerel_cj2.claPriPara.z_GetFormLocation(oColor_Dialog.Width, oColor_Dialog.Height, x, y)
        oColor_Dialog.Location = New Point(x, y)

        oColor_Dialog.ShowDialog()
        If oColor_Dialog.DialogResult = Windows.Forms.DialogResult.OK Then
            oButton1.BackColor = oColor_Dialog.picCurColor.BackColor
            ToolTip_Model1.SetToolTip(oButton1, oColor_Dialog.ToolTip1.GetToolTip(oColor_Dialog.picCurColor))
        End If
        oColor_Dialog.Dispose()

        Me.panDaColor.Focus()
    End Sub

    Private Sub radDaColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDaColor.CheckedChanged
        Me.z_DaPanSet()
    End Sub

    ''' <summary>
    ''' Only one of the two answer-criteria panels is visible at a time, following radDaColor.
    ''' </summary>
    Private Sub z_DaPanSet()
        If Me.radDaColor.Checked = True Then
            Me.panDaColor.Visible = True
            Me.panDaKeys.Visible = False
        Else
            Me.panDaColor.Visible = False
            Me.panDaKeys.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' For each cached row it opens the record's question document in Word and hands it to
    ''' modWordInput.z_ChecTiandDa with the chosen colors or marker strings. It queues file-record
    ''' and wj1 updates for every document whose answers were split, sending them through
    ''' z_UpdateWj1 when the table changes, when about 60 commands build up, and at the end. It
    ''' returns 1 on success and 0 otherwise.
    ''' </summary>
    Private Function z_SplitDa() As Integer
        ' 功能：批处理分离答案

        Dim aColor() As Integer, aKeys() As String
        Dim arrCommand1() As String, arrCommand2() As String, arrCommand2_para() As String   ' 批处理命令及其参数
        Dim cBmc As String, cTime As String, cDaStart_start As String, klj2 As String, klj1 As String, cErr As String
        Dim cRqsj As String, cFathDat As String, cFath As String, cWjTit As String, cFiles_Wj1 As String, cCn_J As String
        Dim nNewRepLine0 As Integer, nBeginLine As Integer, nBatchNum1 As Integer, nBatchNum2 As Integer, nBatchMax As Integer, nAllCount As Integer, nNewRepLine As Integer
        Dim nRtn As Integer = 0

        cDaStart_start = Me.texDaStart1.Text.Trim   ' 开始识别符
        aColor = Me.z_GetDaColorArr()
        aKeys = Me.z_GetDaKeysArr()

        Dim nIdTkt As Long
        Dim wpsDocument As Object
        Dim oExtractTex As dllEvrerel_cj2.claExtractTex
        Dim oWj8RowV As DataRowView
        Dim afrmWps As Object
        Dim cN1 As String

        ' At least one of the color list or the marker list must exist; each returns Nothing when
        ' it holds only its leading flag.
        If aColor Is Nothing AndAlso aKeys Is Nothing Then
            cN1 = "没有设置‘分离答案参数’！。" & vbCrLf & "如：设置答案字颜色，或设置答案标识字符。" & vbCrLf & vbCrLf & "注：如果要添加试题时不分离答案，需在‘是否导入没找到答案的试题’的选择栏中选择‘是’。"
            MessageBox.Show(cN1, "提示", MessageBoxButtons.OK)
            Return 0
        End If

        oExtractTex = New dllEvrerel_cj2.claExtractTex
        ' A Nothing result means no Word application could be obtained, so the job stops before
        ' touching any record.
        afrmWps = oExtractTex.z_GetSourceApp(dllEvrerel_cj.Enums.FileType.FlagWord)
        If afrmWps Is Nothing Then
            MessageBox.Show("不能打开Word程序，可能是没有安装 Ms Office 软件！。", "提示")
            Return 0
        End If

        oWj8RowV = zo_forFileMana.Wj8RowV
        cCn_J = oWj8RowV("xxklj").Trim   ' 当前服务器/路径
        cBmc = ""
        cFath = Nothing
        cFathDat = Nothing
        cFiles_Wj1 = Nothing
        cRqsj = Nothing
        klj1 = Nothing
        klj2 = Nothing
        wpsDocument = Nothing
        nAllCount = 0      ' 分离了答案的记录数

        If Me.za_Wj1Rows Is Nothing Then
            Me.za_Wj1Rows = z_GetSeleRowsArr(zo_forFileMana, Me.radiSelF.Checked)
        End If

        cWjTit = "wj1_t02"
        ' The modified-date column wj1_t02 is only set when the row's table actually has it.
        If Me.za_Wj1Rows(0).Table.Columns.Contains(cWjTit) = False Then cWjTit = ""   ' 如果表字段不存在

        arrCommand1 = Nothing
        ' Both counters start at -1 and hold the last used index, so the test nBatchNum1 +
        ' nBatchNum2 >= 59 is met when about 61 commands are queued.
        nBatchMax = 59
        nBatchNum1 = -1
        arrCommand2 = Nothing
        arrCommand2_para = Nothing
        nBatchNum2 = -1

        modWordInput.zl_WordOk = True
        nIdTkt = namEnvironment.UniqueLong()
        cTime = namDates.DateToStr_s(Now())
        cErr = ""
        nBeginLine = 0
        nNewRepLine0 = 0
        nNewRepLine = Me.za_Wj1Rows.Length   ' 所选记录数

        Dim cName0 As String, cDaFileNames As String, cTi_nr As String, cWbnrSy As String
        Dim nDaCount As Integer, nFirstWordLine As Integer, nWjdx As Integer
        Dim cLastDate As Date
        Dim response As System.Windows.Forms.DialogResult
        Dim cIdZhnj As String, cMessage As String

        For nNewRepLine0 = 0 To nNewRepLine - 1
            dllEvrerel_cj.modNoWaitMess.ShowMess("文件总数 " & nNewRepLine.ToString & "，操作数 " & (nNewRepLine0 + 1).ToString & "  ", Me.zo_WaitMess)
            Application.DoEvents()

            ' Rows are handled in cached order; whenever bmc changes, pending commands are sent
            ' first and the table names and document folder are recomputed for the new bmc.
            If cBmc <> Me.za_Wj1Rows(nNewRepLine0)("bmc").Trim Then
                ' 不在同一表中，则先更新上一表
                If nBatchNum1 >= 0 OrElse nBatchNum2 >= 0 Then cErr = z_UpdateWj1(oWj8RowV, arrCommand1, arrCommand2, arrCommand2_para, nBeginLine, nAllCount, nBatchNum1, nBatchNum2)

                cBmc = Me.za_Wj1Rows(nNewRepLine0)("bmc").Trim
                cFath = "Wj1_" & cBmc
                cFathDat = "Wj1_" & cBmc & "c"
                cFiles_Wj1 = dllEvrerel_cj2.modBmc_Xmml.BmcToLjwjPath(cCn_J, cBmc)
            End If

            cRqsj = Me.za_Wj1Rows(nNewRepLine0)("rqsj").Trim

            klj1 = cFiles_Wj1 & "\" & cRqsj & "\题.doc"
            klj2 = cFiles_Wj1 & "\" & cRqsj & "\答案.doc"

            ' Records without a question document are skipped and not counted.
            If System.IO.File.Exists(klj1) = False Then
                Continue For
            End If

            ' A document that cannot be opened lets the user skip it or end the loop; ending still
            ' sends what was queued.
            Try
                wpsDocument = afrmWps.Documents.Open(klj1, , False)
            Catch ex As Exception
                response = MessageBox.Show(klj1 & vbCrLf & "该文件正被占用或损坏，不能打开。" & vbCrLf & "是否继续进行下一个？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                If response = Windows.Forms.DialogResult.Yes Then
                    Continue For
                End If
                Exit For
            End Try

            nDaCount = 0
            cDaFileNames = ""   ' 答案.doc 的filenames信息
            nFirstWordLine = 0
            ' In replace mode a fresh answer document is created before splitting.
            If Me.radDaReplace.Checked = True Then   ' 创建"答案.doc"文件
                modWordInput.z_CreaDocFile(klj2)
            End If

            modWordInput.zc_TiFile = klj1   ' 题.doc 保存回原文件
            cTi_nr = modWordInput.z_ChecTiandDa(wpsDocument, klj2, nFirstWordLine, nDaCount, cDaFileNames, aColor, aKeys)
            ' Only documents where answers were found produce commands; others are left unchanged.
            If nDaCount > 0 Then    ' 分离了答案
                nAllCount += 1
                cTime = namDates.DateToStr_s(Now())

                If cTi_nr <> "" Then
                    ' 更新“题.doc”的内容
                    nBatchNum2 += 1
                    ReDim Preserve arrCommand2(nBatchNum2)
                    ' The "?" is bound to arrCommand2_para at the same index, so both arrays must
                    ' always grow together.
                    arrCommand2(nBatchNum2) = "Update " & cFathDat & " Set wbnr_1c= ? Where rqsj_1c='" & cRqsj & "' AND wjmc_1c='题.doc'"
                    ReDim Preserve arrCommand2_para(nBatchNum2)
                    arrCommand2_para(nBatchNum2) = cTi_nr

                    If cDaFileNames <> "" Then
                        nBatchNum2 += 1
                        ' This slot is filled at the answer-text update below, after the two
                        ' arrCommand1 entries that replace the answer document's file record.
                        ReDim Preserve arrCommand2(nBatchNum2)

                        ' 删除原'答案.doc'信息登记
                        nBatchNum1 += 1
                        ReDim Preserve arrCommand1(nBatchNum1)
                        arrCommand1(nBatchNum1) = "Delete From " & cFathDat & " Where rqsj_1c='" & cRqsj & "' AND wjmc_1c='答案.doc'"
                        ' The counter rises before each new record so every created answer record
                        ' gets a distinct id string.
                        nIdTkt += 1
                        cIdZhnj = dllEvrerel_cj.modUniqueId.UniqueStr2(nIdTkt)

                        ' 创建“答案.doc”的数据库_1c记录
                        nBatchNum1 += 1
                        ReDim Preserve arrCommand1(nBatchNum1)
                        arrCommand1(nBatchNum1) = modWordInput.Wj1cAddFromText(oWj8RowV, cBmc, cRqsj, klj2, cIdZhnj, cDaFileNames)

                        arrCommand2(nBatchNum2) = "Update " & cFathDat & " Set wbnr_1c= ? Where rqsj_1c='" & cRqsj & "' AND wjmc_1c='答案.doc'"
                        ReDim Preserve arrCommand2_para(nBatchNum2)
                        arrCommand2_para(nBatchNum2) = cDaFileNames
                    End If
                End If

                ' 更新“题.doc”的数据库_1c记录
                nBatchNum1 += 1
                ReDim Preserve arrCommand1(nBatchNum1)
                ' Size and write time are read from the question document after splitting, so the
                ' file record matches the saved document.
                nWjdx = dllEvrerel_cj.modSxAutoValue.z_ByteToKB(My.Computer.FileSystem.GetFileInfo(klj1).Length)
                cLastDate = System.IO.File.GetLastWriteTime(klj1)
                cWbnrSy = dllEvrerel_cj2.modRepeatCheck.z_GetDocKeys_sy(cTi_nr)
                arrCommand1(nBatchNum1) = "Update " & cFathDat & " Set xgrq_1c='" _
                    & namDates.DateToStr_s(cLastDate) & "', wjcc_1c=" & nWjdx.ToString _
                    & ", wbnr_sy='" & cWbnrSy _
                    & "' Where rqsj_1c='" & cRqsj & "' AND wjmc_1c='题.doc'"

                ' 更新 wj1 中的 filenames
                nBatchNum2 += 1
                ReDim Preserve arrCommand2(nBatchNum2)
                ReDim Preserve arrCommand2_para(nBatchNum2)
                ' The filenames value lists the question document and then the answer document,
                ' one per line.
                cName0 = dllEvrerel_cj.modEvrerelFunc.FInfoToFilenames(New System.IO.FileInfo(klj1), "")   ' "题.doc"
                cName0 = cName0 & vbCrLf & dllEvrerel_cj.modEvrerelFunc.FInfoToFilenames(New System.IO.FileInfo(klj2), "")   ' "答案.doc"
                arrCommand2(nBatchNum2) = "Update " & cFath & " Set wj1mtime='" & cTime & "', fileNames= ?"
                If cWjTit <> "" Then arrCommand2(nBatchNum2) = arrCommand2(nBatchNum2) & ", wj1_t02='" & cTime & "'"
                arrCommand2(nBatchNum2) = arrCommand2(nBatchNum2) & " Where rqsj='" & cRqsj & "'"
                arrCommand2_para(nBatchNum2) = cName0

                ' A record with question text and answer file names adds three entries to each
                ' array. After k such records the sum is 6k - 2, so the first send happens at the
                ' 11th record (64).
                If nBatchNum1 + nBatchNum2 >= nBatchMax Then
                    cErr = z_UpdateWj1(oWj8RowV, arrCommand1, arrCommand2, arrCommand2_para, nBeginLine, nAllCount, nBatchNum1, nBatchNum2)
                End If
            End If
        Next

        ' The final send only runs if no earlier send in the loop reported an error.
        If cErr = "" Then
            If nBatchNum1 >= 0 OrElse nBatchNum2 >= 0 Then cErr = z_UpdateWj1(oWj8RowV, arrCommand1, arrCommand2, arrCommand2_para, nBeginLine, nAllCount, nBatchNum1, nBatchNum2)
        End If
        dllEvrerel_cj.modNoWaitMess.NoShow(Me.zo_WaitMess)

        If cErr = "" Then
            nRtn = 1
            ' After a full loop nNewRepLine0 equals the number of rows; after Exit For it is the
            ' index where the loop stopped.
            cMessage = "‘分离答案’操作完毕。" & vbCrLf & vbCrLf & "核查记录数 " & nNewRepLine0.ToString & vbCrLf & vbCrLf & "‘分离答案’记录数 " & nAllCount.ToString & vbCrLf
            If cWjTit <> "" AndAlso nAllCount > 0 Then
                cMessage = cMessage & "参见记录的‘修改日期’。" & vbCrLf
            End If
            MessageBox.Show(cMessage, "提示", MessageBoxButtons.OK)
        Else
            MessageBox.Show("批处理操作有误：" & vbCrLf & cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return nRtn
    End Function

    ''' <summary>
    ''' Sends the plain commands first and the parameterized ones second, returning the first error
    ''' string. Only on success does it clear both arrays, reset the counters to -1 and move n2
    ''' forward for the next progress range; a failure leaves the queued commands in place.
    ''' </summary>
    Private Function z_UpdateWj1(ByVal oWj8RowV As DataRowView, ByRef arrCommand1() As String, ByRef arrCommand2() As String, ByRef arrCommand2_para() As String, ByRef n2 As Integer, _
         ByVal nCount_add As Integer, ByRef nBatchNum1 As Integer, ByRef nBatchNum2 As Integer) As String
        ' 返回：""，更新成功；否则为错误信息
        ' 1 ：执行 arrCommand1
        ' 2 ：执行带参数的 arrCommand2
        Dim cErr As String = ""
        dllEvrerel_cj.modNoWaitMess.ShowMess("更新记录数 ... " & (n2 + 1).ToString & "～" & nCount_add.ToString & "  ", Me.zo_WaitMess)   ' “分离答案”
        Application.DoEvents()

        ' 1:
        If arrCommand1 Is Nothing = False AndAlso arrCommand1.Length > 0 Then
            cErr = claDatumBusi.ChangeTable(oWj8RowV, arrCommand1, Enums.DatumOperDetail.Modi)
            If cErr <> "" Then Return cErr   '   失败
        End If

        '2:
        If arrCommand2 Is Nothing = False AndAlso arrCommand2.Length > 0 Then
            cErr = claDatumBusi.ChangeTable(oWj8RowV, arrCommand2, arrCommand2_para, Enums.DatumOperDetail.Modi)
            If cErr <> "" Then Return cErr
        End If

        n2 = nCount_add
        arrCommand1 = Nothing
        nBatchNum1 = -1         ' arrCommand1 单元计数
        arrCommand2 = Nothing
        arrCommand2_para = Nothing
        nBatchNum2 = -1
        Return cErr
    End Function

    ''' <summary>
    ''' Element 0 is 1 or 0 from cheDaIsEnd_color; the following elements are the Word color values
    ''' of the four buttons, for those where z_GetWordColorVal returns 0 or more.
    ''' </summary>
    Private Function z_GetDaColorArr() As Integer()
        ' 答案颜色数组，第一个是"是否在内容之后”标记
        Dim aColor() As Integer = Nothing, nColor As Integer

        If Me.radDaColor.Checked = False Then Return Nothing

        Dim nGs As Integer = -1

        nGs = nGs + 1
        ReDim aColor(0)
        If Me.cheDaIsEnd_color.Checked = True Then
            aColor(0) = 1
        Else
            aColor(0) = 0
        End If

        nColor = modWordInput.z_GetWordColorVal(Me.butColor1.BackColor)
        If nColor >= 0 Then
            nGs = nGs + 1
            ReDim Preserve aColor(nGs)
            aColor(nGs) = nColor
        End If

        nColor = modWordInput.z_GetWordColorVal(Me.butColor2.BackColor)
        If nColor >= 0 Then
            nGs = nGs + 1
            ReDim Preserve aColor(nGs)
            aColor(nGs) = nColor
        End If

        nColor = modWordInput.z_GetWordColorVal(Me.butColor3.BackColor)
        If nColor >= 0 Then
            nGs = nGs + 1
            ReDim Preserve aColor(nGs)
            aColor(nGs) = nColor
        End If

        nColor = modWordInput.z_GetWordColorVal(Me.butColor4.BackColor)
        If nColor >= 0 Then
            nGs = nGs + 1
            ReDim Preserve aColor(nGs)
            aColor(nGs) = nColor
        End If

        ' Only the flag remains when no button yields a color, and Nothing then tells z_SplitDa
        ' that colors are not in use.
        If aColor.Length = 1 Then aColor = Nothing
        Return aColor
    End Function

    ''' <summary>
    ''' Builds the marker list for the marker mode: element 0 is always the flag "1", followed by
    ''' each non-blank marker text box in order.
    ''' </summary>
    Private Function z_GetDaKeysArr() As String()
        '    标识字符
        Dim aKeys() As String = Nothing

        If Me.radDaKeys.Checked = False Then Return Nothing

        Dim nGs As Integer = -1

        nGs = nGs + 1
        ReDim aKeys(0)
        aKeys(0) = "1"   ' 第一个是"是否在内容之后”标记： "0" Or "1"

        If Me.texDaStart1.Text.Trim.Length > 0 Then
            nGs = nGs + 1
            ReDim Preserve aKeys(nGs)
            aKeys(nGs) = Me.texDaStart1.Text.Trim
        End If

        If Me.texDaStart2.Text.Trim.Length > 0 Then
            nGs = nGs + 1
            ReDim Preserve aKeys(nGs)
            aKeys(nGs) = Me.texDaStart2.Text.Trim
        End If

        If Me.texDaStart3.Text.Trim.Length > 0 Then
            nGs = nGs + 1
            ReDim Preserve aKeys(nGs)
            aKeys(nGs) = Me.texDaStart3.Text.Trim
        End If

        ' With all three boxes blank only the flag remains, so Nothing is returned, just as the
        ' color list does.
        If aKeys.Length = 1 Then aKeys = Nothing
        Return aKeys
    End Function

End Class
