'关于本软件
Public Class forAbout
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The form only informs, so the cancel button is hidden and Confirm alone closes it.
        butCancel.Visible = False
        labProduct.Text = dllEvrerel_cj2.claPubuni2.MainCaption
        labVersion.Text = "版本：" & My.Application.Info.Version.ToString
        ' Shows the machine identification code returned by claZchm.GetZCHM1.
        labZchm.Text = "本机识别码：" & dllEvrerel_cj.claZchm.GetZCHM1()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub
End Class
