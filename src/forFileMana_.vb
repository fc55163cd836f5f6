'数据管理器的基类：当前信息库、数据表(项目)、类别，记录表格及附件预览
Public Class forFileMana_
    Inherits Form

    ''' <summary>当前活动的数据管理器</summary>
    Public Shared zo_FileMana_cur As forFileMana_

    Public Wj8RowV As DataRowView = Nothing      '当前信息库（wj8 行），未打开时为 Nothing
    Public wj5RowV As DataRowView = Nothing      '当前数据表（项目）
    Public zc_Wjfl As String = ""                '当前类别
    Public wj1View As DataView = Nothing         '表格中的记录
    Public wj1bView As DataView = Nothing        '当前数据表的字段设置
    Public zo_SearRow As DataRow = Nothing       '当前的检索条件（SearRecno 行）
    Public zo_WaitMess As Label

    ''' <summary>表格中选中的记录（按 wj1View 的排序）；没有选中时返回 Nothing</summary>
    Public Function GetSeleDtView() As DataView
        ' Returns Nothing when no records are loaded or no grid row is selected.
        If wj1View Is Nothing OrElse CjWj1Grid1.SelectedRows.Count = 0 Then Return Nothing
        Dim aRqsj As New List(Of String)
        For Each oGridRow As DataGridViewRow In CjWj1Grid1.SelectedRows
            Dim oRowV As DataRowView = TryCast(oGridRow.DataBoundItem, DataRowView)
            ' Selected rows are identified by their rqsj key, with quotes doubled. Grid rows that
            ' are not bound to a DataRowView are skipped.
            If oRowV IsNot Nothing Then aRqsj.Add("'" & oRowV("rqsj").ToString.Trim.Replace("'", "''") & "'")
        Next
        If aRqsj.Count = 0 Then Return Nothing
        ' Builds a new view over the same table with an IN filter on the keys and wj1View's sort.
        ' The result is ordered like the grid's view, not in selection order, and every row
        ' sharing a selected rqsj is included.
        Return New DataView(wj1View.Table, "rqsj IN (" & String.Join(",", aRqsj.ToArray) & ")", wj1View.Sort, DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' 从表格（wj1View）中去掉 rqsj 在 aRqsj 中的记录；lNoAccept 为 True 时只标记删除，
    ''' 由调用者 AcceptChanges / RejectChanges。
    ''' </summary>
    Public Sub DelSeleDtView(ByVal aRqsj() As String, ByVal lNoAccept As Boolean)
        If wj1View Is Nothing OrElse aRqsj Is Nothing Then Exit Sub
        For Each cRqsj As String In aRqsj
            ' Every row with that rqsj is deleted, not just the first.
            For Each oRow As DataRow In wj1View.Table.Select("rqsj='" & cRqsj.Trim.Replace("'", "''") & "'")
                oRow.Delete()
            Next
        Next
        ' Without AcceptChanges the deletions stay pending, so the caller can still call
        ' RejectChanges to restore the rows.
        If Not lNoAccept Then wj1View.Table.AcceptChanges()
    End Sub

    '持有信息库时成为当前的数据管理器
    Private Sub forFileMana__Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' A manager that has no library open never becomes the current one.
        If Wj8RowV IsNot Nothing Then zo_FileMana_cur = Me
    End Sub

    Private Sub forFileMana__FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The shared reference is cleared only if it points to this form, so closing another
        ' manager leaves the current one in place.
        If zo_FileMana_cur Is Me Then zo_FileMana_cur = Nothing
        Wj8RowV = Nothing : wj5RowV = Nothing
    End Sub
End Class
