''' <summary>
''' Edits a three-part condition made of a choice from a combo box and two integer values. z_Load
''' fills the list only when it is empty, then sets the choice and both values. z_GetVal returns
''' them as {index, value1, value2}. Each text change resizes the control: 180 wide for the last
''' item, 108 otherwise.
''' </summary>
Public Class cjSCondition_i2

    Public Sub z_Load(ByVal nJsgx As Integer, ByVal nValue1 As Integer, ByVal nValue2 As Integer)
        If Me.CjComboBox1.Items.Count <= 0 Then
            Me.CjComboBox1.Items.AddRange(dllEvrerel_cj.DataBase.JsgxArr1(1))
        End If
        ' An out-of-range index, such as -1, or 7 with five items, falls back to 0 instead of
        ' failing on SelectedIndex.
        If nJsgx < 0 OrElse nJsgx > Me.CjComboBox1.Items.Count - 1 Then nJsgx = 0

        Me.CjComboBox1.SelectedIndex = nJsgx
        Me.CjNumeric1.Value = nValue1
        Me.CjNumeric2.Value = nValue2

    End Sub
    Private Sub CjComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjComboBox1.TextChanged
        z_display()
    End Sub
#Region "获取"
    Public Function z_GetVal() As Integer()
        Dim rtn(2) As Integer
        rtn(0) = CjComboBox1.SelectedIndex
        rtn(1) = CInt(CjNumeric1.Value)
        rtn(2) = CInt(CjNumeric2.Value)
        Return rtn
    End Function
#End Region
#Region "显示处理"

    Private Sub z_display()
        If CjComboBox1.SelectedIndex = CjComboBox1.Items.Count - 1 Then
            Me.Width = 180
        Else
            Me.Width = 108
        End If
    End Sub
#End Region

End Class
