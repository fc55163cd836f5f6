''' <summary>
''' Shows two on/off settings read from claPriPar_a as checkboxes and, on confirm, applies any
''' change to the main form's menu and stores it before closing.
''' </summary>
Public Class forSystemSe_b
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' These hold the values seen at load, so confirm can tell whether either checkbox changed.
    ''' </summary>
    Private zl_Tiku As Boolean = True
    Private zl_StudScore As Boolean = True

    Private Sub forSystemSe_b_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '获取数据
        Dim zl_Meu() As String = claPriPar_a.z_GetSystemSe_b
        If zl_Meu IsNot Nothing AndAlso zl_Meu.Length >= 2 Then
            ' Only the exact string "False" turns a setting off. Any other value, or a missing or
            ' short array, leaves it True.
            If zl_Meu(0) = "False" Then
                zl_Tiku = False
                Me.cheTiku.Checked = False
            End If
            If zl_Meu(1) = "False" Then
                zl_StudScore = False
                Me.cheStudScore.Checked = False
            End If
        End If
    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' If both checkboxes still match the loaded values, nothing is applied or saved.
        If Me.zl_Tiku <> Me.cheTiku.Checked OrElse Me.zl_StudScore <> Me.cheStudScore.Checked Then
            ' Element 0 holds cheTiku and element 1 holds cheStudScore, as "True" or "False", the
            ' same order the load reads.
            Dim zl_Menu(1) As String
            zl_Menu(0) = Me.cheTiku.Checked.ToString
            zl_Menu(1) = Me.cheStudScore.Checked.ToString
            MainMdiForm.z_MenuSet(zl_Menu)           '使菜单生效
            claPriPar_a.z_PutSystemSe_b(zl_Menu)
        End If
        z_close(1)
    End Sub
End Class
