'记录字段的编辑控件: 左边 CjLabel1 为字段名称, 右边为值; 候选值 (sx_bz 各行) 从下拉框中选取
'cjCombTex_zf 文字, cjCombNumer_sz 数值, cjNumerBut 数值(带按钮), cjCombTPick_rq 日期, cj2TexBut 两个文字框(学号/姓名等)

'各编辑控件的共同部分
Public Class cjSxEditBase
    Inherits UserControl

    Public CjLabel1 As dllEvrerel_cj.cjLabel
    Public CjComboBox1 As dllEvrerel_cj.cjComboBox     '候选值 (窄下拉框, 选中后填入值)
    ''' <summary>
    ''' The subclass's value control, set through z_SetValueCtrl. z_Value, z_ForeColor and
    ''' z_IsEnable use it directly, so each subclass sets it in its constructor.
    ''' </summary>
    Protected zo_ValueCtrl As Control

    Public Sub New()
        CjLabel1 = New dllEvrerel_cj.cjLabel
        CjComboBox1 = New dllEvrerel_cj.cjComboBox
        CjLabel1.AutoSize = False
        CjLabel1.TextAlign = ContentAlignment.MiddleRight
        CjLabel1.SetBounds(0, 3, 96, 20)
        CjComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        CjComboBox1.Width = 18
        CjComboBox1.DropDownWidth = 160
        ' The candidate drop-down stays hidden until z_CjComboBox1Set gives it items.
        CjComboBox1.Visible = False
        Me.Height = 26
        Me.Width = 300
        Me.Controls.Add(CjLabel1)
        Me.Controls.Add(CjComboBox1)
        ' Choosing a candidate copies it into the value through the overridable z_Value, so
        ' numeric and date editors parse it in their own way.
        AddHandler CjComboBox1.SelectedIndexChanged, AddressOf z_CombSele
    End Sub

    '放入值控件, 排在名称之后, 下拉框在最右
    Protected Sub z_SetValueCtrl(ByVal oCtrl As Control)
        zo_ValueCtrl = oCtrl
        Me.Controls.Add(oCtrl)
        z_Arrange()
    End Sub

    Protected Sub z_Arrange()
        If zo_ValueCtrl Is Nothing Then Exit Sub
        ' Positions controls from the right. For example, at width 300 with the 18-wide drop-down
        ' shown, the drop-down sits at x = 280. The value control starts at label right 96 + 4 =
        ' 100 and is 179 wide, with a minimum width of 40.
        Dim nRight As Integer = Me.Width - 2
        If CjComboBox1.Visible Then
            CjComboBox1.Location = New Point(nRight - CjComboBox1.Width, 2)
            nRight = CjComboBox1.Left - 1
        End If
        zo_ValueCtrl.Location = New Point(CjLabel1.Right + 4, 2)
        zo_ValueCtrl.Width = Math.Max(40, nRight - zo_ValueCtrl.Left)
    End Sub

    '候选值: 去掉空行和 <ZdTreeEdit> 标记
    Public Sub z_CjComboBox1Set(ByVal aItems() As String)
        CjComboBox1.Items.Clear()
        If aItems IsNot Nothing Then
            For Each c As String In aItems
                ' Candidates are trimmed and blanks dropped. The "<ZdTreeEdit>" marker is compared
                ' without trimming.
                If c IsNot Nothing AndAlso c.Trim <> "" AndAlso c <> "<ZdTreeEdit>" Then CjComboBox1.Items.Add(c.Trim)
            Next
        End If
        ' The drop-down is shown only when there are candidates, and re-arranging gives its space
        ' back to the value control when it is hidden.
        CjComboBox1.Visible = CjComboBox1.Items.Count > 0
        z_Arrange()
    End Sub

    Private Sub z_CombSele(ByVal sender As Object, ByVal e As EventArgs)
        If CjComboBox1.SelectedIndex >= 0 Then z_Value(CStr(CjComboBox1.SelectedItem))
    End Sub

    '设置值 (文本形式)
    Public Overridable Sub z_Value(ByVal cValue As String)
        zo_ValueCtrl.Text = cValue
    End Sub

    '字的颜色 (Color.ToArgb 的值)
    Public Sub z_ForeColor(ByVal nColor As Integer)
        ' Alpha is forced to 255, so a stored ARGB value with zero alpha still draws as an opaque
        ' colour.
        Dim oColor As Color = Color.FromArgb(255, Color.FromArgb(nColor))
        CjLabel1.ForeColor = oColor
        zo_ValueCtrl.ForeColor = oColor
    End Sub

    '是否可编辑
    Public Overridable Sub z_IsEnable(ByVal lEnable As Boolean)
        zo_ValueCtrl.Enabled = lEnable
        CjComboBox1.Enabled = lEnable
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Re-laid out on every resize. During the base constructor the value control is not set
        ' yet, so z_Arrange returns early.
        z_Arrange()
    End Sub
End Class

'文字字段
Public Class cjCombTex_zf
    Inherits cjSxEditBase

    Public CjTextBox1 As dllEvrerel_cj.cjTextBox

    Public Sub New()
        CjTextBox1 = New dllEvrerel_cj.cjTextBox
        z_SetValueCtrl(CjTextBox1)
    End Sub

    'nSx_cd: 字段长度
    Public Sub z_Load(ByVal nSx_cd As Integer, ByVal cCaption As String, ByVal cValue As String, ByVal aItems() As String)
        CjLabel1.Text = cCaption
        ' A length of 0 or less leaves the text box's MaxLength unchanged.
        If nSx_cd > 0 Then CjTextBox1.MaxLength = nSx_cd
        CjTextBox1.Text = cValue
        z_CjComboBox1Set(aItems)
    End Sub

    '控件宽度 nWidth; 短字段的文字框按长度收窄
    Public Sub z_SetWidth(ByVal nSx_cd As Integer, ByVal nWidth As Integer)
        Me.Width = nWidth
        ' Fields shorter than 20 characters are narrowed to label width + 30 + 12 per character,
        ' never wider than nWidth. For example, length 4 with a 96-wide label gives 174.
        If nSx_cd > 0 AndAlso nSx_cd < 20 Then
            Me.Width = Math.Min(nWidth, CjLabel1.Width + 30 + nSx_cd * 12)
        End If
    End Sub
End Class

'数值字段
Public Class cjCombNumer_sz
    Inherits cjSxEditBase

    Public CjNumeric1 As dllEvrerel_cj.cjNumeric

    Public Sub New()
        CjNumeric1 = New dllEvrerel_cj.cjNumeric
        CjNumeric1.Minimum = -999999999D
        CjNumeric1.Maximum = 999999999D
        CjNumeric1.DecimalPlaces = 2
        z_SetValueCtrl(CjNumeric1)
    End Sub

    Public Sub z_Load(ByVal nSx_cd As Integer, ByVal cCaption As String, ByVal cValue As String, ByVal aItems() As String)
        CjLabel1.Text = cCaption
        z_Value(cValue)
        z_CjComboBox1Set(aItems)
    End Sub

    Public Overrides Sub z_Value(ByVal cValue As String)
        ' Val reads the leading number and gives 0 for non-numeric text. The result is clamped to
        ' the range, so "1e12" becomes 999999999.
        CjNumeric1.Value = Math.Max(CjNumeric1.Minimum, Math.Min(CjNumeric1.Maximum, CDec(Val(cValue))))
    End Sub
End Class

'数值字段, 带一个按钮 butNum (如编号)
Public Class cjNumerBut
    Inherits cjSxEditBase

    Public CjNumeric1 As dllEvrerel_cj.cjNumeric
    Public WithEvents butNum As dllEvrerel_cj.cjButton

    Public Sub New()
        CjNumeric1 = New dllEvrerel_cj.cjNumeric
        butNum = New dllEvrerel_cj.cjButton
        ' With a minimum of 0, negative input clamps to 0 here.
        CjNumeric1.Minimum = 0
        CjNumeric1.Maximum = 999999999D
        butNum.Text = "…"
        butNum.Width = 24
        butNum.Height = 22
        Dim panNum As New Panel
        panNum.Height = 24
        CjNumeric1.Dock = DockStyle.Fill
        butNum.Dock = DockStyle.Right
        panNum.Controls.Add(CjNumeric1)
        panNum.Controls.Add(butNum)
        ' The number box and button share one panel, so z_Arrange sizes them as a single value
        ' control.
        z_SetValueCtrl(panNum)
    End Sub

    Public Sub z_Load(ByVal nSx_cd As Integer, ByVal cCaption As String, ByVal cValue As String)
        CjLabel1.Text = cCaption
        z_Value(cValue)
    End Sub

    Public Overrides Sub z_Value(ByVal cValue As String)
        CjNumeric1.Value = Math.Max(CjNumeric1.Minimum, Math.Min(CjNumeric1.Maximum, CDec(Val(cValue))))
    End Sub

    Public Function z_ButtVisi() As Boolean
        Return butNum.Visible
    End Function

    '值为同一面板中各考试单元 (WJ1_ITmp_n, 排在本字段之后) 的分数之和
    Private Sub butNum_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNum.Click
        If Me.Parent Is Nothing Then Exit Sub
        Dim nSum As Decimal = 0
        For Each oCtrl As Control In Me.Parent.Controls
            ' Only numeric editors whose Name starts with "WJ1_ITmp_" (ignoring case) are added,
            ' and only those in the same parent container.
            If TypeOf oCtrl Is cjCombNumer_sz AndAlso oCtrl.Name.StartsWith("WJ1_ITmp_", StringComparison.OrdinalIgnoreCase) Then
                nSum += CType(oCtrl, cjCombNumer_sz).CjNumeric1.Value
            End If
        Next
        ' The sum is written with invariant formatting, so Val in z_Value reads the decimal point
        ' back and keeps the fraction. The total is clamped to this editor's range.
        z_Value(nSum.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub
End Class

'日期字段
Public Class cjCombTPick_rq
    Inherits cjSxEditBase

    Public CjDateTimePicker1 As DateTimePicker

    Public Sub New()
        CjDateTimePicker1 = New DateTimePicker
        CjDateTimePicker1.Format = DateTimePickerFormat.Custom
        CjDateTimePicker1.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        z_SetValueCtrl(CjDateTimePicker1)
    End Sub

    Public Sub z_Load(ByVal cCaption As String, ByVal cValue As String, ByVal aItems() As String)
        CjLabel1.Text = cCaption
        z_Value(cValue)
        z_CjComboBox1Set(aItems)
    End Sub

    Public Overrides Sub z_Value(ByVal cValue As String)
        Dim dValue As Date
        ' Unparseable text, or a date earlier than the picker's MinDate, leaves the current value
        ' unchanged.
        If Date.TryParse(cValue, dValue) AndAlso dValue >= CjDateTimePicker1.MinDate Then CjDateTimePicker1.Value = dValue
    End Sub

    '日期值 (yyyy-MM-dd HH:mm:ss)
    Public Function z_GetValue() As String
        Return CjDateTimePicker1.Value.ToString("yyyy-MM-dd HH:mm:ss")
    End Function
End Class

'两个文字框 (如 学号/姓名), 按钮从信息库 zn_Xxkbh 的项目 zc_Bmc 中选取
Public Class cj2TexBut
    Inherits UserControl

    Public zn_Xxkbh As Integer
    Public zc_Bmc As String
    Public zc_Flag1 As String           '第一个框对应的字段
    Public zc_Flag2 As String           '第二个框对应的字段 ("" 为无)
    Public zn_Mulu_chg As Integer
    Public za_XxkPurpose() As Integer
    Public zc_Wjfl As String
    Public zo_Form As for_NewFile
    Public CjGroupBox1 As GroupBox
    Public CjLabel1 As dllEvrerel_cj.cjLabel
    Public CjLabel2 As dllEvrerel_cj.cjLabel
    Public CjTextBox1 As dllEvrerel_cj.cjTextBox
    Public CjTextBox2 As dllEvrerel_cj.cjTextBox
    Public WithEvents CjButton1 As dllEvrerel_cj.cjButton

    Public Sub New()
        CjGroupBox1 = New GroupBox
        CjLabel1 = New dllEvrerel_cj.cjLabel
        CjLabel2 = New dllEvrerel_cj.cjLabel
        CjTextBox1 = New dllEvrerel_cj.cjTextBox
        CjTextBox2 = New dllEvrerel_cj.cjTextBox
        CjButton1 = New dllEvrerel_cj.cjButton
        CjGroupBox1.Dock = DockStyle.Fill
        CjLabel1.SetBounds(8, 22, 40, 20)
        CjTextBox1.SetBounds(50, 19, 100, 21)
        CjLabel2.SetBounds(158, 22, 40, 20)
        CjTextBox2.SetBounds(200, 19, 120, 21)
        CjButton1.SetBounds(326, 18, 50, 23)
        CjButton1.Text = "选择"
        CjGroupBox1.Controls.AddRange(New Control() {CjLabel1, CjTextBox1, CjLabel2, CjTextBox2, CjButton1})
        Me.Controls.Add(CjGroupBox1)
        Me.Size = New Size(384, 52)
    End Sub

    Public Sub z_Load(ByVal oForm As for_NewFile, ByVal cTitle1 As String, ByVal cTitle2 As String, ByVal cTitle3 As String, _
                      ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cFlag1 As String, ByVal cFlag2 As String, _
                      ByVal nMulu_chg As Integer, ByVal aXxkPurpose() As Integer, ByVal cWjfl As String)
        zo_Form = oForm
        CjGroupBox1.Text = cTitle1
        CjLabel1.Text = cTitle2
        CjLabel2.Text = cTitle3
        zn_Xxkbh = nXxkbh
        zc_Bmc = cBmc
        zc_Flag1 = cFlag1
        zc_Flag2 = cFlag2
        zn_Mulu_chg = nMulu_chg
        za_XxkPurpose = aXxkPurpose
        zc_Wjfl = cWjfl
    End Sub

    '从信息库中选取记录, 填入两个文字框
    Private Sub CjButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CjButton1.Click
        ' Nothing happens without the host form, its table-query callback, or the wj8 view.
        If zo_Form Is Nothing OrElse zo_Form.zo_GetXxkTable Is Nothing OrElse modGloba2.shaWJ8_v Is Nothing Then Exit Sub
        Dim oWj8RowV As DataRowView = Nothing
        For Each oRowV As DataRowView In modGloba2.shaWJ8_v
            ' Finds the registry row for this control's library number. The query below needs it.
            If CInt(oRowV("xxkbh")) = zn_Xxkbh Then oWj8RowV = oRowV : Exit For
        Next
        If oWj8RowV Is Nothing Then Exit Sub
        ' One or two columns, for example "xh, xm" when both fields are set.
        Dim cFields As String = zc_Flag1 & If(zc_Flag2 = "", "", ", " & zc_Flag2)
        ' Reads distinct values from wj1_<bmc>, leaving out rows whose wjfl equals 'zzzzzz', in
        ' order of the first field.
        Dim oTable As DataTable = zo_Form.zo_GetXxkTable("wj1_" & zc_Bmc, oWj8RowV, "Select Distinct " & cFields & " From wj1_" & zc_Bmc & _
                " Where (wjfl IS NULL OR wjfl<>'zzzzzz') Order By " & zc_Flag1)
        If oTable Is Nothing OrElse oTable.Rows.Count = 0 Then
            MessageBox.Show("没有可选取的记录！", CjGroupBox1.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim oForm As New for_Mod1 With {.Text = CjGroupBox1.Text, .Size = New Size(320, 400)}
        Dim oList As New ListBox With {.Dock = DockStyle.Fill, .Name = "lisSele"}
        For Each oRow As DataRow In oTable.Rows
            ' Rows are added in table order, so a list index equals its table row index. A second
            ' value follows two spaces after the first.
            oList.Items.Add(oRow(0).ToString.Trim & If(zc_Flag2 = "", "", "  " & oRow(1).ToString.Trim))
        Next
        oForm.SpliForm.Panel1.Controls.Add(oList)
        ' Both the confirm button and a double-click close the picker through z_close(1).
        AddHandler oForm.butConfirm.Click, Sub() oForm.z_close(1)
        AddHandler oList.DoubleClick, Sub() oForm.z_close(1)
        ' The boxes are filled only on OK with an item selected. The selected index is mapped
        ' straight back to the table row.
        If oForm.ShowDialog(Me) = DialogResult.OK AndAlso oList.SelectedIndex >= 0 Then
            CjTextBox1.Text = oTable.Rows(oList.SelectedIndex)(0).ToString.Trim
            If zc_Flag2 <> "" Then CjTextBox2.Text = oTable.Rows(oList.SelectedIndex)(1).ToString.Trim
        End If
        ' The picker was not created in a Using block, so it is disposed here.
        oForm.Dispose()
    End Sub
End Class
