''' <summary>
''' Shows the current identifier and proposes a newly generated one in texRqsj_new, which forWjnrQx
''' reads after an OK result.
''' </summary>
Public Class forWjnr_bs
    Inherits dllEvrerel_cj2.for_Mod1

    Public Sub New(ByVal cRqsj As String)
        InitializeComponent()
        Me.texRqsj_old.Text = cRqsj
    End Sub
    Private Sub forWjnr_bs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.texRqsj_new.Text = dllEvrerel_cj.modUniqueId.UniqueStr()

    End Sub


    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Me.z_close(1)
    End Sub
End Class
