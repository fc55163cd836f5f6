'附件管理：当前记录的附件的添加、新建（附件样板）、复制、剪切、粘贴、删除、改名、打开
Imports dllEvrerel_cj.Enums

Public Class forLjwjManager
    Inherits dllEvrerel_cj2.for_Mod1

    Private zo_FileMana As forFileMana_
    Private zo_Wj1Row As DataRow = Nothing
    Private zo_LjwjTable As DataTable         '记录的附件（栏目 wjmc），删除、改名在其中进行后交给 z_FjManga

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
        butPaste.Enabled = modLjwjManager.za_ClipFiles IsNot Nothing
        z_ShowFj()
    End Sub

    '列出记录的附件
    Private Sub z_ShowFj()
        zo_LjwjTable = New DataTable("Ljwj")
        zo_LjwjTable.Columns.Add("wjmc")
        lisFj.Items.Clear()
        Dim aFj() As String = dllEvrerel_cj.modEvrerelFunc.FilenamesToNameArr(zo_Wj1Row("filenames").ToString)
        If aFj IsNot Nothing Then
            lisFj.Items.AddRange(aFj)
            For Each cFj As String In aFj
                zo_LjwjTable.Rows.Add(cFj)
            Next
        End If
        zo_LjwjTable.AcceptChanges()
    End Sub

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        z_close(1)
    End Sub

    Private Sub butOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOpen.Click
        If lisFj.SelectedIndex < 0 Then Exit Sub
        claDatumBusi.OpenLjwj(zo_Wj1Row, zo_FileMana.Wj8RowV, lisFj.SelectedItem.ToString)
    End Sub

    '添加、新建、复制、剪切、粘贴、删除、改名（claDatumBus_1.z_FjCopy / z_FjManga）
    Private Sub butOper_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAdd.Click, butCopy.Click, butCut.Click, butDele.Click, butRename.Click, butPaste.Click, butNew.Click
        Dim oWj8RowV As DataRowView = zo_FileMana.Wj8RowV
        If sender Is butAdd Then
            Using oDlg As New OpenFileDialog With {.Multiselect = True, .Title = "添加附件"}
                If oDlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                z_FjManga(String.Join("~,~", oDlg.FileNames), Nothing, False)
            End Using
        ElseIf sender Is butNew Then
            z_NewFromFjyb()
        ElseIf sender Is butPaste Then
            If modLjwjManager.za_ClipFiles Is Nothing Then Exit Sub
            z_FjManga(String.Join("~,~", modLjwjManager.za_ClipFiles), Nothing, modLjwjManager.zl_ClipMove)
            If modLjwjManager.zl_ClipMove Then
                '剪切：粘贴后删除源附件
                Dim oTable As New DataTable("Ljwj")
                oTable.Columns.Add("wjmc")
                For Each cFile As String In modLjwjManager.za_ClipFiles
                    oTable.Rows.Add(IO.Path.GetFileName(cFile))
                Next
                oTable.AcceptChanges()
                For Each oRow As DataRow In oTable.Rows
                    oRow.Delete()
                Next
                z_WaitThread(claDatumBus_1.z_FjManga(Nothing, modLjwjManager.zo_ClipWj8RowV, modLjwjManager.zo_ClipWj1Row, oTable, "", Nothing, False, 0, True))
                modLjwjManager.za_ClipFiles = Nothing : butPaste.Enabled = False
                z_Refresh()
            End If
        Else
            If lisFj.SelectedIndex < 0 Then
                MessageBox.Show("请选择附件！", "提示") : Exit Sub
            End If
            Dim cName As String = lisFj.SelectedItem.ToString
            Dim oRow As DataRow = zo_LjwjTable.Rows(lisFj.SelectedIndex)
            If sender Is butCopy OrElse sender Is butCut Then
                Dim cClip As String = modLjwjManager.z_ClipPath()
                FileSysOperation(cClip, "", DatumOperDetail.DeleteAllFilesInPath, False)
                z_WaitThread(claDatumBus_1.z_FjCopy(cClip, zo_Wj1Row("bmc").ToString.Trim, zo_Wj1Row("rqsj").ToString.Trim, New String() {cName}, oWj8RowV))
                modLjwjManager.za_ClipFiles = New String() {cClip & "\" & cName}
                modLjwjManager.zl_ClipMove = (sender Is butCut)
                modLjwjManager.zo_ClipWj8RowV = oWj8RowV : modLjwjManager.zo_ClipWj1Row = zo_Wj1Row
                butPaste.Enabled = True
            ElseIf sender Is butDele Then
                If MessageBox.Show("删除附件‘" & cName & "’？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
                oRow.Delete()
                z_FjManga("", Nothing, False)
            ElseIf sender Is butRename Then
                Using oForm As New forCommText("附件改名", "新的文件名：", cName)
                    If oForm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                    Dim cNew As String = oForm.CjTextBox1.Text.Trim
                    If cNew = "" OrElse cNew = cName Then Exit Sub
                    If cNew.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 OrElse lisFj.Items.Cast(Of String).Any(Function(c) String.Compare(c, cNew, True) = 0) Then
                        MessageBox.Show("文件名无效或已有同名附件：" & cNew, "提示") : Exit Sub
                    End If
                    oRow("wjmc") = cNew
                End Using
                z_FjManga("", Nothing, False)
            End If
        End If
    End Sub

    '由附件样板（z_GetFjybPath 中的文件）新建附件
    Private Sub z_NewFromFjyb()
        Dim cYbPath As String = modLjwjManager.z_GetFjybPath()
        Dim aYb() As String = If(IO.Directory.Exists(cYbPath), IO.Directory.GetFiles(cYbPath), New String() {})
        If aYb.Length = 0 Then
            MessageBox.Show("没有附件样板：" & cYbPath, "提示") : Exit Sub
        End If
        Dim aNames() As String = aYb.Select(Function(c) IO.Path.GetFileName(c)).ToArray
        Dim nIndex As Integer
        Using oRadio As New forCommRadio(aNames, "新建附件", "选择附件样板：", 0)
            If oRadio.ShowDialog(Me) <> DialogResult.OK OrElse oRadio.zn_Index < 0 Then Exit Sub
            nIndex = oRadio.zn_Index
        End Using
        Using oForm As New forCommText("新建附件", "文件名：", aNames(nIndex))
            If oForm.ShowDialog(Me) <> DialogResult.OK OrElse oForm.CjTextBox1.Text.Trim = "" Then Exit Sub
            Dim cNew As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Temp\FjNew\" & oForm.CjTextBox1.Text.Trim
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cNew))
            IO.File.Copy(aYb(nIndex), cNew, True)
            z_FjManga(cNew, New String() {cNew}, False)
        End Using
    End Sub

    '在后台线程中更新记录的附件，结束后重新显示
    Private Sub z_FjManga(ByVal cAddFiles_jh As String, ByVal aTempNewFj() As String, ByVal IsMove As Boolean)
        z_WaitThread(claDatumBus_1.z_FjManga(zo_FileMana, zo_FileMana.Wj8RowV, zo_Wj1Row, zo_LjwjTable, cAddFiles_jh, aTempNewFj, IsMove, 0, True))
        z_Refresh()
    End Sub

    '数据管理器重新读取记录，取其中的当前记录
    Private Sub z_Refresh()
        Dim cRqsj As String = zo_Wj1Row("rqsj").ToString.Trim
        Dim oMana As forFileManager = TryCast(zo_FileMana, forFileManager)
        If oMana IsNot Nothing Then oMana.NewGridView()
        For Each oGridRow As DataGridViewRow In zo_FileMana.CjWj1Grid1.Rows
            Dim oRowV As DataRowView = TryCast(oGridRow.DataBoundItem, DataRowView)
            If oRowV Is Nothing OrElse oRowV("rqsj").ToString.Trim <> cRqsj Then Continue For
            zo_Wj1Row = oRowV.Row
            zo_FileMana.CjWj1Grid1.ClearSelection()
            zo_FileMana.CjWj1Grid1.CurrentCell = oGridRow.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
            oGridRow.Selected = True
            Exit For
        Next
        z_ShowFj()
    End Sub
End Class
