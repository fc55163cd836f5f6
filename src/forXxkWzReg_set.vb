' Lets the user maintain a two-column string table whose rows appear in a drop-down list by their
' first column, using edit, add and delete buttons. The constructor takes the table and a starting
' row, fills the list and selects that row. The list stays index-aligned with the table's rows
' throughout. Edit and add collect the two values through forXxkWzReg_set1, and every accepted
' change sets zl_Change. Editing writes into the table in place, while adding and deleting build a
' new array and assign it to za_XxkWz.
Imports dllEvrerel_cj.claPubunit
Imports dllCommon_cj.ClassPublic
Imports dllEvrerel_cj.classPub_gy

Public Class forXxkWzReg_set
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Row i holds two values, and column 0 is also the text of list item i.
    ''' </summary>
    Public za_XxkWz(,) As String
    ''' <summary>
    ''' Becomes True after any accepted edit, addition or deletion, and nothing here resets it.
    ''' </summary>
    Public zl_Change As Boolean = False

    Public Sub New(ByVal aXxkWz(,) As String, ByVal nIndex As Integer)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.za_XxkWz = aXxkWz
        Me.comXxkWz.Font = New Font(cjFontType, cjFontSize)
        ' nIndex must be a valid row of aXxkWz, because it becomes the list's selected index.
        Call z_comXxkWzInt(Me.za_XxkWz, nIndex)

    End Sub

    Private Sub forXxkWzReg_set_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Call z_close(1)
    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        Dim dResult As DialogResult
        ' The selected list index names the same row in za_XxkWz.
        Dim iIndex As Integer = Me.comXxkWz.SelectedIndex
        Dim cWzPath As String = Me.za_XxkWz(iIndex, 0)
        Dim cWzName As String = Me.za_XxkWz(iIndex, 1)

        Dim for_new As forXxkWzReg_set1 = New forXxkWzReg_set1("信息库网站---编辑", cWzPath, cWzName)
        dResult = for_new.ShowDialog

        If dResult = Windows.Forms.DialogResult.OK Then
            ' Each column is compared and written separately, so the flag is set only when a
            ' trimmed value actually differs. A change to column 0 also updates the list item and
            ' its visible text.
            If Me.za_XxkWz(iIndex, 0) <> for_new.CjTextBox1.Text.Trim Then
                If Me.zl_Change = False Then
                    Me.zl_Change = True
                End If
                Me.za_XxkWz(iIndex, 0) = for_new.CjTextBox1.Text.Trim
                Me.comXxkWz.Items(iIndex) = Me.za_XxkWz(iIndex, 0)
                Me.comXxkWz.Text = Me.za_XxkWz(iIndex, 0)
            End If
            If Me.za_XxkWz(iIndex, 1) <> for_new.CjTextBox2.Text.Trim Then
                If Me.zl_Change = False Then
                    Me.zl_Change = True
                End If
                Me.za_XxkWz(iIndex, 1) = for_new.CjTextBox2.Text.Trim
            End If
        End If

    End Sub

    Private Sub butCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCreate.Click
        Dim dResult As DialogResult
        Dim for_new As forXxkWzReg_set1 = New forXxkWzReg_set1("信息库网站---添加", "", "")
        dResult = for_new.ShowDialog

        If dResult = Windows.Forms.DialogResult.OK Then
            If Me.zl_Change = False Then
                Me.zl_Change = True
            End If
            ' The trimmed first text box becomes column 0 of the new last row, and the second
            ' becomes column 1.
            Me.za_XxkWz = z_XxkWz_Add(for_new.CjTextBox1.Text.Trim, for_new.CjTextBox2.Text.Trim)
        End If
    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click
        Dim dResult As DialogResult
        dResult = MessageBox.Show(Me.comXxkWz.Text & vbCrLf & vbCrLf & "是否删除当前项？", "提示", MessageBoxButtons.YesNo)

        ' This check comes after the question is answered but before the answer is acted on, so a
        ' one-row table is never emptied.
        If Me.za_XxkWz.GetLength(0) <= 1 Then
            MessageBox.Show("已经是只有一项了，不能再删除了。", "提示", MessageBoxButtons.OK)
            Exit Sub
        End If

        If dResult = Windows.Forms.DialogResult.Yes Then
            If Me.zl_Change = False Then
                Me.zl_Change = True
            End If
            Me.za_XxkWz = z_XxkWz_Del()
        End If
    End Sub

    ''' <summary>
    ''' 下拉列表赋值
    ''' </summary>
    ''' <param name="aXxkWz"></param>
    ''' <param name="nIndex"></param>
    ''' <remarks></remarks>
    Private Sub z_comXxkWzInt(ByVal aXxkWz(,) As String, ByVal nIndex As Integer)
        Dim j As Integer
        For j = 0 To aXxkWz.GetLength(0) - 1
            Me.comXxkWz.Items.Add(aXxkWz(j, 0))
        Next
        Me.comXxkWz.SelectedIndex = nIndex
    End Sub

    ''' <summary>
    ''' 增加一项
    ''' </summary>
    ''' <param name="cWzName"></param>
    ''' <param name="cWzPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function z_XxkWz_Add(ByVal cWzName As String, ByVal cWzPath As String) As String(,)
        Dim iCount As Integer = Me.za_XxkWz.GetLength(0)
        ' An upper bound of iCount gives one extra row; with 2 rows the result has 3, and the new
        ' entry lands at index 2, which the list then selects.
        Dim aResult(iCount, 1) As String
        Dim i As Integer
        For i = 0 To iCount - 1
            aResult(i, 0) = Me.za_XxkWz(i, 0)
            aResult(i, 1) = Me.za_XxkWz(i, 1)
        Next
        aResult(iCount, 0) = cWzName
        aResult(iCount, 1) = cWzPath

        Me.comXxkWz.Items.Add(cWzName)
        Me.comXxkWz.SelectedIndex = iCount

        Return aResult
    End Function

    ''' <summary>
    ''' 删除一项
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function z_XxkWz_Del() As String(,)
        Dim iIndex As Integer = Me.comXxkWz.SelectedIndex
        Me.comXxkWz.Items.RemoveAt(iIndex)
        ' The list returns to its first item, and the delete guard keeps at least one item.
        Me.comXxkWz.SelectedIndex = 0

        Dim iCount As Integer = Me.za_XxkWz.GetLength(0)
        ' An upper bound of iCount - 2 gives one row fewer; removing index 1 of 3 copies rows 0
        ' and 2 into slots 0 and 1, with n tracking the last filled slot.
        Dim aResult(iCount - 2, 1) As String
        Dim i, n As Integer
        n = -1
        For i = 0 To iCount - 1
            If i <> iIndex Then
                n = n + 1
                aResult(n, 0) = Me.za_XxkWz(i, 0)
                aResult(n, 1) = Me.za_XxkWz(i, 1)
            End If
        Next

        Return aResult
    End Function
End Class
