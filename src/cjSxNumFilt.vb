''' <summary>
''' Combines two lists, a condition sub-control and a number field into one filter row. z_Load
''' clears both lists, selecting the first entry when items are given, and forwards three condition
''' values. z_GetValue returns six integers: the first list index, the three condition values, the
''' number, and the second list index. Key releases and value changes on the number raise
''' z_NumValueChanged with this control as sender.
''' </summary>
Public Class cjSxNumFilt
    Public Event z_NumValueChanged(ByVal sender As Object)

    Public Sub z_Load(ByVal aTxmc() As String, ByVal aNddj_tj() As Integer, ByVal nNum As Integer, ByVal aFlmc() As String)
        Me.CjComboBox_tx.Items.Clear()
        If Not aTxmc Is Nothing AndAlso aTxmc.Length > 0 Then
            Me.CjComboBox_tx.Items.AddRange(aTxmc)
            Me.CjComboBox_tx.SelectedIndex = 0
        End If
        ' ReDim Preserve pads a short array to three elements, with new slots set to 0, and gives
        ' a zeroed array when the input is Nothing, so the indexing below cannot go out of range.
        If aNddj_tj Is Nothing OrElse aNddj_tj.Length < 3 Then
            ReDim Preserve aNddj_tj(2)
        End If
        Me.CjSCondition_i21.z_Load(aNddj_tj(0), aNddj_tj(1), aNddj_tj(2))
        Me.CjNumeric1.Value = nNum

        Me.CjComboBox_fl.Items.Clear()
        If Not aFlmc Is Nothing AndAlso aFlmc.Length > 0 Then
            Me.CjComboBox_fl.Items.AddRange(aFlmc)
            Me.CjComboBox_fl.SelectedIndex = 0
        End If
    End Sub
#Region "获取"

    Public Function z_GetValue() As Integer()
        Dim temp() As Integer
        Dim rtn(5) As Integer
        rtn(0) = CjComboBox_tx.SelectedIndex
        temp = Me.CjSCondition_i21.z_GetVal()
        rtn(1) = temp(0)
        rtn(2) = temp(1)
        rtn(3) = temp(2)
        rtn(4) = CInt(CjNumeric1.Value)
        rtn(5) = CjComboBox_fl.SelectedIndex
        Return rtn
    End Function
#End Region
#Region "事件"

    Private Sub CjNumeric1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CjNumeric1.KeyUp
        RaiseEvent z_NumValueChanged(Me)
    End Sub

    Private Sub CjNumeric1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CjNumeric1.ValueChanged
        RaiseEvent z_NumValueChanged(Me)
    End Sub

#End Region


End Class
