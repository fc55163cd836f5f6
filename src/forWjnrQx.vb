''' <summary>
''' Lets the user view, enter or change the identifier held in a file row's "rqsj" column. The
''' constructor sets the mode from z_CheckWjnrQx. When it returns a positive value, the user must
''' type the identifier, and Confirm checks it against the stored value. Otherwise the identifier is
''' shown read-only and can be replaced through forWjnr_bs. The row is kept in zo_Wj1Row so both
''' button handlers can read and update it.
''' </summary>
Public Class forWjnrQx
    Inherits dllEvrerel_cj2.for_Mod1

    Private zo_Wj1Row As DataRow

    Public Sub New(ByVal oWj1Row As DataRow)
        InitializeComponent()

        Me.texTitle.Text = dllEvrerel_cj.DataBase.Wj1Title(oWj1Row)

        If z_CheckWjnrQx(oWj1Row, False) > 0 Then '对文件内容没有访问权限时
            Me.ediNote.Text = "注：" & vbCrLf & "    当前用户没有访问文件内容的权限，输入‘文件标识’后，" &
                              "就可以访问了。" & vbCrLf & "    可以从具有访问权限的用户那里获得‘文件标识’。"
            Me.butModiBs.Visible = False
        Else '对文件内容有访问权限时

            Me.texWjId.Text = oWj1Row("rqsj").Trim
            Me.texWjId.ReadOnly = True

            Me.ediNote.Text = "注：" & vbCrLf & "   ‘文件标识’用于给受限用户提供访问文件内容的权限。" &
                              vbCrLf & "    对于没有访问文件内容权限的用户（该用户只能列表显示文件记录，不能打开文件。）" &
                              "，输入此‘文件标识’后，就可以访问了本文件了。"
            Me.butConfirm.Visible = False
            Me.butCancel.Text = "关闭"
        End If

        Me.zo_Wj1Row = oWj1Row

    End Sub

    Private Sub forWjnrQx_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub forWjnrQx_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.butCancel.Focus()
    End Sub
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim cError As String = ""
        Try
            Dim rqsj As String = Me.zo_Wj1Row("rqsj").Trim
            Dim Wj8ID = Me.texWjId.Text.Trim
            ' An empty stored identifier rejects every input, so an empty field never counts as a
            ' match.
            If rqsj = "" OrElse Not String.Equals(Wj8ID, rqsj, StringComparison.Ordinal) Then
                cError = "‘文件标识’有误！"
            End If
        Catch ex As Exception
            cError = "‘文件标识’不正确！"
        End Try
        If cError <> "" Then
            MessageBox.Show(cError, "提示")
            Exit Sub
        End If
        Me.z_close(1)
    End Sub

    Private Sub butModiBs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butModiBs.Click
        Dim oForm As forWjnr_bs = New forWjnr_bs(Me.texWjId.Text)
        Dim oDialogRes As DialogResult = oForm.ShowDialog()
        If oDialogRes = Windows.Forms.DialogResult.OK Then
            Dim cRqsj_Old As String = Me.zo_Wj1Row("rqsj").trim
            Dim cRqsj_New As String = oForm.texRqsj_new.Text.Trim

            Dim cTableName As String = "wj1_" + Me.zo_Wj1Row("bmc").trim
            ' Doubling single quotes keeps both values inside their SQL literals; the WHERE clause
            ' matches by the old identifier, so every row sharing it changes.
            Dim cSql As String = "Update " + cTableName +
                    " Set rqsj='" + cRqsj_New.Replace("'", "''") + "'" +
                    " Where rqsj='" + cRqsj_Old.Replace("'", "''") + "'"

            Dim nResult As Integer = claDatumBusi.ChangeTable(forFileManager.Wj8RowV, cSql)

            ' The textbox and the held row change only when ChangeTable reports a positive count.
            If nResult > 0 Then
                Me.texWjId.Text = cRqsj_New
                Me.zo_Wj1Row("rqsj") = cRqsj_New
            Else
                MessageBox.Show("变更‘文件标识’操作有误！", "提示")
            End If
        End If
        oForm.Dispose()
    End Sub
End Class
