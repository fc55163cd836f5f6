'记录有多个附件时，选择要打开的附件的菜单
Public Class claLjwjCMStrip
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Row of the record and row view of its information library, kept so that a click can open the
    ''' attachment that was chosen.
    ''' </summary>
    Private zo_Wj1Row As DataRow, zo_Wj8RowV As DataRowView

    Public Sub New(ByVal oWj1Row As DataRow, ByVal oWj8RowV As DataRowView, ByVal sFontSize As Single, ByVal aFjList() As String)
        zo_Wj1Row = oWj1Row : zo_Wj8RowV = oWj8RowV
        ' The font size is changed only when the given size is positive; the font family stays the
        ' same.
        If sFontSize > 0 Then Me.Font = New Font(Me.Font.FontFamily, sFontSize)
        For Each cFj As String In aFjList
            If cFj Is Nothing OrElse cFj = "" Then Continue For
            ' The item Name holds the attachment name, and the ItemClicked handler passes that
            ' name to OpenLjwj. Null or empty entries are skipped, so no blank item appears.
            Me.Items.Add(New ToolStripMenuItem(cFj) With {.Name = cFj})
        Next
    End Sub

    Private Sub claLjwjCMStrip_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles Me.ItemClicked
        claDatumBusi.OpenLjwj(zo_Wj1Row, zo_Wj8RowV, e.ClickedItem.Name)
    End Sub
End Class
