'选择项目（勾选）的对话框
Public Class forItemsSele
    ''' <summary>
    ''' Stays Nothing until butConfirm_Click fills it, so z_GetItemsSele_arr returns Nothing when
    ''' the user did not confirm.
    ''' </summary>
    Private za_Sele() As Boolean
    Private zn_ItemsType As Integer

    ''' <summary>aItems(i,0) 为项目名称；nSign >= 0 时另显示“评语”选项（1 为选中）</summary>
    Public Sub New(ByVal cTitle As String, ByVal aItems(,) As String, ByVal aSele() As Boolean, ByVal nItemsType As Integer, ByVal nSign As Integer)
        InitializeComponent()
        ' Only the first column of the two-dimensional array, the names, is shown.
        Dim aMc(aItems.GetLength(0) - 1) As String
        For i As Integer = 0 To aMc.Length - 1
            aMc(i) = aItems(i, 0)
        Next
        z_Init(cTitle, aMc, aSele)
        zn_ItemsType = nItemsType
        ' nSign below 0 hides 评语, 0 shows it unchecked, and 1 shows it checked.
        chePingyu.Visible = nSign >= 0
        chePingyu.Checked = nSign = 1
    End Sub
    Public Sub New(ByVal cTitle As String, ByVal aItems() As String, ByVal aSele() As Boolean)
        InitializeComponent()
        z_Init(cTitle, aItems, aSele)
        chePingyu.Visible = False
    End Sub

    Private Sub z_Init(ByVal cTitle As String, ByVal aItems() As String, ByVal aSele() As Boolean)
        Me.Text = cTitle
        For i As Integer = 0 To aItems.Length - 1
            ' Items beyond the end of aSele, or all items when aSele is Nothing, start unchecked.
            CheckedListBox1.Items.Add(aItems(i), aSele IsNot Nothing AndAlso i < aSele.Length AndAlso aSele(i))
        Next
    End Sub

    ''' <summary>各项目是否选中</summary>
    Public Function z_GetItemsSele_arr() As Boolean()
        Return za_Sele
    End Function
    ''' <summary>是否选中“评语”</summary>
    Public Function z_GePingyuSele() As Boolean
        ' Returns False whenever the option is hidden, whatever its checked state.
        Return chePingyu.Visible AndAlso chePingyu.Checked
    End Function

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' Resized to the item count, so index i matches list item i.
        ReDim za_Sele(CheckedListBox1.Items.Count - 1)
        For i As Integer = 0 To za_Sele.Length - 1
            za_Sele(i) = CheckedListBox1.GetItemChecked(i)
        Next
        z_close(1)
    End Sub
End Class
