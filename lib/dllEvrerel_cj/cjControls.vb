'dllEvrerel_cj 的基本控件: 各窗体设计器中使用的标准控件的派生类
Public Class cjLabel
    Inherits Label
End Class

Public Class cjTextBox
    Inherits TextBox
End Class

Public Class cjButton
    Inherits Button
End Class

Public Class cjPanel
    Inherits Panel
End Class

Public Class cjComboBox
    Inherits ComboBox
End Class

Public Class cjRadioButton
    Inherits RadioButton
End Class

Public Class cjCheckBox
    Inherits CheckBox
End Class

Public Class cjNumeric
    Inherits NumericUpDown
End Class

''' <summary>
''' Grid whose columns come from a wj1b field-definition view rather than from its data source.
''' </summary>
Public Class cjGridView
    Inherits DataGridView

    ''' <summary>由 wj1b (字段定义: sx_zd 字段, sx_mc 名称, sx_kd 宽度, sx_cd 长度) 生成各列</summary>
    Public Sub FrashGridView(ByVal oWj1bView As DataView)
        ' Columns are rebuilt from scratch on each call; with AutoGenerateColumns off, data bound
        ' later shows only these columns.
        Me.AutoGenerateColumns = False
        Me.DataSource = Nothing
        Me.Columns.Clear()
        ' A Nothing view leaves an empty grid with no columns.
        If oWj1bView Is Nothing Then Exit Sub
        Dim oCols As DataColumnCollection = oWj1bView.Table.Columns
        For Each oRowV As DataRowView In oWj1bView
            Dim cZd As String = oRowV("sx_zd").ToString.Trim
            ' Blank field names and repeats are skipped, so the first definition of a field wins.
            If cZd = "" OrElse Me.Columns.Contains(cZd) Then Continue For
            Dim oCol As New DataGridViewTextBoxColumn
            oCol.Name = cZd
            oCol.DataPropertyName = cZd
            oCol.HeaderText = oRowV("sx_mc").ToString.Trim
            oCol.SortMode = DataGridViewColumnSortMode.Automatic
            Dim nWidth As Integer = 0
            ' Width comes from sx_kd, else sx_cd times 8, else 100, and is then clamped to
            ' 30..600: sx_cd 10 gives 80, sx_cd 100 gives 600, sx_cd 2 gives 30.
            If oCols.Contains("sx_kd") Then nWidth = CInt(Val(oRowV("sx_kd").ToString))
            If nWidth <= 0 AndAlso oCols.Contains("sx_cd") Then nWidth = CInt(Val(oRowV("sx_cd").ToString)) * 8
            If nWidth <= 0 Then nWidth = 100
            oCol.Width = Math.Min(Math.Max(nWidth, 30), 600)
            Me.Columns.Add(oCol)
        Next
    End Sub

    ''' <summary>显示数据; cBpxzd 为排序字段 ("字段_ASC"/"字段_DESC")</summary>
    Public Sub FrashData(ByVal oView As DataView, ByVal cBpxzd As String)
        If oView IsNot Nothing Then
            Dim oSort As modSortField.struGridSort = modSortField.BpxzdToSort(cBpxzd)
            ' The sort is applied only when the parsed column exists in the view's table;
            ' otherwise the view keeps its current sort. Brackets allow column names with spaces.
            If oSort.cColName <> "" AndAlso oView.Table.Columns.Contains(oSort.cColName) Then
                oView.Sort = "[" & oSort.cColName & "]" & If(oSort.nSortDirection = System.ComponentModel.ListSortDirection.Descending, " DESC", " ASC")
            End If
        End If
        Me.DataSource = oView
    End Sub

    ''' <summary>从数据源中删除选中的行 (选中的行, 或选中单元格所在的行)</summary>
    Public Sub z_SelectedDel()
        Dim aRows As New List(Of DataRowView)
        ' Whole-row selections are used first; only when there are none are the rows of the
        ' selected cells collected, each row once.
        For Each oGridRow As DataGridViewRow In Me.SelectedRows
            If TypeOf oGridRow.DataBoundItem Is DataRowView Then aRows.Add(CType(oGridRow.DataBoundItem, DataRowView))
        Next
        If aRows.Count = 0 Then
            For Each oCell As DataGridViewCell In Me.SelectedCells
                Dim oItem As Object = Me.Rows(oCell.RowIndex).DataBoundItem
                If TypeOf oItem Is DataRowView AndAlso Not aRows.Contains(CType(oItem, DataRowView)) Then aRows.Add(CType(oItem, DataRowView))
            Next
        End If
        For Each oRowV As DataRowView In aRows
            Dim oRow As DataRow = oRowV.Row
            oRow.Delete()
            ' Delete on a newly added row removes it at once; for an existing row AcceptChanges
            ' removes it from the table as well, so the deletion is not kept as a pending change.
            If oRow.RowState = DataRowState.Deleted Then oRow.AcceptChanges()
        Next
    End Sub
End Class

Public Class cjEditBox
    Inherits RichTextBox
End Class

Public Class cjTabCtrl
    Inherits TabControl
End Class

Public Class cjSplitCont
    Inherits SplitContainer
End Class

''' <summary>
''' Checkable class tree built from wj2 codes, with optional single choice.
''' </summary>
Public Class cjTreeMult
    Inherits TreeView

    ''' <summary>
    ''' 2 means single choice; set by z_New and read in OnAfterCheck.
    ''' </summary>
    Private zn_Flag As Integer
    ''' <summary>
    ''' Unchecking other nodes raises AfterCheck again; this flag stops those nested calls from
    ''' repeating the sweep.
    ''' </summary>
    Private zl_Checking As Boolean

    ''' <summary>
    ''' 由 wj2 (类别: wjfl 编码, 每级 2 个字符; flsm 名称) 生成可勾选的类别树. nExpand 为展开的级数,
    ''' cWjfl 为已选类别的编码 (逗号分隔), nFlag = 2 时只能选一个类别.
    ''' </summary>
    Public Sub z_New(ByVal oWj2View As DataView, ByVal nExpand As Integer, ByVal cWjfl As String, ByVal nFlag As Integer)
        zn_Flag = nFlag
        Me.CheckBoxes = True
        Me.BeginUpdate()
        Me.Nodes.Clear()
        ' A checked code must equal a trimmed wjfl exactly; spaces around the commas in cWjfl are
        ' not removed.
        Dim aChecked() As String = If(cWjfl, "").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        If oWj2View IsNot Nothing Then
            Dim oNodes As New Dictionary(Of String, TreeNode)
            For Each oRowV As DataRowView In oWj2View
                Dim cCode As String = oRowV("wjfl").ToString.Trim
                ' Blank codes, the code zzzzzz and repeated codes get no node.
                If cCode = "" OrElse cCode = "zzzzzz" OrElse oNodes.ContainsKey(cCode) Then Continue For
                Dim oNode As New TreeNode(oRowV("flsm").ToString.Trim)
                oNode.Name = cCode
                oNode.Tag = cCode
                oNode.Checked = Array.IndexOf(aChecked, cCode) >= 0
                Dim oParent As TreeNode = Nothing
                ' The parent is the nearest existing ancestor, found by shortening the code 2
                ' characters at a time: 010203 looks for 0102, then 01. Only earlier rows are in
                ' the dictionary, so a parent must come before its children in the view, or the
                ' child becomes a root.
                Dim nLen As Integer = cCode.Length - 2
                Do While nLen > 0 AndAlso oParent Is Nothing
                    oNodes.TryGetValue(cCode.Substring(0, nLen), oParent)
                    nLen -= 2
                Loop
                If oParent Is Nothing Then Me.Nodes.Add(oNode) Else oParent.Nodes.Add(oNode)
                oNodes(cCode) = oNode
            Next
        End If
        ' nExpand counts visible levels: 2 expands the roots only, and 1 or less expands nothing.
        z_Expand(Me.Nodes, nExpand)
        Me.EndUpdate()
    End Sub

    Private Sub z_Expand(ByVal oNodes As TreeNodeCollection, ByVal nLevel As Integer)
        For Each oNode As TreeNode In oNodes
            If nLevel > 1 Then
                oNode.Expand()
                z_Expand(oNode.Nodes, nLevel - 1)
            End If
            ' EnsureVisible reaches only the nodes this recursion visits, the top max(nExpand, 1)
            ' levels.
            If oNode.Checked Then oNode.EnsureVisible()
        Next
    End Sub

    '单选时取消其它勾选
    Protected Overrides Sub OnAfterCheck(ByVal e As TreeViewEventArgs)
        MyBase.OnAfterCheck(e)
        ' Acts only in single-choice mode, outside a nested call, and when a node was checked;
        ' unchecking a node changes nothing else.
        If zn_Flag <> 2 OrElse zl_Checking OrElse Not e.Node.Checked Then Exit Sub
        zl_Checking = True
        For Each oNode As TreeNode In z_AllNodes(Me.Nodes)
            If oNode IsNot e.Node AndAlso oNode.Checked Then oNode.Checked = False
        Next
        zl_Checking = False
    End Sub

    ''' <summary>
    ''' Depth-first, each parent before its children, so callers get nodes in tree order.
    ''' </summary>
    Private Function z_AllNodes(ByVal oNodes As TreeNodeCollection) As List(Of TreeNode)
        Dim aNodes As New List(Of TreeNode)
        For Each oNode As TreeNode In oNodes
            aNodes.Add(oNode)
            aNodes.AddRange(z_AllNodes(oNode.Nodes))
        Next
        Return aNodes
    End Function

    ''' <summary>勾选的类别: (0) 名称, (1) 编码, 各以逗号分隔</summary>
    Public Function z_GetCheckedWjfl() As String()
        Dim aNames As New List(Of String), aCodes As New List(Of String)
        For Each oNode As TreeNode In z_AllNodes(Me.Nodes)
            If oNode.Checked Then
                aNames.Add(oNode.Text)
                aCodes.Add(CStr(oNode.Tag))
            End If
        Next
        ' The code string has the same comma form that z_New accepts as cWjfl.
        Return New String() {String.Join(",", aNames.ToArray), String.Join(",", aCodes.ToArray)}
    End Function
End Class
