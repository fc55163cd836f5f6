'选择输出的字段
Public Class forSxSele

    ''' <summary>可勾选的字段表：列 0 勾选，列 1 字段名称，列 2 字段(sx_zd)</summary>
    Public Class cjCheckGrid
        Inherits DataGridView
        ''' <summary>
        ''' The column positions are fixed: 0 is the tick box, 1 is the shown name and 2 is the
        ''' hidden field code. Rows.Add in the form constructor and z_CheckedZdmc both depend on
        ''' this order. Users cannot add or delete rows.
        ''' </summary>
        Public Sub New()
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            Me.RowHeadersVisible = False
            Me.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            Me.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "", .FillWeight = 20})
            Me.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "字段", .ReadOnly = True})
            Me.Columns.Add(New DataGridViewTextBoxColumn With {.Visible = False})
        End Sub
        ''' <summary>选中的字段(sx_zd)，按表中次序</summary>
        Public Function z_CheckedZdmc() As String()
            Dim aZd As New List(Of String)
            For Each oRow As DataGridViewRow In Me.Rows
                ' CBool turns an empty cell value into False, so an unset box counts as unticked.
                If CBool(oRow.Cells(0).Value) Then aZd.Add(CStr(oRow.Cells(2).Value))
            Next
            Return aZd.ToArray
        End Function
        ''' <summary>选中的字段是否与 aZdmc 相同（含次序）</summary>
        Public Function z_CheckedCompare(ByVal aZdmc() As String) As Boolean
            Dim aZd() As String = z_CheckedZdmc()
            ' When aZdmc is Nothing, the result is True only if no box is ticked.
            If aZdmc Is Nothing Then Return aZd.Length = 0
            ' Order matters here: ticked {"a","b"} compared with {"b","a"} gives False.
            Return aZd.SequenceEqual(aZdmc)
        End Function
    End Class

    ''' <summary>oWj1bView 为字段定义(sx_zd, sx_mc)，aZdmc 为已选字段</summary>
    Public Sub New(ByVal oWj1bView As DataView, ByVal aZdmc() As String, ByVal nFlag As Integer)
        InitializeComponent()
        For Each oRowV As DataRowView In oWj1bView
            Dim cZd As String = oRowV("sx_zd").ToString.Trim
            ' A row starts ticked when its trimmed sx_zd appears exactly in aZdmc. The view's row
            ' order becomes the grid order, and z_CheckedZdmc returns codes in that same order.
            CjCheckGrid1.Rows.Add(aZdmc IsNot Nothing AndAlso Array.IndexOf(aZdmc, cZd) >= 0, oRowV("sx_mc").ToString.Trim, cZd)
        Next
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' EndEdit commits a tick box the user has just clicked, so the form's caller reads the
        ' final state.
        CjCheckGrid1.EndEdit()
        z_close(1)
    End Sub
End Class
