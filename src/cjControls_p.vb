'本程序的组合控件
''' <summary>主界面上的信息库名称标签（MainMdiForm 的 Panel1 中，名为 "MFormXxkList_" &amp; 序号）</summary>
Public Class cjLabel_a
    Inherits UserControl
    ''' <summary>
    ''' Transparent and sized to its text; the hand cursor marks it as clickable.
    ''' </summary>
    Public WithEvents Label1 As New claNameLabel With {.AutoSize = True, .BackColor = Color.Transparent, .Cursor = Cursors.Hand}

    Public Sub New()
        Me.BackColor = Color.Transparent
        Me.AutoSize = True
        ' GrowAndShrink lets the user control follow the label's size as its text or font changes.
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Label1)
    End Sub

    ''' <summary>名称文字：主界面连接信息库的线程改字体时交给界面线程（Mono 的窗口不能由两个线程同时重画）</summary>
    Public Class claNameLabel
        Inherits Label
        Public Overrides Property Font As Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal value As Font)
                ' Off the UI thread, Invoke runs z_SetFont on the UI thread and blocks until it
                ' finishes; on the UI thread the font is set directly.
                If InvokeRequired Then Invoke(New Action(Of Font)(AddressOf z_SetFont), value) Else z_SetFont(value)
            End Set
        End Property
        Private Sub z_SetFont(ByVal oFont As Font)
            MyBase.Font = oFont
        End Sub
    End Class

    '点击名称等同点击标签本身
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label1.Click
        ' Re-raises the click as this control's own Click, so handlers attached to cjLabel_a also
        ' fire when the name text is clicked.
        Me.OnClick(e)
    End Sub
End Class
