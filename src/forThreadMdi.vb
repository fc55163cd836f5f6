'后台操作的进度记录窗（以默认实例 My.Forms.forThreadMdi 使用）
Public Class forThreadMdi

    ''' <summary>记录一行进度：lAppend 为 True 时加在末尾，否则替换全部内容</summary>
    Public Sub z_AddNote(ByVal cNote As String, ByVal lAppend As Boolean)
        If Me.InvokeRequired Then
            ' Calls from other threads go to the UI thread through Invoke, which waits until the
            ' note has been written.
            Me.Invoke(New Action(Of String, Boolean)(AddressOf z_AddNote), cNote, lAppend)
            Exit Sub
        End If
        If lAppend Then
            Me.texNote.AppendText(cNote & vbCrLf)
        Else
            Me.texNote.Text = cNote & vbCrLf
        End If
        ' The caret moves to the end so the newest line is always scrolled into view.
        Me.texNote.SelectionStart = Me.texNote.TextLength
        Me.texNote.ScrollToCaret()
    End Sub

    Private Sub butClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
