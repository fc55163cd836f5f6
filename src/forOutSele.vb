''' <summary>
''' Builds up to ten rows of cjSxNumFilt selection controls for one xxkbh and hands the chosen rows
''' back to the caller. The constructor wires the combo delegate, loads the combo, and then calls
''' z_Load. z_Load fills every row with za_Txmc and with category names built from zo_Wj2View, and
''' the constructor then restores any earlier selection. When a row's count changes, z_CtrlVisible
''' shows or hides the rows after it. z_GetCtrlVal returns the rows up to the first zero count, and
''' butConfirm closes the form only when the counts sum above zero.
''' </summary>
Public Class forOutSele
    Inherits dllEvrerel_cj2.for_Mod1

    ''' <summary>
    ''' Nothing whenever z_Load found no matching xxkbh; the constructor and z_Load both test it to
    ''' decide whether the rows hold data.
    ''' </summary>
    Public za_Txmc() As String = Nothing
    Public zn_xxkbh As Integer
    Public zc_Bmc As String   '第二个参数
    ''' <summary>
    ''' Rows come from GetWj2View; z_FlmcArr reads their wjfl and flsm columns to build the category
    ''' list.
    ''' </summary>
    Public zo_Wj2View As DataView = Nothing

    Public Sub New(ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal aSeleSet(,) As Integer, ByVal nSjfwIndex As Integer, ByVal lAutoOpen As Boolean)
        '此调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        CjXxkXmCombo1.DelegDeliver = New cjXxkXmCombo_Deleg(AddressOf z_XxkComboDeleg)   '一定要在CjXxkXmCombo1.z_Load2()之前设置委托属性。

        cheAutoOpen.Checked = lAutoOpen
        z_ComSjfwInt(nSjfwIndex)
        ' Passing a zero count hides rows 2 to 10, so only the first row shows until its count
        ' becomes positive.
        z_CtrlVisible(1, 0)

        If nXxkbh = -1 Then
            zn_xxkbh = GetXxkbh(dllEvrerel_cj.Enums.XxkPurpose.专用参数_试题类别_外键)    '为no_10使用的。
        Else
            zn_xxkbh = nXxkbh
        End If
        zc_Bmc = cBmc
        ' This is passed the original nXxkbh, which may still be -1, not the value chosen above.
        CjXxkXmCombo1.z_Load2(nXxkbh, zc_Bmc, 1, "998,999,")   '第1个1表示只提取“学考/竞赛”包括子学科下的所有。 
        ' The value set above is replaced by the number this call returns, and z_Load uses that
        ' returned number.
        zn_xxkbh = CjXxkXmCombo1.z_DisEnableSet({dllEvrerel_cj.Enums.XxkPurpose.专用参数_试题类别_外键})   '返回使用的学考编号
        z_Load(zn_xxkbh)

        ' A saved selection is restored only after z_Load has filled the rows with data, because
        ' z_PutCtrlVal sets combo indexes that need loaded items.
        If aSeleSet IsNot Nothing AndAlso za_Txmc IsNot Nothing Then
            z_PutCtrlVal(aSeleSet)
        End If
    End Sub

    Private Sub forOutSele_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpProvider1.SetHelpKeyword(Me, "76")
        ' This runs on Load, after the constructor has already filled the controls.
        z_CtrlsBuju_bc()     '利用比例，重新布局控件。

    End Sub

    Private Sub z_Load(ByVal nXxkbh As Integer)
        Dim nXxPurpose As dllEvrerel_cj.Enums.XxkPurpose
        Dim RowV_wj8 As DataRowView
        Dim cBmc As String = ""

        nXxPurpose = GetXxPurpose(nXxkbh)
        ' Both fields are reset in the Else branch, so a negative number or any other purpose
        ' leaves the rows empty and disabled.
        If nXxkbh >= 0 AndAlso nXxPurpose = dllEvrerel_cj.Enums.XxkPurpose.专用参数_试题类别_外键 Then       '不能放在“tableLayoutPanel1.Enabled = nXxkbh > 0 ”之后，考虑到初始情况。
            RowV_wj8 = claDatumBusi.GetWj8RowV(dllEvrerel_cj2.modGloba2.shaWJ8_v, nXxkbh)
            za_Txmc = claDatumBus_tk.z_TxmcArr(RowV_wj8)

            cBmc = FindBmc(1, "", nXxkbh)
            zo_Wj2View = GetWj2View(nXxkbh, cBmc)
        Else
            za_Txmc = Nothing
            zo_Wj2View = Nothing
        End If
        If za_Txmc Is Nothing Then
            z_CtrlLoad(Nothing, Nothing, Nothing)
            z_EnableSet(False)
        Else
            Dim aFlmc() As String
            Dim aNddj_tj() As Integer
            ' Every row starts with all three of these counts at zero.
            aNddj_tj = {0, 0, 0}

            aFlmc = z_FlmcArr(nXxkbh)
            z_CtrlLoad(za_Txmc, aNddj_tj, aFlmc)
            z_EnableSet(True)
        End If
    End Sub

    Private Sub z_XxkComboDeleg(ByVal nXxkbh As Integer, ByVal cBmc As String) '委托函数，处理xkCombo控件的删除、更改、切换等操作
        ' z_Load runs only when the number really changes; a change of cBmc alone is just stored.
        If zn_xxkbh <> nXxkbh Then   '包含第一次切换到本窗口，无论是否切换学科都执行。
            zn_xxkbh = nXxkbh
            z_Load(nXxkbh)
        End If
        If zc_Bmc <> cBmc Then
            zc_Bmc = cBmc
        End If
    End Sub

    Private Sub z_EnableSet(ByVal lEnabl As Boolean)
        panSxNum.Enabled = lEnabl
        butConfirm.Enabled = lEnabl
    End Sub

    Private Sub z_ComSjfwInt(ByVal nSjfwIndex As Integer)
        Dim aSjfwStr() As String
        aSjfwStr = New String() {"排除本人用过的文件", "排除所有人用过的文件", "无限制"}
        comSjfw.Items.AddRange(aSjfwStr)
        comSjfw.SelectedIndex = nSjfwIndex
    End Sub

    Private Sub z_CtrlLoad(ByVal aTxmc() As String, ByVal aNddj_tj() As Integer, ByVal aFlmc() As String)
        Dim cName As String
        Dim CtrlSxNum As cjSxNumFilt

        ' The rows are found by the names cjSxNumFilt1 to cjSxNumFilt10. If a name is missing,
        ' CType yields Nothing and the next call throws.
        For nLoop As Integer = 1 To 10
            cName = "cjSxNumFilt" & nLoop.ToString
            CtrlSxNum = CType(panSxNum.Controls(cName), cjSxNumFilt)
            CtrlSxNum.z_Load(aTxmc, aNddj_tj, 0, aFlmc)
        Next
    End Sub

    Private Function z_FlmcArr(ByVal nXxkbh As Integer) As String()
        '返回某题型下的分类名称
        If zo_Wj2View Is Nothing OrElse zo_Wj2View.Count <= 0 Then
            Return Nothing
        End If

        Dim aFlmc() As String
        Dim nCount As Integer
        nCount = zo_Wj2View.Count
        ' A final row whose wjfl is "zzzzzz" is dropped. For example, five rows ending in that
        ' value give four names. If that is the only row, the result is an empty array.
        If zo_Wj2View(nCount - 1)("wjfl").Trim = "zzzzzz" Then
            nCount -= 1
        End If
        ReDim aFlmc(nCount - 1)

        Dim cFlmc As String, cTemp As String

        For nLoop As Integer = 0 To nCount - 1
            cFlmc = zo_Wj2View(nLoop)("wjfl").Trim
            If cFlmc = "" Then
                aFlmc(nLoop) = ""
            Else
                ' Each name is indented by two spaces fewer than the length of its wjfl. For
                ' example, wjfl "0102" puts two spaces before flsm, and a code of two characters
                ' or fewer gets none.
                If cFlmc.Length <= 2 Then
                    cTemp = ""
                Else
                    cTemp = Space(cFlmc.Length - 2)
                End If
                aFlmc(nLoop) = cTemp + zo_Wj2View(nLoop)("flsm").Trim
            End If
        Next

        Return aFlmc
    End Function

    Private Sub z_CtrlVisible(ByVal nCtrl_xh As Integer, ByVal nCtrlVal3 As Integer)
        Dim cName As String
        Dim CtrlSxNum As cjSxNumFilt
        Dim aSxSet() As Integer

        ' With a positive count, the next row is shown and the loop keeps going while the rows
        ' count above zero. For example, a count of 5 in row 3 shows row 4, then row 5 if row 4 is
        ' positive. A zero count hides every row after nCtrl_xh.
        If nCtrlVal3 > 0 Then   '当“数量”大于零时，显示下一个控件。
            cName = "cjSxNumFilt" + (nCtrl_xh + 1).ToString
            panSxNum.Controls(cName).Visible = True
            For nLoop As Integer = nCtrl_xh + 1 To 9
                cName = "cjSxNumFilt" + nLoop.ToString
                CtrlSxNum = CType(panSxNum.Controls(cName), cjSxNumFilt)
                aSxSet = CtrlSxNum.z_GetValue

                ' Index 4 of z_GetValue is the count; the same index is used throughout the form.
                If aSxSet(4) <= 0 Then Exit For

                '只要本控件的“数量”大于零，才使下一个控件可见。
                cName = "cjSxNumFilt" + (nLoop + 1).ToString
                panSxNum.Controls(cName).Visible = True
            Next
        Else
            For nLoop As Integer = nCtrl_xh + 1 To 10
                cName = "cjSxNumFilt" + nLoop.ToString
                panSxNum.Controls(cName).Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Row n of the array fills control n+1. Its six columns are the tx index, three condition
    ''' values, the count and the fl index.
    ''' </summary>
    Private Sub z_PutCtrlVal(ByVal aSeleSet(,) As Integer)  '将保存在SeleSet的值，重新再放入控件中。注意：调用时，需要控件已经初始化过了。

        Dim cName As String
        Dim CtrlSxNumF As cjSxNumFilt

        If aSeleSet Is Nothing Then
            Exit Sub
        ElseIf aSeleSet.GetLength(0) <= 0 Then
            Exit Sub
        End If
        For nLoop As Integer = 0 To aSeleSet.GetLength(0) - 1
            cName = "cjSxNumFilt" & (nLoop + 1).ToString
            CtrlSxNumF = CType(panSxNum.Controls(cName), cjSxNumFilt)
            With CtrlSxNumF
                .CjComboBox_tx.SelectedIndex = aSeleSet(nLoop, 0)
                .CjSCondition_i21.z_Load(aSeleSet(nLoop, 1), aSeleSet(nLoop, 2), aSeleSet(nLoop, 3))
                .CjNumeric1.Value = aSeleSet(nLoop, 4)
                .CjComboBox_fl.SelectedIndex = aSeleSet(nLoop, 5)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Rows are read up to the first one whose count is zero or less. For example, counts 3, 2, 0
    ''' give a 2×6 array. A zero in the first row returns Nothing, and ten positive rows keep
    ''' nRowCount at 10.
    ''' </summary>
    Public Function z_GetCtrlVal() As Integer(,)

        Dim cName As String
        Dim aSxSet() As Integer
        Dim nRowCount As Integer = 10

        For nLoop As Integer = 1 To 10
            cName = "cjSxNumFilt" + nLoop.ToString
            Dim oCtrlSxNum As cjSxNumFilt
            oCtrlSxNum = CType(panSxNum.Controls(cName), cjSxNumFilt)
            aSxSet = oCtrlSxNum.z_GetValue

            If aSxSet(4) <= 0 Then    '如果“数量”小于等于0。
                nRowCount = nLoop - 1
                Exit For
            End If
        Next

        Dim aSeleSet(,) As Integer = Nothing
        Dim oCtrlSxNumF As cjSxNumFilt
        If nRowCount > 0 Then
            ReDim aSeleSet(nRowCount - 1, 5)

            For nLoop As Integer = 1 To nRowCount
                cName = "cjSxNumFilt" & nLoop.ToString
                oCtrlSxNumF = CType(panSxNum.Controls(cName), cjSxNumFilt)
                aSxSet = oCtrlSxNumF.z_GetValue
                aSeleSet(nLoop - 1, 0) = aSxSet(0)
                aSeleSet(nLoop - 1, 1) = aSxSet(1)
                aSeleSet(nLoop - 1, 2) = aSxSet(2)
                aSeleSet(nLoop - 1, 3) = aSxSet(3)
                aSeleSet(nLoop - 1, 4) = aSxSet(4)
                aSeleSet(nLoop - 1, 5) = aSxSet(5)
            Next
        End If

        Return aSeleSet
    End Function

    ''' <summary>
    ''' Like z_GetCtrlVal, the sum stops at the first row with a zero count, so rows after a gap are
    ''' not counted.
    ''' </summary>
    Public Function z_GetSeleCount() As Integer
        '累计‘数量’控件的和

        Dim nSum As Integer = 0
        For nLoop As Integer = 1 To 10
            Dim cName As String = "cjSxNumFilt" + nLoop.ToString
            Dim oCtrlSxNum As cjSxNumFilt = CType(panSxNum.Controls(cName), cjSxNumFilt)
            If oCtrlSxNum.CjNumeric1.Value <= 0 Then
                Exit For
            End If
            nSum = nSum + oCtrlSxNum.CjNumeric1.Value
        Next

        Return nSum
    End Function

    Private Sub z_CtrlsBuju_bc()
        '重新居中。也可以等比例.
        If dllEvrerel_cj.modGlobal.shaSysSizeLarge < 110 Then Exit Sub

        SplitContainer1.SplitterDistance = SplitContainer1.SplitterDistance * dllEvrerel_cj.modGlobal.shaSysSizeLarge / 100

    End Sub

    Private Sub butConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConfirm.Click
        ' Confirm closes the form only when at least one leading row has a positive count.
        If z_GetSeleCount() <= 0 Then
            MessageBox.Show("没有选择‘数量’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        z_close(dllEvrerel_cj.Enums.CloseReturn.成功)
    End Sub

    ''' <summary>
    ''' This handler is wired only to rows 1 to 9, whose names end in a single digit.
    ''' </summary>
    Private Sub CjSxNumFilt1_z_NumValueChanged(ByVal sender As Object) Handles CjSxNumFilt9.z_NumValueChanged, CjSxNumFilt8.z_NumValueChanged, CjSxNumFilt7.z_NumValueChanged, CjSxNumFilt6.z_NumValueChanged, CjSxNumFilt5.z_NumValueChanged, CjSxNumFilt4.z_NumValueChanged, CjSxNumFilt3.z_NumValueChanged, CjSxNumFilt2.z_NumValueChanged, CjSxNumFilt1.z_NumValueChanged
        Dim aSxSet() As Integer
        Dim cName As String
        Dim nCtrl_xh As Integer

        Dim CtrlSxNum As cjSxNumFilt = CType(sender, cjSxNumFilt)
        cName = CtrlSxNum.Name
        ' The last character of the name is converted to the row number, for example
        ' "CjSxNumFilt7" gives 7.
        nCtrl_xh = cName.Substring(cName.Length - 1)
        aSxSet = CtrlSxNum.z_GetValue
        z_CtrlVisible(nCtrl_xh, aSxSet(4))
    End Sub

End Class
