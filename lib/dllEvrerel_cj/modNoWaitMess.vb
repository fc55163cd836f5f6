'"请稍候" 提示: 在窗体或容器上显示一个标签
Public Module modNoWaitMess

    ''' <summary>在容器 (窗体、面板) 中央建立并显示提示标签</summary>
    Public Function ShowMess(ByVal cMess As String, ByVal oParent As Control) As Label
        ' Every call to this overload creates and adds a new label, so callers keep the returned
        ' label and reuse it through the label overload.
        Dim oLabel As New Label
        oLabel.AutoSize = True
        oLabel.BorderStyle = BorderStyle.FixedSingle
        oLabel.BackColor = Color.LightYellow
        oLabel.ForeColor = Color.Blue
        oLabel.Padding = New Padding(8)
        oLabel.Name = "labNoWaitMess"
        If oParent IsNot Nothing Then
            oParent.Controls.Add(oLabel)
            ' The label is re-centred whenever the container is resized.
            AddHandler oParent.Resize, Sub(sender As Object, e As EventArgs) z_Center(oLabel)
        End If
        ShowMess(cMess, oLabel)
        Return oLabel
    End Function

    ''' <summary>以新的文字重新显示提示标签</summary>
    Public Function ShowMess(ByVal cMess As String, ByVal oLabel As Label) As Label
        If oLabel Is Nothing Then Return Nothing
        '别的线程（如主界面连接信息库的线程）中调用时交给标签的界面线程：Mono 的窗口不能由两个线程同时重画
        If oLabel.InvokeRequired Then Return CType(oLabel.Invoke(New Func(Of String, Label, Label)(AddressOf ShowMess), cMess, oLabel), Label)
        oLabel.Text = cMess
        ' The label is centred after its text is set because AutoSize changes its size to fit the
        ' text.
        z_Center(oLabel)
        oLabel.Visible = (cMess <> "")     '空的提示（窗体载入时建立标签）不显示
        oLabel.BringToFront()
        oLabel.Refresh()
        ' Updating the parent forces an immediate repaint while the UI thread is busy with the
        ' long operation.
        If oLabel.Parent IsNot Nothing Then oLabel.Parent.Update()
        Return oLabel
    End Function

    ''' <summary>隐藏提示标签</summary>
    Public Sub NoShow(ByVal oLabel As Label)
        If oLabel Is Nothing Then Exit Sub
        ' A call from another thread is passed to the label's UI thread and returns there.
        If oLabel.InvokeRequired Then oLabel.Invoke(New Action(Of Label)(AddressOf NoShow), oLabel) : Exit Sub
        oLabel.Visible = False
        If oLabel.Parent IsNot Nothing Then oLabel.Parent.Update()
    End Sub

    Private Sub z_Center(ByVal oLabel As Label)
        If oLabel.Parent Is Nothing Then Exit Sub
        Dim oRect As Rectangle = oLabel.Parent.ClientRectangle
        ' Integer division centres the label, and clamping at 0 keeps it in view when it is larger
        ' than the container.
        oLabel.Location = New Point(Math.Max(0, (oRect.Width - oLabel.Width) \ 2), _
                                    Math.Max(0, (oRect.Height - oLabel.Height) \ 2))
    End Sub
End Module
