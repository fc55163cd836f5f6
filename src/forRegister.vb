'软件注册：显示本机识别码，输入注册码，向注册网站（LiheUpdatePath.ini 的网站的 Lh_RegiInfo）注册
Public Class forRegister
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forRegister_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The machine code shown here is the first value sent with the registration.
        texSbm.Text = dllEvrerel_cj.claZchm.GetZCHM1()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        ' A result starting with "--NO" is a failure, and the rest of the string is the message to
        ' show. Any other result is the registration code.
        Dim cResult As String = claDatumBusi.RegistMm_zc(texSbm.Text.Trim, texRjmm.Text.Trim, z_RegiWj8RowV())
        If cResult.StartsWith("--NO") Then
            MessageBox.Show(cResult.Substring("--NO".Length), "软件注册", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        MessageBox.Show("注册码：" & cResult, "软件注册", MessageBoxButtons.OK, MessageBoxIcon.Information)
        z_close(1)
    End Sub

    ''' <summary>
    ''' 注册网站的信息库行（RegistMm_zc 用）：更新网址文件（当前文件夹的 LiheUpdatePath.ini）第一行的网站，
    ''' 子路径为设置文件夹 Lh_RegiInfo
    ''' </summary>
    Public Shared Function z_RegiWj8RowV() As DataRowView
        Dim aUrl() As String = Nothing
        If IO.File.Exists("LiheUpdatePath.ini") Then aUrl = dllCommon_cj.namArrays.FileToArr("LiheUpdatePath.ini", False)
        ' Only the first line is used, with any trailing ":" removed so the ":" added below is not
        ' doubled. Without the file, cUrl is "" and xxklj starts with ":".
        Dim cUrl As String = If(aUrl Is Nothing, "", aUrl(0).Trim.TrimEnd(":"c))
        ' Clone copies only the structure, so the new row goes into a private table, not the
        ' shared shaWJ8_v.
        Dim oTable As DataTable = dllEvrerel_cj2.modGloba2.shaWJ8_v.Table.Clone
        Dim oRow As DataRow = oTable.NewRow
        oRow("xxkbh") = 0 : oRow("xxkmc") = "软件注册" : oRow("xxklj") = cUrl & ":" & modXxkWzRegi.conRegiFolder
        oRow("YhName") = "" : oRow("AccessMm") = "" : oRow("DaType_n") = dllEvrerel_cj.Enums.SjkTYpe.Xxk
        oTable.Rows.Add(oRow)
        ' The result is a view over this one-row table, not a row of the program's library list.
        Return oTable.DefaultView(0)
    End Function

End Class
