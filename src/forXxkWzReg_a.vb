Imports System.Text.RegularExpressions
Imports System.Xml

Imports dllCommon_cj
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.Enums

''' <summary>
''' Registration form for an online library site, with user details on the first tab page and a
''' checkbox list of the site's libraries on the second. The constructor fills the combo boxes and
''' prefills fields from aTkRegiInfo. Load builds zo_Wj8Table from the shared Wj8 schema and fills
''' it from a downloaded list file, and the grid shows a category-filtered view of it. On confirm,
''' both pages are checked and the details are uploaded through modXxkWzRegi.z_ServPara. Only an
''' empty server reply lets z_SaveWj8 apply checkbox changes and password changes to the shared
''' table and the database. zc_Mima_old is kept so a changed password can be recognised both in the
''' upload string and when saving.
''' </summary>
Public Class forXxkWzReg_a
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Caption shown outside edit mode; butConfirm_Click compares its own text with this value, so
    ''' the caption also records whether a click should advance to page 1 or submit.
    ''' </summary>
    Private Const conNextStep As String = "下一步"
    Private Const conXxkXmlFile As String = "XxkLists.txt"
    ''' <summary>
    ''' Password as passed in; compared with texMima to decide whether the upload carries an
    ''' old~,~new pair and whether stored credentials are rewritten on save.
    ''' </summary>
    Private zc_Mima_old As String
    Private zen_TkOper As ServerPara
    Private zc_XxkWzPath As String
    ''' <summary>
    ''' Whether z_Page1Check requires the confirmation password to match; cleared by Load in edit
    ''' mode and set again as soon as the password text changes.
    ''' </summary>
    Private zl_MmRepeVisible As Boolean = True
    ''' <summary>
    ''' Working copy of the library list; stays Nothing until Load, and z_FreshGrid does nothing
    ''' while it is Nothing.
    ''' </summary>
    Private zo_Wj8Table As DataTable = Nothing
    Private zo_Wj8View As DataView

    Public Sub New(ByVal enTkOper As ServerPara, ByVal cXxkWzName As String, ByVal cXxkWzUrl As String _
        , ByVal aTkRegiInfo() As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        zen_TkOper = enTkOper
        Me.Text = cXxkWzName
        zc_XxkWzPath = cXxkWzUrl
        '-----------------------------------

        z_ComStateInt()
        z_ComProfInt()
        z_ComNjInt()
        z_ComKmInt()
        texRegiMc.Text = aTkRegiInfo(0)
        texMima.Text = aTkRegiInfo(1)
        zc_Mima_old = aTkRegiInfo(1)
        If enTkOper = ServerPara.s279丁修改基本信息 Then
            ' comState is set before texCity because a matching state text changes the selection,
            ' and comState_SelectedIndexChanged then overwrites or clears texCity; the reverse
            ' order would lose the stored city.
            comState.Text = aTkRegiInfo(2)
            texCity.Text = aTkRegiInfo(3)
            texMyName.Text = aTkRegiInfo(4)
            texEmail.Text = aTkRegiInfo(5)
            comProf.Text = aTkRegiInfo(6)
            comNj.Text = aTkRegiInfo(7)
            comKm.Text = aTkRegiInfo(8)
            ' Older info arrays may have nine entries with no phone, so index 9 is read only when
            ' present.
            If aTkRegiInfo.Length >= 10 Then
                texPhone.Text = aTkRegiInfo(9)
            Else
                texPhone.Text = ""
            End If
        Else
            butConfirm.Text = conNextStep
        End If
    End Sub

    Private Sub forXxkWzReg_a_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        HelpProvider1.SetHelpKeyword(Me, "00")
        If zen_TkOper = ServerPara.s279丁修改基本信息 Then
            ' Setting texMima in the constructor fired texMima_TextChanged and showed the
            ' confirmation panel; edit mode hides it again here so an unchanged password needs no
            ' retyping.
            panMmRepe.Visible = False
            zl_MmRepeVisible = False
        End If

        ' The table must exist before z_LoadData, which selects comXxkFl index 0 (triggering
        ' z_FreshGrid on this table) and then adds rows to it.
        zo_Wj8Table = z_NewWj8Table()
        z_LoadData()
        CjTabCtrl1.Refresh()
    End Sub

    Private Sub forXxkWzReg_a_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Shown
        comProf.Focus()
        If zen_TkOper = ServerPara.s279丁修改基本信息 Then
            ' Moving to page 1 goes through CjTabCtrl1_SelectedIndexChanged, so prefilled data
            ' must pass z_Page1Check or the form returns to page 0.
            CjTabCtrl1.SelectedIndex = 1
        End If
    End Sub

    Private Sub forXxkWzReg_a_HelpButtonClicked(ByVal sender As Object _
        , ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        System.Windows.Forms.Help.ShowHelp(Me, "SlwlHelp.chm", HelpNavigator.TopicId, "00")
    End Sub

#Region "  [CjTabCtrl]标签控制 "

    Private Sub CjTabCtrl1_SelectedIndexChanged(ByVal sender As Object _
        , ByVal e As System.EventArgs) Handles CjTabCtrl1.SelectedIndexChanged
        Dim nPageIndex As Integer = CjTabCtrl1.SelectedIndex
        ' Page 1 can only be entered with valid page-0 data; a failed check moves the selection
        ' back, which fires this handler again with index 0.
        If nPageIndex = 1 AndAlso z_Page1Check() = False Then
            CjTabCtrl1.SelectedIndex = 0
            Return
        End If

        ' Once page 1 is reached, the caption changes so the next click submits instead of
        ' advancing.
        If nPageIndex = 1 AndAlso butConfirm.Text = conNextStep Then
            butConfirm.Text = "确认"
        End If
    End Sub
#End Region

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        If z_Page1Check() = False Then Return

        ' On page 0 in register mode, the first valid click only advances to page 1; submission
        ' needs a second click.
        If CjTabCtrl1.SelectedIndex = 0 AndAlso butConfirm.Text = conNextStep Then
            CjTabCtrl1.SelectedIndex = 1
            Return
        End If

        '表格中的勾选先留在该行的编辑中（表格换行时才结束），按类别筛选换过的视图中的也是：读表前结束各行的编辑
        For Each oRow As DataRow In zo_Wj8Table.Rows : oRow.EndEdit() : Next
        If z_Page2Check() = False Then
            Return
        End If

        ' Disabled during the upload; it is re-enabled only on an error reply, since success
        ' closes the form.
        butConfirm.Enabled = False
        '-------------------------------------------------
        '涉及网络上传
        Dim cRegiInf As String = z_GetRegiInf_jh() '注册信息
        ' An empty reply means success; any other text is treated as the message to show the user.
        Dim cSerbck As String = modXxkWzRegi.z_ServPara(zc_XxkWzPath, zen_TkOper, cRegiInf)

        '-------------------------------------------------
        If cSerbck <> "" Then
            MessageBox.Show(cSerbck, "提示")
            butConfirm.Enabled = True
            Return
        End If

        Dim cWarning As String = "提交信息上传完毕。" & vbCrLf & vbCrLf

        MessageBox.Show(cWarning & vbCrLf & " ", "提示", MessageBoxButtons.OK)
        ' z_SaveWj8 returns True only when some checkbox changed, so the main window's list
        ' refreshes only then; credential updates inside it run either way.
        Dim lSqlSuc As Boolean = z_SaveWj8()

        If lSqlSuc Then
            My.Forms.MainMdiForm.z_ShowXxkNew()
        End If

        z_close(1)
    End Sub
#Region " [comState ] "

    Private Sub comState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles comState.SelectedIndexChanged
        ' Indexes 0 to 3 are the first four entries of aState in z_ComStateInt, so reordering that
        ' array changes which selections copy into texCity.
        If comState.SelectedIndex >= 0 AndAlso comState.SelectedIndex <= 3 Then
            '直辖市
            texCity.Text = comState.Text
        Else
            texCity.Text = ""
        End If
    End Sub
#End Region

#Region " [comProf ] 身份职业（教师、学生、其它）"

    Private Sub comProf_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles comProf.SelectedIndexChanged
        ' Index 0 is the first entry of the z_ComProfInt list; only that role shows panProf.
        If comProf.SelectedIndex = 0 Then
            panProf.Visible = True
        Else
            panProf.Visible = False
        End If
    End Sub
#End Region

#Region " [texMima] 用于密码重设"

    Private Sub texMima_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles texMima.TextChanged
        ' Any edit to the password reveals the confirmation box and turns the match check back on,
        ' so a changed password must be typed twice.
        If Not panMmRepe.Visible Then
            panMmRepe.Visible = True
            zl_MmRepeVisible = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Checks run in order and stop at the first failure, showing one message; all comparisons use
    ''' trimmed text.
    ''' </summary>
    Private Function z_Page1Check() As Boolean
        '注册密码不能为空
        If texMima.Text.Trim = "" Then
            MessageBox.Show("密码不能为空值。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        '注册密码与核对密码不等，那么不能修改注册信息
        If zl_MmRepeVisible AndAlso texMima.Text.Trim <> texMmRepe.Text.Trim Then
            MessageBox.Show("‘核对密码’有误。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        '所在省市不能为空：
        If comState.SelectedIndex < 0 Then
            MessageBox.Show("尚未选择‘所在省市’。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        '本人名称不能为空
        If texMyName.Text.Trim = "" Then
            MessageBox.Show("尚未填写‘本人姓名’。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If
        '邮箱不能为空
        If texEmail.Text.Trim = "" Then
            MessageBox.Show("尚未填写‘邮箱’。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If

        ' When GetFgfLeft returns an empty string, the whole trimmed field is validated instead.
        Dim cEmail As String = namStrings.GetFgfLeft(texEmail.Text.Trim, ";")
        If cEmail = "" Then
            cEmail = texEmail.Text.Trim
        End If
        Dim regex As New Regex("^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
        '邮箱填写格式不对，那么不能修改注册信息
        If Not regex.IsMatch(cEmail) Then
            MessageBox.Show("‘邮箱’填写格式有误。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End If

        Return True
    End Function

#Region " 下拉框初始化 "
    Private Sub z_ComStateInt()
        ' Order matters: comState_SelectedIndexChanged treats indexes 0–3 specially.
        Dim aState() As String = {"北京", "上海", "天津", "重庆", _
            "河北", "山西", "河南", "辽宁", "吉林", "黑龙江", "内蒙古", _
            "江苏", "山东", "安徽", "浙江", "福建", "湖北", "湖南", "广东", "海南", "广西", _
            "江西", "四川", "贵州", "云南", "西藏", "陕西", "甘肃", _
            "宁夏", "青海", "新疆"}
        comState.Items.AddRange(aState)
    End Sub

    Private Sub z_ComProfInt()
        Dim aState() As String = {"教师", "学生", "家长", "其它"}
        comProf.Items.AddRange(aState)
    End Sub

    Private Sub z_ComNjInt()
        Dim aState() As String = {"小学", "初中", "高中", "大学"}
        comNj.Items.AddRange(aState)
    End Sub

    Private Sub z_ComKmInt()
        Dim aState() As String = {"语文", "数学", "英语", "物理", "化学", _
            "生物", "地理", "历史", "政治"}
        comKm.Items.AddRange(aState)
    End Sub

#End Region
#Region "  "
    Private Function z_GetRegiInf_jh() As String
        Dim cRegiInf As String = ""
        cRegiInf = texRegiMc.Text.Trim '优先赋值

        If zen_TkOper = ServerPara.s279丁修改基本信息 _
            AndAlso zc_Mima_old <> texMima.Text.Trim Then

            cRegiInf = cRegiInf & vbCrLf & zc_Mima_old & "~,~" & texMima.Text.Trim
        Else
            cRegiInf = cRegiInf & vbCrLf & texMima.Text.Trim
        End If

        cRegiInf = cRegiInf & vbCrLf & comState.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & texCity.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & texMyName.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & texEmail.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & comProf.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & comNj.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & comKm.Text.Trim
        cRegiInf = cRegiInf & vbCrLf & texPhone.Text.Trim
        Return cRegiInf
    End Function
#End Region

    Private Sub BindingManagerBase_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub comXxkFl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comXxkFl.SelectedIndexChanged
        z_FreshGrid()

    End Sub

    ''' <summary>
    ''' "全部" takes index 0 and categories take 1..n; z_LoadData numbers Tmp_Fl_n from 1, so combo
    ''' index n filters on Tmp_Fl_n = n. Setting index 0 fires the refresh that binds the grid.
    ''' </summary>
    Private Sub z_ComXxkFlInt(ByVal arrFlMc() As String)
        comXxkFl.Items.Add("全部")
        If arrFlMc IsNot Nothing AndAlso arrFlMc.Length > 0 Then
            For n As Integer = 0 To arrFlMc.Length - 1
                comXxkFl.Items.Add("  " & arrFlMc(n))
            Next
        End If
        comXxkFl.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Only delete mode is constrained: at least one row must be checked, and a single checked row
    ''' whose xxklj contains ":Lh_Communion" does not count. Every other mode passes.
    ''' </summary>
    Private Function z_Page2Check() As Boolean
        Dim lRight As Boolean = True

        If zen_TkOper = ServerPara.s280戊删除信息 Then
            Dim oRows() As DataRow
            Dim cSele1 As String = "Tmp_Check=True"

            oRows = zo_Wj8Table.Select(cSele1)
            If oRows Is Nothing OrElse oRows.Length <= 0 Then
                lRight = False
            ElseIf oRows.Length = 1 Then
                Dim cXxklj As String = oRows(0)("xxklj").ToString.Trim
                If cXxklj.IndexOf(":Lh_Communion", System.StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                    lRight = False
                End If
            End If
        End If

        If lRight = False Then
            MessageBox.Show("在‘信息库设置’页面中没有选中的题库。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If

        Return lRight
    End Function

    ''' <summary>
    ''' Rebinds the grid to a freshly filtered view; the designer's columns are looked up by name
    ''' and mapped to table columns because automatic column generation is off.
    ''' </summary>
    Private Sub z_FreshGrid()
        If zo_Wj8Table Is Nothing Then
            Return
        End If

        zo_Wj8View = z_NewWj8View()
        ' The old source is cleared before the new view is attached.
        Me.DataGridView1.DataMember = Nothing
        Me.DataGridView1.DataSource = Nothing

        Me.DataGridView1.DataBindings.Clear()

        Dim oBindmb As BindingManagerBase = Me.BindingContext(zo_Wj8View)
        AddHandler oBindmb.PositionChanged, AddressOf BindingManagerBase_PositionChanged

        DataGridView1.AutoGenerateColumns = False
        DataGridView1.DataSource = zo_Wj8View


        Me.DataGridView1.Columns("Tmp_Check").DataPropertyName = "Tmp_Check"
        Me.DataGridView1.Columns("Xxkmc").DataPropertyName = "Xxkmc"
        DataGridView1.Columns("Xxklj").DataPropertyName = "Xxklj"

    End Sub

    ''' <summary>
    ''' Clone copies only the shared table's schema, not its rows, then adds the check flag, the
    ''' display order and the category number.
    ''' </summary>
    Private Function z_NewWj8Table() As DataTable
        Dim oTable As DataTable = modGloba2.shaWJ8_v.Table.Clone
        Dim oColumn As DataColumn

        oColumn = New DataColumn("Tmp_Check", GetType(Boolean))
        oTable.Columns.Add(oColumn)
        oColumn = New DataColumn("Tmp_Xh_n", GetType(Integer))
        oTable.Columns.Add(oColumn)
        oColumn = New DataColumn("Tmp_Fl_n", GetType(Integer))
        oTable.Columns.Add(oColumn)

        Return oTable
    End Function

    ''' <summary>
    ''' Column names used by the working table, including the three Tmp_ columns that z_NewWj8Table
    ''' adds.
    ''' </summary>
    Private Structure Wj8Zdmc
        Private cNote As String

        Public Const Tmp_Check As String = "Tmp_Check"
        Public Const Xxkmc As String = "Xxkmc"
        Public Const Xxklj As String = "Xxklj"
        Public Const ConnState_n As String = "ConnState_n"
        Public Const Xxkbh As String = "Xxkbh"
        Public Const Tmp_Xh_n As String = "Tmp_Xh_n"
        Public Const Tmp_Fl_n As String = "Tmp_Fl_n"
    End Structure

    Private Function z_NewWj8View() As DataView
        Dim cWhere As String
        Dim nSela As Integer = comXxkFl.SelectedIndex
        ' For example, index 2 gives "Tmp_Fl_n=2"; index 0 shows every row. Sorting by Tmp_Xh_n
        ' keeps load order.
        If nSela = 0 Then
            cWhere = ""
        Else
            cWhere = "Tmp_Fl_n=" & nSela.ToString
        End If
        Dim oViewWj8 As DataView = New DataView(zo_Wj8Table, cWhere, "Tmp_Xh_n", DataViewRowState.CurrentRows)
        Return oViewWj8
    End Function

    ''' <summary>
    ''' Downloads the list file to the Temp folder, reads categories and their items, and adds rows
    ''' per category; any early return leaves the table empty.
    ''' </summary>
    Private Sub z_LoadData()
        Dim aFlmc() As String
        Dim cNameP, cBootNode, cXxkFlNode, cXxklist As String
        Dim cXxkmc, cXxklj As String
        Dim cDowFil As String
        Dim cWebFile As String = zc_XxkWzPath & "/Lh_RegiInfo/" & conXxkXmlFile

        cDowFil = modGlobal.shaDataConllPath & "\Temp\" & conXxkXmlFile
        ' A stale copy is deleted first so the existence check after the download reflects this
        ' attempt only.
        If System.IO.File.Exists(cDowFil) Then
            System.IO.File.Delete(cDowFil)
        End If
        Try
            ' No credentials, no progress dialog, a 500 ms timeout, and overwrite allowed.
            My.Computer.Network.DownloadFile(cWebFile, cDowFil, "", "", False, 500, True)
        Catch ex As System.Net.WebException
            ' A slow or unreachable site leaves no file, and the check below returns.
        End Try
        If Not System.IO.File.Exists(cDowFil) Then
            Return
        End If

        cBootNode = "/BootNode"
        cXxkFlNode = cBootNode & "/XxkFl"
        cXxklist = cXxkFlNode & "/XxkPara"
        '以下3行：网站提供的点符串参数及节点和属性之名：
        cNameP = "FlName"
        cXxkmc = "XxkName"
        cXxklj = "XxkUrl"

        Dim aXxkmc() As String
        Dim aXxkLj() As String
        Dim nFlIndex As Integer

        Dim oXmlO As New dllCommon_cj.claXmlOper(cDowFil)
        If oXmlO Is Nothing Then
            MessageBox.Show(cDowFil & vbCrLf _
                & "上行文件是从Web服务网站上下载的‘信息库列表文件’，" & vbCrLf _
                & "提取该文件内容有误！，可能是文件编码与文件内的标识不符。" _
                , "", MessageBoxButtons.OK)
            Return
        End If
        ' Category names come from the FlName attribute of BootNode's children; with none, the
        ' category combo and the grid stay empty.
        aFlmc = oXmlO.GetChilNodesAttr(cBootNode, cNameP)
        If aFlmc Is Nothing Then
            Return
        ElseIf aFlmc.Length <= 0 Then
            Return
        End If

        z_ComXxkFlInt(aFlmc)

        Dim oNode As XmlNode = oXmlO.zo_Document.SelectSingleNode(cBootNode)
        Dim oList As XmlNodeList = oNode.ChildNodes
        nFlIndex = 0
        For Each xn As XmlNode In oList
            ' XxkName and XxkUrl are read as parallel arrays from the same child nodes, and
            ' z_AddWj8Table pairs them by position.
            aXxkmc = oXmlO.GetChilNodesAttr(xn, cXxkmc)
            If aXxkmc IsNot Nothing AndAlso aXxkmc.Length > 0 Then
                aXxkLj = oXmlO.GetChilNodesAttr(xn, cXxklj)
                nFlIndex += 1
                z_AddWj8Table(zo_Wj8Table, aXxkmc, aXxkLj, nFlIndex)
            End If
        Next
        If System.IO.File.Exists(cDowFil) Then System.IO.File.Delete(cDowFil)
    End Sub

    ''' <summary>
    ''' Adds one row per item. If the shared table already holds the same xxklj, the row starts
    ''' checked and copies ConnState_n and Xxkbh; otherwise it starts unchecked with ConnState_n 1.
    ''' </summary>
    Private Sub z_AddWj8Table(ByVal oWj8Tb1 As DataTable, ByVal aXxkmc() As String _
        , ByVal aXxkLj() As String, ByVal nFlIndex As Integer)
        Dim oRow As DataRow
        Dim nRowsCount As Integer = oWj8Tb1.Rows.Count

        For n As Integer = 0 To aXxkmc.Length - 1
            oRow = oWj8Tb1.NewRow
            oRow("xxkmc") = aXxkmc(n)
            oRow("xxklj") = aXxkLj(n)

            ' Single quotes are doubled so the URL is a valid DataTable filter literal.
            Dim cCmd As String = "xxklj='" + oRow("xxklj").ToString.Replace("'", "''") + "'"
            Dim aRow() As DataRow = modGloba2.shaWJ8_v.Table.Select(cCmd)

            If aRow Is Nothing OrElse aRow.Length <= 0 Then
                oRow("Tmp_Check") = False
                oRow("ConnState_n") = 1
            Else
                oRow("Tmp_Check") = True
                oRow("ConnState_n") = aRow(0)("ConnState_n")
                oRow("Xxkbh") = aRow(0)("Xxkbh")
            End If

            nRowsCount += 1
            ' Numbering continues after existing rows: with 3 rows, two new items get 4 and 5.
            oRow("Tmp_Xh_n") = nRowsCount
            oRow("Tmp_Fl_n") = nFlIndex

            oWj8Tb1.Rows.Add(oRow)
        Next
        ' Accepting makes the loaded check state the Original version, which z_SaveWj8 compares
        ' against to find user changes.
        oWj8Tb1.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Newly checked rows are added and newly unchecked rows are deleted by Xxkbh, which was copied
    ''' at load only for rows already in the shared table. Stored credentials are then rewritten:
    ''' delete mode replaces empty credentials, and edit mode replaces the old pair when the
    ''' password changed.
    ''' </summary>
    Private Function z_SaveWj8() As Boolean
        Dim lChange As Boolean = False
        For Each oRow As DataRow In zo_Wj8Table.Rows
            If oRow("Tmp_Check", DataRowVersion.Original) <> oRow("Tmp_Check", DataRowVersion.Current) Then
                If Not lChange Then lChange = True
                If oRow("Tmp_Check", DataRowVersion.Current) Then
                    z_Wj8Add(oRow("xxkmc"), oRow("xxklj"))
                Else
                    z_Wj8Dele(oRow("xxkbh"))
                End If
            End If
        Next
        If lChange Then
            modGloba2.shaWJ8_v.Table.AcceptChanges()
        End If

        If zen_TkOper = ServerPara.s280戊删除信息 Then
            z_ChangeWj8_mm("", "", texRegiMc.Text.Trim, texMima.Text.Trim)
        ElseIf zen_TkOper = ServerPara.s279丁修改基本信息 _
            AndAlso zc_Mima_old <> texMima.Text.Trim Then

            z_ChangeWj8_mm(texRegiMc.Text.Trim, zc_Mima_old, texRegiMc.Text.Trim, texMima.Text.Trim)
        End If
        Return lChange
    End Function

    ''' <summary>
    ''' Creates the shared-table row with a new number, the form's user name and password, page size
    ''' 100 and a database type derived from the URL, then inserts it into Wj8 with the
    ''' comma-delimited Tmp_ columns excluded.
    ''' </summary>
    Private Sub z_Wj8Add(ByVal cXxkmc As String, ByVal cXxklj As String)
        Dim nXxkbh As Integer = modXxkEdit.z_GetNewXxkbh()
        Dim oNewRow As DataRow = modXxkEdit.NewWj8Row(nXxkbh, cXxkmc, cXxklj)
        oNewRow("ConnState_n") = 1
        oNewRow("yhname") = texRegiMc.Text.Trim
        oNewRow("AccessMm") = texMima.Text.Trim
        oNewRow("ConnState_n") = 1
        oNewRow("PageRecNu_n") = 100
        Dim enSjkType As SjkTYpe = modEvrerelJudge.GetSjkType(cXxklj)
        If oNewRow("DaType_n") <> enSjkType Then
            oNewRow("DaType_n") = enSjkType
        End If
        modGloba2.shaWJ8_v.Table.Rows.Add(oNewRow)

        Dim cSql As String
        cSql = "Insert Into Wj8 " _
            & DataBase.InsertFdValExpe(oNewRow, ",Tmp_nConn,Tmp_cXxkRelaPath,Tmp_nXxkFull,Tmp_nAcceKeepDays,")
        claDatumBusi.ChangeJlTable(cSql)
    End Sub

    ''' <summary>
    ''' The in-memory row and the related data (DeleTb_sq) are removed only when the database delete
    ''' touched a row; the in-memory row is left marked Deleted until z_SaveWj8 accepts changes.
    ''' </summary>
    Private Sub z_Wj8Dele(ByVal nXxkbh As Integer)
        Dim cSql As String
        Dim nHave As Integer
        cSql = "Delete from Wj8 Where xxkbh=" _
            + nXxkbh.ToString
        nHave = claDatumBusi.ChangeJlTable(cSql)
        If nHave > 0 Then
            claDatumBusi.DeleTb_sq(nXxkbh)
            Dim cCmd As String = "xxkbh=" + nXxkbh.ToString
            Dim aR() As DataRow = modGloba2.shaWJ8_v.Table.Select(cCmd)
            If aR IsNot Nothing AndAlso aR.Length > 0 Then
                aR(0).Delete()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows whose user name and password equal the old pair and whose xxklj starts with the site
    ''' prefix get the new pair; their numbers are collected for a single UPDATE. Returns True only
    ''' if the database reports changed rows.
    ''' </summary>
    Private Function z_ChangeWj8_mm(ByVal cYhName_old As String, ByVal cMm_old As String _
        , ByVal cYhName_new As String, ByVal cMm_new As String) As Boolean
        Dim lChinge As Boolean = False

        Dim cXh As String
        Dim cSeplog As String
        Dim nRecNum As Integer
        Dim oTable1 As DataTable
        Dim cMaxAccesXxkWz As String
        '更改‘我的信息库网站表’的用户名称或密码：
        cXh = ""
        cSeplog = ","
        ' When the site path starts with either of two fixed addresses, the first one becomes the
        ' prefix, so entries anywhere under it match; otherwise the form's own site path is used.
        If zc_XxkWzPath.StartsWith("http://site.example/", StringComparison.CurrentCultureIgnoreCase) _
            OrElse zc_XxkWzPath.StartsWith("http://www.site.example/", StringComparison.CurrentCultureIgnoreCase) Then

            cMaxAccesXxkWz = "http://site.example/"
        Else
            cMaxAccesXxkWz = zc_XxkWzPath
        End If

        For Each orow As DataRow In modGloba2.shaWJ8_v.Table.Rows
            Dim cXxkWzPath As String = orow("xxklj").ToString
            If orow("YhName") = cYhName_old AndAlso orow("AccessMm") = cMm_old _
                AndAlso cXxkWzPath.StartsWith(cMaxAccesXxkWz, StringComparison.CurrentCultureIgnoreCase) Then

                orow("YhName") = cYhName_new
                orow("AccessMm") = cMm_new
                cXh = cXh & orow("xxkbh").ToString & cSeplog
            End If
        Next

        oTable1 = modGloba2.shaWJ8_v.Table
        Dim cSql As String
        If cXh <> "" Then
            ' Removes the trailing separator, e.g. "3,7," becomes "3,7".
            cXh = cXh.Substring(0, cXh.Length - cSeplog.Length)
            cSql = "Update Wj8 Set YhName='" + cYhName_new.Replace("'", "''") + "', AccessMm='" + cMm_new.Replace("'", "''") + "' Where xxkbh IN (" + cXh + ")"
            nRecNum = claDatumBusi.ChangeJlTable(cSql)
            If nRecNum > 0 Then
                lChinge = True
                modGloba2.shaWJ8_v.Table.AcceptChanges()
            Else
                ' RejectChanges undoes every pending change in the shared table, not only the
                ' credential edits made above.
                modGloba2.shaWJ8_v.Table.RejectChanges()
            End If
        End If

        Return lChinge
    End Function

    Private Sub texMyName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles texMyName.LostFocus
        ' Leaving the name box resets its input method mode to NoControl when another mode is set.
        If texMyName.ImeMode <> System.Windows.Forms.ImeMode.NoControl Then
            texMyName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        End If
    End Sub

End Class
