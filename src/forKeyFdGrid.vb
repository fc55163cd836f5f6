'从‘考试细目’等表中选择关键值（如考试编号）
Public Class forKeyFdGrid
    ''' <summary>选中行的第一个字段的值</summary>
    Public za_Value() As String
    ''' <summary>
    ''' Kept from the constructor for the query built in Load.
    ''' </summary>
    Private za_MustFd() As String, zn_Xxkbh As Integer, zc_Bmc As String, zc_Where As String
    Private zn_Mode As Integer, zc_First As String

    ''' <summary>
    ''' aMustFd 为显示的字段（第一个为关键字段），从信息库 nXxkbh 的表 Wj1_cBmc 中选择；
    ''' nMode 4 为单选，5 为多选；cFirst 为初始选中的关键值。
    ''' </summary>
    Public Sub New(ByVal aMustFd() As String, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWhere As String,
                   ByVal aXxkPurpose() As Integer, ByVal nMode As Integer, ByVal lFlag As Boolean, ByVal cFirst As String)
        InitializeComponent()
        za_MustFd = aMustFd : zn_Xxkbh = nXxkbh : zc_Bmc = cBmc : zc_Where = cWhere
        zn_Mode = nMode : zc_First = cFirst
    End Sub

    Private Sub forKeyFdGrid_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, zn_Xxkbh)
        ' Distinct over the shown fields. Fields {"A","B"} with cBmc "T" give "Select Distinct A,
        ' B From Wj1_T".
        Dim cSql As String = "Select Distinct " & String.Join(", ", za_MustFd) & " From Wj1_" & zc_Bmc
        ' zc_Where is inserted as given, so it must already be a valid SQL condition.
        If zc_Where <> "" Then cSql = cSql & " Where " & zc_Where
        cSql = cSql & " Order By " & za_MustFd(0)      '考试编号升序: 报表以所选的第一个为首次考试
        Dim oTable As DataTable = claDatumBusi.GetXxkTable("KeyFd", oWj8RowV, cSql)
        ' Multiple selection only in mode 5. Any other mode allows one row.
        DataGridView1.MultiSelect = (zn_Mode = 5)
        DataGridView1.DataSource = oTable
        If oTable Is Nothing Then Exit Sub
        DataGridView1.ClearSelection()
        ' Every row whose first cell equals cFirst is selected and made current. When no row
        ' matches, nothing is selected.
        For Each oRow As DataGridViewRow In DataGridView1.Rows
            If oRow.Cells(0).Value IsNot Nothing AndAlso oRow.Cells(0).Value.ToString.Trim = zc_First Then
                oRow.Selected = True
                DataGridView1.CurrentCell = oRow.Cells(0)
            End If
        Next
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim aVal As New List(Of String)
        For Each oRow As DataGridViewRow In DataGridView1.Rows
            ' Values are collected in grid row order, not in the order rows were clicked.
            If oRow.Selected Then aVal.Add(oRow.Cells(0).Value.ToString.Trim)
        Next
        If aVal.Count = 0 Then
            MessageBox.Show("没有选择！", "提示")
            Exit Sub
        End If
        ' za_Value is set only on confirm with at least one selected row, so a cancelled dialog
        ' leaves it Nothing.
        za_Value = aVal.ToArray
        z_close(1)
    End Sub
End Class
