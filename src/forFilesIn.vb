'输入文件：把文件夹中的文件作为记录（及其附件）加入信息库
Imports System.IO

Public Class forFilesIn
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub forFilesIn_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim nXxkbh As Integer = claPubuni2.CurXxkbh, cBmc As String = claPubuni2.CurBmc, cWjfl As String = claPubuni2.Curwjfl
        CjXxk_FlCombo1.z_Load2(nXxkbh, cBmc, cWjfl, 2)
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim nXxkbh As Integer = CjXxk_FlCombo1.Xxkbh
        If nXxkbh < 0 OrElse CjXxk_FlCombo1.Bmc = "" Then
            MessageBox.Show("请选择信息库的数据表！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim oWj8RowV As DataRowView = claDatumBusi.GetWj8RowV(shaWJ8_v, nXxkbh)
        If oWj8RowV("Tmp_nXxkFull") IsNot DBNull.Value AndAlso oWj8RowV("Tmp_nXxkFull") >= Enums.XxkIsFull.本年度已满 Then '信息库已满
            claDatumBusi.RegiNote(oWj8RowV, oWj8RowV("Tmp_nXxkFull"))
            Exit Sub
        End If

        butConfirm.Enabled = False
        Dim nCount As Integer
        Dim cErr As String = z_FilesIn(oWj8RowV, CjXxk_FlCombo1.Bmc, CjXxk_FlCombo1.Wjfl, CjFolderBrowser1.texDirectory.Text.Trim, cheSubFolder.Checked, nCount)
        butConfirm.Enabled = True
        If nCount = 0 Then
            MessageBox.Show(cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        MessageBox.Show("已输入 " & nCount & " 个文件。" & If(cErr = "", "", vbCrLf & vbCrLf & cErr), "输入文件", MessageBoxButtons.OK)
        '数据管理器打开的是该数据表时，重新显示
        Dim oMana As forFileManager = TryCast(forFileMana_.zo_FileMana_cur, forFileManager)
        If oMana IsNot Nothing AndAlso oMana.Wj8RowV IsNot Nothing AndAlso oMana.wj5RowV IsNot Nothing _
            AndAlso CInt(oMana.Wj8RowV("xxkbh")) = nXxkbh AndAlso oMana.wj5RowV("bmc").ToString.Trim = CjXxk_FlCombo1.Bmc Then oMana.NewGridView()
        z_close(1)
    End Sub

    ''' <summary>
    ''' 文件夹 cPath（lSubFolder 时含子文件夹）中的每个文件成为数据表 cBmc、类别 cWjfl 的一个记录（标题为文件名），该文件为其附件；
    ''' nCount 为加入的记录数；返回出错信息（"" 为成功）
    ''' </summary>
    Public Shared Function z_FilesIn(ByVal oWj8RowV As DataRowView, ByVal cBmc As String, ByVal cWjfl As String, _
                                     ByVal cPath As String, ByVal lSubFolder As Boolean, ByRef nCount As Integer) As String
        nCount = 0
        If cPath = "" OrElse Not Directory.Exists(cPath) Then Return "文件夹不存在：" & cPath
        Dim aFiles() As String = Directory.GetFiles(cPath, "*", If(lSubFolder, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
        If aFiles.Length = 0 Then Return "文件夹中没有文件：" & cPath
        Array.Sort(aFiles)

        Dim oTable As DataTable = claDatumBusi.GetXxkTable("wj1_" & cBmc, oWj8RowV, "Select * From wj1_" & cBmc & " Where 1=2")
        If oTable Is Nothing Then Return "不能读取数据表 wj1_" & cBmc
        Dim aRqsj(aFiles.Length - 1) As String
        Dim nUnique As Long = UniqueLong()
        For i As Integer = 0 To aFiles.Length - 1
            Dim oRow As DataRow = DataBase.Wj1NewRow(oTable, oWj8RowV("yhname").ToString.Trim)
            aRqsj(i) = UniqueStr2(nUnique + i)
            oRow("rqsj") = aRqsj(i) : oRow("bmc") = cBmc : oRow("wjfl") = cWjfl
            If oTable.Columns.Contains("WJ1_C01") Then oRow("WJ1_C01") = Path.GetFileNameWithoutExtension(aFiles(i))
            oRow("filenames") = FInfoToFilenames(New FileInfo(aFiles(i)), "")
            oTable.Rows.Add(oRow)
        Next
        Dim cErr As String = claDatumBusi.Wj1AddFromTb(oWj8RowV, oTable, Nothing)
        If cErr <> "" Then Return cErr
        nCount = aFiles.Length
        '复制（或上传）文件到各记录的附件文件夹，并加入附件文本
        Return claDatumBusi.AddFilesBatch(oWj8RowV, cBmc, aRqsj, aFiles, New claExtractTex)
    End Function
End Class
