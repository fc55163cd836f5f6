'文件类别的多选（类别树）
Public Class forFlMult
    ''' <summary>
    ''' Both values are held until Load, because the tree is filled there.
    ''' </summary>
    Private zo_Wj2View As DataView
    Private zc_Wjfl As String

    ''' <summary>oWj2View 为类别，cWjfl 为已选的类别（逗号分隔）</summary>
    Public Sub New(ByVal oWj2View As DataView, ByVal cWjfl As String)
        InitializeComponent()
        zo_Wj2View = oWj2View
        zc_Wjfl = cWjfl
    End Sub
    ''' <summary>cTitle 为提示</summary>
    Public Sub New(ByVal oWj2View As DataView, ByVal cWjfl As String, ByVal cTitle As String)
        ' Runs the two-argument constructor first, then shows the caption label that is otherwise
        ' hidden.
        Me.New(oWj2View, cWjfl)
        labTitle.Text = cTitle
        labTitle.Visible = True
    End Sub

    Private Sub forFlMult_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The classes already chosen in zc_Wjfl are passed to the tree, with the program's expand
        ' setting.
        FlTreeMult.z_New(zo_Wj2View, dllEvrerel_cj2.claPubuni2.nFlExpand, zc_Wjfl, 0)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
