'输出数据管理器中的记录及其附件到文件夹
Public Class forFilesOut
    Inherits dllEvrerel_cj2.for_Mod1

    Private Sub butConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConfirm.Click
        Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
        If oMana Is Nothing OrElse oMana.Wj8RowV Is Nothing Then
            MessageBox.Show("请先打开数据管理器！", "提示") : Exit Sub
        End If
        ' radiSele exports only the manager's selected rows. Otherwise every row of its current
        ' view is exported.
        Dim oView As DataView = If(radiSele.Checked, oMana.GetSeleDtView(), oMana.wj1View)
        If oView Is Nothing OrElse oView.Count = 0 Then
            MessageBox.Show("没有要输出的记录！", "提示") : Exit Sub
        End If
        Dim cTarget As String = CjFolderBrowser1.texDirectory.Text.Trim
        If cTarget = "" Then
            MessageBox.Show("请选择输出到的文件夹！", "提示") : Exit Sub
        End If
        Dim cErr As String = z_FilesOut(oMana.Wj8RowV, oView, cTarget, cheFj.Checked)
        If cErr <> "" Then
            MessageBox.Show(cErr, "提示", MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
        End If
        ' The count reported is the view's row count, whether or not attachments were copied.
        MessageBox.Show("已输出 " & oView.Count & " 个记录到：" & cTarget, "输出文件")
        z_close(1)
    End Sub

    ''' <summary>
    ''' 记录 oView 输出到文件夹 cTarget：记录表写为 wj1_&lt;bmc&gt;.xml（含结构）；lFj 时各记录的附件复制到 cTarget\&lt;rqsj&gt;
    '''（claDatumBus_1.z_OutputFj 的后台线程，等待其结束）；返回出错信息（"" 为成功）
    ''' </summary>
    Public Shared Function z_FilesOut(ByVal oWj8RowV As DataRowView, ByVal oView As DataView, ByVal cTarget As String, ByVal lFj As Boolean) As String
        Try
            IO.Directory.CreateDirectory(cTarget)
            ' ToTable copies the view's visible rows in view order. The table, and so the file, is
            ' named after the first row's bmc.
            Dim oTable As DataTable = oView.ToTable("wj1_" & oView(0)("bmc").ToString.Trim)
            ' Writing the schema with the data lets the file be read back with its column types.
            ' The file is cTarget\wj1_<bmc>.xml.
            oTable.WriteXml(cTarget & "\" & oTable.TableName & ".xml", XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Return "输出记录有误：" & ex.Message
        End Try
        ' Attachments are copied only after the XML was written. The call blocks until the
        ' background thread ends, and its outcome does not change the returned "".
        If lFj Then z_WaitThread(claDatumBus_1.z_OutputFj(oWj8RowV, oView, cTarget))
        Return ""
    End Function
End Class
