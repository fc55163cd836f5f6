''' <summary>
''' A dialog lets the user choose a field identifier that must keep a five-character prefix taken
''' from the identifier passed to the constructor. On load, the combo box lists that prefix followed
''' by 01 to 90 and selects the current identifier. Whenever the text loses the prefix, it is reset
''' to the stored identifier. Confirm closes at once if the text is unchanged. Otherwise z_ZdmcCheck
''' validates the text before it is stored in zc_zdmc and z_close(1) is called.
''' </summary>
Public Class forWj1bEdit_b
    Inherits dllEvrerel_cj2.for_Model1

    Public zc_zdmc As String
    Dim zo_Wj1bView As DataView
    Dim zc_Zdmc_pre As String

    Sub New(ByVal cSxmc As String, ByVal cSxZd As String, ByVal oWj1bView As DataView)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If cSxZd.Length < 5 Then
            Windows.Forms.MessageBox.Show("意外错误！", "forWj1bEdit_b.New", Windows.Forms.MessageBoxButtons.OK)
            Return
        Else
            ' Only the first five characters become the required prefix, so "ABCDE07" gives
            ' "ABCDE".
            zc_Zdmc_pre = cSxZd.Substring(0, 5)
        End If
        Me.texSxmc.Text = cSxmc
        zc_zdmc = cSxZd
        zo_Wj1bView = oWj1bView
    End Sub

    Private Sub forWj1bEdit_b_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call z_InitGetComb1()
    End Sub
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click

        Close()

    End Sub

    Private Sub z_InitGetComb1()
        Dim i As Integer
        Dim zStr0 As String
        Dim sx_zd As String
        Dim mc_index As Integer

        Me.CjComboBox1.Items.Clear()

        mc_index = -1 ''在程序启动时，写成 0 的话，会引发 SelectedIndexChanged 事件
        ' The numbers are padded to two digits, so i=7 adds prefix&"07" and i=12 adds prefix&"12".
        For i = 1 To 90
            If i <= 9 Then
                zStr0 = "0" & i.ToString
            Else
                zStr0 = i.ToString
            End If
            sx_zd = zc_Zdmc_pre & zStr0
            Me.CjComboBox1.Items.Add(sx_zd)
            If sx_zd = zc_zdmc Then
                ' Item i sits at index i-1 because the list was cleared and filled starting with
                ' i=1.
                mc_index = i - 1
            End If
        Next

        ' An identifier that is not in the generated list, such as one ending "95", is appended as
        ' the last item so it can still be selected.
        If mc_index < 0 AndAlso zc_zdmc IsNot Nothing AndAlso zc_zdmc <> "" Then
            Me.CjComboBox1.Items.Add(zc_zdmc)
            mc_index = Me.CjComboBox1.Items.Count - 1
        End If

        If mc_index >= 0 Then
            Me.CjComboBox1.SelectedIndex = mc_index
        End If
    End Sub
    ''返回：真（可进行后续处理）；假（不能继续处理）
    Private Function z_ZdmcCheck() As Boolean
        Dim zStr1 As String
        Dim zStr2 As String
        Dim drt() As DataRow

        zStr1 = Me.CjComboBox1.Text.Trim
        If zc_zdmc = zStr1 Then
            Return True
        End If
        ' Single quotes are doubled so the text stays one Select string literal: A'B becomes
        ' 'A''B'. The search covers the view's whole table, not only the filtered rows.
        zStr2 = "sx_zd = '" & zStr1.Replace("'", "''") & "'"
        drt = zo_Wj1bView.Table.Select(zStr2)
        If drt IsNot Nothing AndAlso drt.Length > 0 Then
            Windows.Forms.MessageBox.Show("当前选择的‘字段标识’在本项目中已经被其它字段占用，需重新选择！", "提示")
            Return False
        End If

        ' Identifiers reserved for automatic values are rejected.
        If dllEvrerel_cj.modSxAutoValue.GetEnuValue("", zStr1) <> dllEvrerel_cj.modSxAutoValue.enuAutoValueSx.No Then
            Windows.Forms.MessageBox.Show("当前选择的‘字段标识’由本软件专用于自动赋值的字段，需重新选择！", "提示")
            Return False
        End If
        If zStr1.Length > 8 Then
            Windows.Forms.MessageBox.Show("‘字段标识’的字符数量不能大于 8 ！", "提示")
            Return False
        End If
        If dllCommon_cj.namFiles.FNameOk(zStr1, 0, True) = False Then
            Return False
        End If
        Return True
    End Function
    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        Dim zStr As String
        zStr = Me.CjComboBox1.Text.Trim
        ' An unchanged identifier needs no validation.
        If zc_zdmc = zStr Then
            Me.Close()
        Else
            If z_ZdmcCheck() = False Then
                Return
            End If
            zc_zdmc = zStr
            z_close(1)
        End If
    End Sub

    Private Sub CjComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.SelectedIndexChanged


    End Sub

    Private Sub CjComboBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CjComboBox1.TextChanged
        If Me.CjComboBox1.Text.Length < 5 OrElse Me.CjComboBox1.Text.Substring(0, 5) <> zc_Zdmc_pre Then
            '强行修改为已有的前缀
            Windows.Forms.MessageBox.Show("字段名称的前缀必须是 " & zc_Zdmc_pre, "提示", Windows.Forms.MessageBoxButtons.OK)
            ' Setting the text raises TextChanged again, which passes when zc_zdmc itself begins
            ' with the prefix.
            Me.CjComboBox1.Text = zc_zdmc
        End If
    End Sub
End Class
