'dllEvrerel_cj2 的组合控件
Imports dllEvrerel_cj.Enums

'文件等级: CjComboBox1 的序号即等级 (0 ～ wjdjallow_i); 项目启用文件等级时才显示
Public Class cjWjdj
    Inherits UserControl

    Public CjLabel1 As dllEvrerel_cj.cjLabel
    Public CjComboBox1 As dllEvrerel_cj.cjComboBox

    Public Sub New()
        CjLabel1 = New dllEvrerel_cj.cjLabel
        CjComboBox1 = New dllEvrerel_cj.cjComboBox
        CjLabel1.Text = "文件等级"
        CjLabel1.AutoSize = False
        CjLabel1.TextAlign = ContentAlignment.MiddleRight
        CjLabel1.SetBounds(0, 3, 96, 20)
        CjComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        CjComboBox1.SetBounds(100, 1, 110, 21)
        Me.Controls.Add(CjLabel1)
        Me.Controls.Add(CjComboBox1)
        Me.Size = New Size(223, 24)
    End Sub

    'nWjdjallow_i: 允许的最高等级; nBylms: 0 为不启用文件等级
    Public Sub z_Load(ByVal nWjdjallow_i As Integer, ByVal nBylms As Integer)
        CjComboBox1.Items.Clear()
        ' Items run from 0 to the allowed maximum inclusive, so the item index equals the level.
        ' For example, 3 gives "0 级" through "3 级", which is four items. A negative maximum still
        ' gives the single item "0 级".
        For n As Integer = 0 To Math.Max(0, nWjdjallow_i)
            CjComboBox1.Items.Add(n.ToString & " 级")
        Next
        ' Each load resets the selection to level 0.
        CjComboBox1.SelectedIndex = 0
        ' The control is hidden when grading is switched off (nBylms = 0) or when only level 0
        ' exists.
        Me.Visible = (nBylms <> 0 AndAlso nWjdjallow_i > 0)
    End Sub
End Class

'分页: 第一页、上一页、下一页、最后一页; 换页时调用 zo_Deleg1(页号 (从 1 起), 每页记录数)
Public Class cjPageOper
    Inherits UserControl

    Public Delegate Sub PageOperDeleg(ByVal nPageNu As Integer, ByVal nPageRecCount As Integer)
    Public zo_Deleg1 As PageOperDeleg
    ''' <summary>
    ''' Page 1 of 1 is the state before z_Load is called.
    ''' </summary>
    Public zn_PageNu As Integer = 1
    Public zn_PageCount As Integer = 1
    Public zn_PageRecCount As Integer
    Public zo_Form As Form
    ''' <summary>
    ''' There are four navigation buttons. Each button's array index is stored in its Tag, and
    ''' z_ButtClick uses it: 0 first, 1 previous, 2 next, 3 last.
    ''' </summary>
    Private za_Butt(3) As dllEvrerel_cj.cjButton
    Private labPage As dllEvrerel_cj.cjLabel

    Public Sub New()
        Dim aText() As String = {"|<", "<", ">", ">|"}
        labPage = New dllEvrerel_cj.cjLabel
        labPage.AutoSize = False
        labPage.TextAlign = ContentAlignment.MiddleCenter
        For n As Integer = 0 To 3
            za_Butt(n) = New dllEvrerel_cj.cjButton
            za_Butt(n).Text = aText(n)
            za_Butt(n).Tag = n
            AddHandler za_Butt(n).Click, AddressOf z_ButtClick
            Me.Controls.Add(za_Butt(n))
        Next
        Me.Controls.Add(labPage)
        Me.Size = New Size(331, 21)
        ' The default layout gives 4 × 40 + 170 = 330 pixels of width, which replaces the width
        ' set just above.
        z_Arrange(40, 170)
    End Sub

    ''' <summary>
    ''' Lays the controls out left to right and inserts the page label just before the third button,
    ''' giving |&lt; &lt; label &gt; &gt;|. The control's width becomes the total, for example 4 ×
    ''' 26 + 90 = 194 in the compact layout.
    ''' </summary>
    Private Sub z_Arrange(ByVal nButtWidth As Integer, ByVal nLabWidth As Integer)
        Dim nLeft As Integer = 0
        For n As Integer = 0 To 3
            If n = 2 Then
                labPage.SetBounds(nLeft, 0, nLabWidth, Me.Height)
                nLeft += nLabWidth
            End If
            za_Butt(n).SetBounds(nLeft, 0, nButtWidth, Me.Height)
            nLeft += nButtWidth
        Next
        Me.Width = nLeft
    End Sub

    '紧凑的布局
    Public Sub z_SmallSize()
        z_Arrange(26, 90)
    End Sub

    '共 nAllRecCount 条记录, 每页 nPageRecCount 条; 显示第 1 页
    Public Sub z_Load(ByVal nAllRecCount As Integer, ByVal nPageRecCount As Integer, ByVal oForm As Form)
        zo_Form = oForm
        ' Page size is forced to at least 1, so the page-count division below never divides by
        ' zero.
        zn_PageRecCount = Math.Max(1, nPageRecCount)
        ' The division is floating-point before rounding up. For example, 45 records at 20 per
        ' page gives Ceiling(2.25) = 3 pages, and 0 records still gives 1 page.
        zn_PageCount = Math.Max(1, CInt(Math.Ceiling(nAllRecCount / zn_PageRecCount)))
        ' Loading only resets the display and does not call zo_Deleg1, so the caller shows the
        ' data for page 1 itself.
        zn_PageNu = 1
        z_ShowPage()
    End Sub

    Private Sub z_ShowPage()
        labPage.Text = "第 " & zn_PageNu & "/" & zn_PageCount & " 页"
        ' First and Previous are disabled on page 1, and Next and Last on the final page. This
        ' keeps the clicks below from leaving the range 1 to zn_PageCount.
        za_Butt(0).Enabled = zn_PageNu > 1
        za_Butt(1).Enabled = zn_PageNu > 1
        za_Butt(2).Enabled = zn_PageNu < zn_PageCount
        za_Butt(3).Enabled = zn_PageNu < zn_PageCount
    End Sub

    Private Sub z_ButtClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The Tag set in the constructor selects which page to move to.
        Select Case CInt(CType(sender, Control).Tag)
            Case 0 : zn_PageNu = 1
            Case 1 : zn_PageNu = Math.Max(1, zn_PageNu - 1)
            Case 2 : zn_PageNu = Math.Min(zn_PageCount, zn_PageNu + 1)
            Case 3 : zn_PageNu = zn_PageCount
        End Select
        ' The label and button states are refreshed before the callback receives the new page
        ' number and page size.
        z_ShowPage()
        If zo_Deleg1 IsNot Nothing Then zo_Deleg1(zn_PageNu, zn_PageRecCount)
    End Sub
End Class

'输出文件: texFile 为文件名, 按钮选择另存的文件
Public Class cjFileBrowser
    Inherits UserControl

    Public texFile As dllEvrerel_cj.cjTextBox
    Public WithEvents butBrowse As dllEvrerel_cj.cjButton

    Public Sub New()
        texFile = New dllEvrerel_cj.cjTextBox
        butBrowse = New dllEvrerel_cj.cjButton
        butBrowse.Text = "…"
        butBrowse.Width = 30
        butBrowse.Dock = DockStyle.Right
        ' The text box fills whatever width the right-docked browse button leaves.
        texFile.Dock = DockStyle.Fill
        Me.Controls.Add(texFile)
        Me.Controls.Add(butBrowse)
        Me.Size = New Size(401, 24)
    End Sub

    Private Sub butBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBrowse.Click
        Using oDlg As New SaveFileDialog
            oDlg.FileName = IO.Path.GetFileName(texFile.Text)
            ' The starting folder is set only when there is text. The current file name is passed
            ' in as the proposed name.
            If texFile.Text <> "" Then oDlg.InitialDirectory = IO.Path.GetDirectoryName(texFile.Text)
            oDlg.Filter = "Excel 文件 (*.xls)|*.xls|所有文件 (*.*)|*.*"
            ' With the overwrite prompt off, choosing an existing file returns it without asking
            ' for confirmation.
            oDlg.OverwritePrompt = False
            If oDlg.ShowDialog(Me) = DialogResult.OK Then texFile.Text = oDlg.FileName
        End Using
    End Sub
End Class

'文件夹: texDirectory 为文件夹, 按钮选择文件夹
Public Class cjFolderBrowser
    Inherits UserControl

    Public texDirectory As dllEvrerel_cj.cjTextBox
    Public WithEvents butBrowse As dllEvrerel_cj.cjButton

    Public Sub New()
        texDirectory = New dllEvrerel_cj.cjTextBox
        butBrowse = New dllEvrerel_cj.cjButton
        butBrowse.Text = "…"
        butBrowse.Width = 30
        butBrowse.Dock = DockStyle.Right
        texDirectory.Dock = DockStyle.Fill
        Me.Controls.Add(texDirectory)
        Me.Controls.Add(butBrowse)
        Me.Size = New Size(414, 24)
    End Sub

    Private Sub butBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBrowse.Click
        Using oDlg As New FolderBrowserDialog
            ' The dialog opens on the folder already typed in the box, and the box is changed only
            ' on OK.
            oDlg.SelectedPath = texDirectory.Text
            If oDlg.ShowDialog(Me) = DialogResult.OK Then texDirectory.Text = oDlg.SelectedPath
        End Using
    End Sub
End Class

'下拉候选值的编辑: 每行一项
Public Class cjCombItemsEdit
    Inherits UserControl

    ''' <summary>
    ''' A line equal to this marker is dropped when candidates are loaded.
    ''' </summary>
    Public zc_Mark As String            '树形候选值的标记行, 不作为候选值
    Public zc_Sx_zd As String           '字段名
    Public CjLabel1 As dllEvrerel_cj.cjLabel
    Public CjTextBox1 As dllEvrerel_cj.cjTextBox

    Public Sub New(ByVal cMark As String)
        zc_Mark = cMark
        CjLabel1 = New dllEvrerel_cj.cjLabel
        CjTextBox1 = New dllEvrerel_cj.cjTextBox
        CjLabel1.Text = "候选值 (每行一项, 第一项为默认值)："
        CjLabel1.Dock = DockStyle.Top
        CjTextBox1.Multiline = True : CjTextBox1.AcceptsReturn = True   '每行一项: 回车换行, 不是“确定”
        CjTextBox1.ScrollBars = ScrollBars.Vertical
        CjTextBox1.Dock = DockStyle.Fill
        Me.Controls.Add(CjTextBox1)
        ' The label is added after the text box, so the label takes the top strip and the text box
        ' fills the rest.
        Me.Controls.Add(CjLabel1)
        Me.Size = New Size(300, 200)
    End Sub

    Public Sub z_InitGetComb1(ByVal cSx_zd As String, ByVal cItems As String)
        zc_Sx_zd = cSx_zd
        Dim lisItems As New List(Of String)
        ' Carriage returns are removed and the text is split on line feeds, so both CRLF and LF
        ' input work. Each line is trimmed, and blank lines and the marker line are dropped. For
        ' example, "A", "", marker, "B" becomes "A" and "B" on two lines. Nothing is treated as
        ' empty text.
        For Each c As String In If(cItems, "").Replace(vbCr, "").Split(ControlChars.Lf)
            If c.Trim <> "" AndAlso c.Trim <> zc_Mark Then lisItems.Add(c.Trim)
        Next
        CjTextBox1.Text = String.Join(vbNewLine, lisItems.ToArray)
    End Sub

    '编辑后的候选值, 各项以换行分隔
    Public Function z_GetComb1Items() As String
        Dim lisItems As New List(Of String)
        ' The same normalisation is applied to the edited text, but the marker is not filtered
        ' here.
        For Each c As String In CjTextBox1.Text.Replace(vbCr, "").Split(ControlChars.Lf)
            If c.Trim <> "" Then lisItems.Add(c.Trim)
        Next
        Return String.Join(vbNewLine, lisItems.ToArray)
    End Function
End Class

'树形候选值的编辑: 每行一项, 行首的 Tab 个数为层次
Public Class cjTreeItemsEdit
    Inherits UserControl

    Public zc_Mark As String
    Public CjTreeView1 As TreeView
    Public WithEvents butAdd As dllEvrerel_cj.cjButton
    Public WithEvents butAddChild As dllEvrerel_cj.cjButton
    Public WithEvents butDele As dllEvrerel_cj.cjButton

    Public Sub New()
        CjTreeView1 = New TreeView
        butAdd = New dllEvrerel_cj.cjButton
        butAddChild = New dllEvrerel_cj.cjButton
        butDele = New dllEvrerel_cj.cjButton
        Dim panButt As New FlowLayoutPanel
        CjTreeView1.Dock = DockStyle.Fill
        ' Label editing is needed for the BeginEdit call that renames a newly added node in place.
        CjTreeView1.LabelEdit = True
        CjTreeView1.HideSelection = False
        butAdd.Text = "增加" : butAddChild.Text = "增加下级" : butDele.Text = "删除"
        panButt.Dock = DockStyle.Bottom
        panButt.Height = 30
        panButt.Controls.AddRange(New Control() {butAdd, butAddChild, butDele})
        Me.Controls.Add(CjTreeView1)
        Me.Controls.Add(panButt)
        Me.Size = New Size(300, 220)
    End Sub

    'cMark: 标记行 (不作为候选值)
    Public Sub z_New(ByVal cMark As String, ByVal nFlag As Integer)
        zc_Mark = cMark
    End Sub

    Public Sub z_InitTree(ByVal cItems As String)
        CjTreeView1.Nodes.Clear()
        ' Entry k holds the node collection that receives lines of depth k. Entry 0 is the tree
        ' root.
        Dim lisParent As New List(Of TreeNodeCollection)
        lisParent.Add(CjTreeView1.Nodes)
        For Each cLine As String In If(cItems, "").Replace(vbCr, "").Split(ControlChars.Lf)
            If cLine.Trim = "" OrElse cLine.Trim = zc_Mark Then Continue For
            Dim nLevel As Integer = Math.Min(cLine.Length - cLine.TrimStart(ControlChars.Tab).Length, lisParent.Count - 1)
            Dim oNode As TreeNode = lisParent(nLevel).Add(cLine.Trim)
            ' The stack is cut back to this node's depth and the node's children are pushed, so a
            ' following deeper line attaches under it.
            lisParent.RemoveRange(nLevel + 1, lisParent.Count - nLevel - 1)
            lisParent.Add(oNode.Nodes)
        Next
        CjTreeView1.ExpandAll()
    End Sub

    '编辑后的候选值: 每行一项, 行首 Tab 表示层次
    Public Function z_GetTreeItems() As String
        Dim lisLines As New List(Of String)
        ' Walks the tree depth-first, emitting each node after its parent with one tab per level.
        ' This is the reverse of z_InitTree.
        z_AddLines(CjTreeView1.Nodes, 0, lisLines)
        Return String.Join(vbNewLine, lisLines.ToArray)
    End Function

    Private Sub z_AddLines(ByVal oNodes As TreeNodeCollection, ByVal nLevel As Integer, ByVal lisLines As List(Of String))
        For Each oNode As TreeNode In oNodes
            ' A node with blank text is skipped together with its whole subtree, because the
            ' recursion below is never reached.
            If oNode.Text.Trim = "" Then Continue For
            lisLines.Add(New String(ControlChars.Tab, nLevel) & oNode.Text.Trim)
            z_AddLines(oNode.Nodes, nLevel + 1, lisLines)
        Next
    End Sub

    Private Sub butAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click, butAddChild.Click
        Dim oSele As TreeNode = CjTreeView1.SelectedNode, oNodes As TreeNodeCollection
        ' "增加下级" with a selection adds a child. Otherwise the new item becomes a sibling of the
        ' selection, or goes at the root when nothing is selected or the selection is top-level.
        If sender Is butAddChild AndAlso oSele IsNot Nothing Then
            oNodes = oSele.Nodes
        ElseIf oSele IsNot Nothing AndAlso oSele.Parent IsNot Nothing Then
            oNodes = oSele.Parent.Nodes
        Else
            oNodes = CjTreeView1.Nodes
        End If
        Dim oNode As TreeNode = oNodes.Add("新项")
        CjTreeView1.SelectedNode = oNode
        ' The new "新项" node is selected and opened for renaming straight away.
        oNode.BeginEdit()
    End Sub

    Private Sub butDele_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDele.Click
        ' Removing a node also removes its children.
        If CjTreeView1.SelectedNode IsNot Nothing Then CjTreeView1.SelectedNode.Remove()
    End Sub
End Class

'附件文本的查看: 左边为附件列表, 右边为选中附件的文本
'zo_Deleg1(附件名, nFlag): 5 生成预览文件 (返回文件名), 6 附件的文本, 8 打开附件所在的目录
Public Class cjFjTextView
    Inherits UserControl

    Public Delegate Function FjTextDeleg(ByVal cFjName As String, ByVal nFlag As Integer) As String
    Public zo_Deleg1 As FjTextDeleg
    Public zo_WaitMess As Label
    Public zen_XxkPurpose As XxkPurpose
    Public SplitContainer1 As SplitContainer
    Public lisFj As ListBox
    Public texFj As RichTextBox
    Public WithEvents butFjMana As dllEvrerel_cj.cjButton
    Public WithEvents butMax As dllEvrerel_cj.cjButton

    Public Sub New()
        SplitContainer1 = New SplitContainer
        lisFj = New ListBox
        texFj = New RichTextBox
        butFjMana = New dllEvrerel_cj.cjButton
        butMax = New dllEvrerel_cj.cjButton
        Dim panButt As New FlowLayoutPanel
        SplitContainer1.Dock = DockStyle.Fill
        lisFj.Dock = DockStyle.Fill
        texFj.Dock = DockStyle.Fill
        texFj.ReadOnly = True
        butFjMana.Text = "附件目录"
        butMax.Text = "放大"
        panButt.Dock = DockStyle.Bottom
        panButt.Height = 30
        panButt.Controls.AddRange(New Control() {butFjMana, butMax})
        SplitContainer1.Panel1.Controls.Add(lisFj)
        SplitContainer1.Panel1.Controls.Add(panButt)
        SplitContainer1.Panel2.Controls.Add(texFj)
        Me.Controls.Add(SplitContainer1)
        Me.Size = New Size(758, 162)
        ' Selecting an item loads its text, and double-clicking opens its preview.
        AddHandler lisFj.SelectedIndexChanged, AddressOf lisFj_SelectedIndexChanged
        AddHandler lisFj.DoubleClick, AddressOf lisFj_DoubleClick
    End Sub

    '开始使用 (已设置 zo_Deleg1)
    Public Sub z_Load()
        z_FjWindowClea2()
    End Sub

    '显示记录的附件: cFilenames 为记录的 filenames 字段
    Public Sub z_init(ByVal cFilenames As String, ByVal oWaitMess As Label, ByVal enPurpose As XxkPurpose)
        zo_WaitMess = oWaitMess
        zen_XxkPurpose = enPurpose
        ' The list is cleared before loading, so the previous record's attachments and text never
        ' remain.
        z_FjWindowClea2()
        If cFilenames Is Nothing OrElse cFilenames = "" Then Exit Sub
        Dim aNames() As String = dllEvrerel_cj.modEvrerelFunc.FilenamesToNameArr(cFilenames)
        If aNames IsNot Nothing Then lisFj.Items.AddRange(aNames)
        ' Selecting the first item raises SelectedIndexChanged, which loads that attachment's text
        ' using flag 6.
        If lisFj.Items.Count > 0 Then lisFj.SelectedIndex = 0
    End Sub

    '清空附件列表和文本
    Public Sub z_FjWindowClea2()
        lisFj.Items.Clear()
        texFj.Clear()
    End Sub

    Private Function z_Deleg(ByVal cFjName As String, ByVal nFlag As Integer) As String
        ' Without a callback every request yields "". The text stays blank and a double-click
        ' opens nothing.
        If zo_Deleg1 Is Nothing Then Return ""
        Return zo_Deleg1(cFjName, nFlag)
    End Function

    Private Sub lisFj_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lisFj.SelectedIndex < 0 Then Exit Sub
        texFj.Text = z_Deleg(CStr(lisFj.SelectedItem), 6)
    End Sub

    Private Sub lisFj_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        If lisFj.SelectedIndex < 0 Then Exit Sub
        Dim cFile As String = z_Deleg(CStr(lisFj.SelectedItem), 5)
        ' Flag 5 returns the preview file's name. An empty result means there is nothing to open.
        If cFile <> "" Then OpenFileID(cFile)
    End Sub

    Private Sub butFjMana_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butFjMana.Click
        ' Flag 8 needs no attachment name, and its return value is not used.
        z_Deleg("", 8)
    End Sub

    '在大窗口中查看文本
    Private Sub butMax_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butMax.Click
        ' The selected attachment's name, or "" when nothing is selected, is passed together with
        ' the text currently shown.
        Dim cName As String = If(lisFj.SelectedIndex >= 0, CStr(lisFj.SelectedItem), "")
        Using oForm As New forCommMess(cName, texFj.Text, 1)
            oForm.ClientSize = New Size(720, 520)
            oForm.ShowDialog(Me)
        End Using
    End Sub
End Class
