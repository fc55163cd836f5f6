'附件管理：当前记录的附件的添加、复制、剪切、删除、改名、打开
Public Class forLjwjManager
    Inherits dllEvrerel_cj2.for_Mod1

    Private zo_FileMana As forFileMana_
    Private zo_Wj1Row As DataRow = Nothing

    Public Sub New(ByVal oFileMana As forFileMana_)
        InitializeComponent()
        zo_FileMana = oFileMana
    End Sub

    Private Sub forLjwjManager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim oView As DataView = zo_FileMana.GetSeleDtView()
        If oView Is Nothing OrElse oView.Count = 0 Then
            MessageBox.Show("没有选择记录！", "提示") : Me.Close() : Exit Sub
        End If
        zo_Wj1Row = oView(0).Row
        Me.Text = "附件管理 - " & dllEvrerel_cj.DataBase.Wj1Title(zo_Wj1Row)
        lisFj.Items.Clear()
        Dim aFj() As String = dllEvrerel_cj.modEvrerelFunc.FilenamesToNameArr(zo_Wj1Row("filenames").ToString)
        If aFj IsNot Nothing Then lisFj.Items.AddRange(aFj)
    End Sub

    Private Sub butOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOpen.Click
        If lisFj.SelectedIndex < 0 Then Exit Sub
        claDatumBusi.OpenLjwj(zo_Wj1Row, zo_FileMana.Wj8RowV, lisFj.SelectedItem.ToString)
    End Sub

    '添加、复制、剪切、删除、改名（claDatumBus_1.z_FjCopy / z_FjManga）
    Private Sub butOper_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click, butCopy.Click, butCut.Click, butDele.Click, butRename.Click
        Throw New NotImplementedException()
    End Sub
End Class
