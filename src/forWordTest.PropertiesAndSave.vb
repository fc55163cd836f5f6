' Builds property-editing controls on CjPanel1 from the rows of a wj1b view and later reads their
' values back into the shared row zo_Wj1Row2 so they can be saved. SxCtrlLocate clears the old
' controls, then stacks one text, numeric or date control per view row and places panBz below
' them. SaveNewFile drives a save: AddProperty stamps the server time, calls z_Changed to copy
' control values into zo_Wj1Row2, and inserts a row built by Wj1NewRow, and only then does AddFj
' record and copy the files. Controls are found again by the name prefix "WJ1_", which links
' creation to read-back. The fields zo_Wj1Row2, zo_Wj8RowV2 and zo_Wj5RowV2 are shared by all of
' these methods and must be set before they run.
Imports System.IO
Imports dllEvrerel_cj2
Imports dllEvrerel_cj.modSxAutoValue
Imports dllCommon_cj.namArrays
Imports dllCommon_cj.namDates
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.modEvrerelFunc
Imports dllEvrerel_cj.modUniqueId

Partial Public Class forWordTest
    Inherits dllEvrerel_cj2.for_Mod1

#Region "SxCtrl相关"
    ''' <summary>
    ''' 动态产生属性控制
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SxCtrlLocate() As Boolean
        Dim nTop As Integer, cWhere As String, l_Yhname As String, relWjdm As String, I As Integer
        Dim aBzz() As String, nHeight As Integer, xoRow As DataRowView, cSxmc As String
        Dim nForeColor As Integer, relValue As String, relInteger As String
        Dim bCzbz As Boolean, bExit_prop As Boolean
        Dim xoCombo As Object

        ' Old WJ1_ controls are removed before the view is read, so they are gone even when this
        ' method later returns False.
        Call DelSxCtrl()

        ' nHeight holds the height of the previous control, and each new control is placed that
        ' far below the last one; with CjWjdj1 hidden the first control starts at CjWjdj1's top.
        nTop = CjWjdj1.Top
        If CjWjdj1.Visible Then
            nHeight = CjWjdj1.Height
        Else
            nHeight = 0
        End If
        l_Yhname = zo_Wj5RowV2("bmc").Trim
        relWjdm = zo_Wj5RowV2("Zdfw_m")
        ' Single quotes are doubled inside the SQL literal, so a name O'K is sent as O''K.
        cWhere = "Select * From wj1b Where bmc='" & Replace(l_Yhname, "'", "''") & "'"

        zo_Wj1bView2 = claDatumBusi.GetWj1bView("wj1b", zo_Wj8RowV2, cWhere, relWjdm)

        If zo_Wj1bView2 Is Nothing OrElse zo_Wj1bView2.Count = 0 Then
            MessageBox.Show("当前选中的""" & dllEvrerel_cj2.claPubuni2.cMc_Xm & """路径不通，不能建立连接！", "提示", _
                             MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' A DBNull colour becomes 0, and 0 means z_ForeColor is never called below, so the
        ' controls keep their default colour.
        If zo_Wj1Row2("rowfcolor") Is DBNull.Value Then
            nForeColor = 0
        Else
            nForeColor = CInt(zo_Wj1Row2("rowfcolor"))
        End If
        bCzbz = False
        bExit_prop = False
        For I = 0 To zo_Wj1bView2.Count - 1
            xoRow = zo_Wj1bView2.Item(I)
            ' Rows with sx_tp equal to 2 get no control and take no vertical space.
            If xoRow("sx_tp") = 2 Then Continue For
            cSxmc = xoRow("sx_zd").Trim
            ' aBzz can be Nothing, so each branch checks it before reading aBzz(0).
            aBzz = StrToArr(xoRow("sx_bz"), True)
            xoCombo = Nothing

            If cSxmc.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then

                ' Initial text comes from zo_Wj8RowV2's yhname for WjCrer; it is empty when there
                ' is no list or its first entry is "<ZdTreeEdit>"; otherwise it is the first list
                ' entry.
                If GetEnuValue("", cSxmc) = enuAutoValueSx.WjCrer Then
                    l_Yhname = zo_Wj8RowV2("yhname").Trim
                ElseIf aBzz Is Nothing OrElse aBzz(0) = "<ZdTreeEdit>" Then
                    l_Yhname = ""
                Else
                    l_Yhname = aBzz(0)
                End If
                xoCombo = New cjCombTex_zf
                xoCombo.z_Load(xoRow("sx_cd"), xoRow("sx_mc").ToString.Trim, l_Yhname, aBzz)
                xoCombo.z_SetWidth(xoRow("sx_cd"), CjPanel1.Width - 24)

            ElseIf cSxmc.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then

                If aBzz Is Nothing Then
                    relInteger = "0"
                Else
                    relInteger = aBzz(0)
                End If
                xoCombo = New cjCombNumer_sz
                xoCombo.z_Load(xoRow("sx_cd"), xoRow("sx_mc").ToString.Trim, relInteger, aBzz)

            ElseIf cSxmc.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then

                ' Any auto-value other than No starts at the current time. Without a list the
                ' start value is 1900-01-01, which z_Changed treats as "nothing entered".
                If GetEnuValue("", cSxmc) <> enuAutoValueSx.No Then
                    relValue = DateToStr_s(Now)
                ElseIf aBzz Is Nothing Then
                    relValue = DateToStr_s(#1/1/1900#)
                Else
                    relValue = aBzz(0)
                End If
                xoCombo = New cjCombTPick_rq
                xoCombo.z_Load(xoRow("sx_mc").ToString.Trim, relValue, aBzz)

            End If

            ' A name with none of the three prefixes leaves xoCombo as Nothing, so no control is
            ' added and nTop does not move.
            If xoCombo IsNot Nothing Then
                xoCombo.Name = cSxmc
                ' Trace: CjWjdj1 visible at top 10 with height 25, then two controls of height 30.
                ' The first lands at 35 and the second at 65.
                nTop = nTop + nHeight
                nHeight = xoCombo.Height
                xoCombo.Location = New Point(0, nTop)
                CjPanel1.Controls.Add(xoCombo)
                If nForeColor <> 0 Then xoCombo.z_ForeColor(nForeColor)

                ' Only CanEdit enables the control; every other value leaves it disabled.
                Select Case GetEnuValue(xoRow("sx_mc").ToString.Trim, cSxmc)
                    Case enuAutoValueSx.CanEdit
                        xoCombo.z_IsEnable(True)
                    Case Else
                        xoCombo.z_IsEnable(False)
                End Select
            End If
        Next
        ' nTop becomes the bottom of the last control plus 6, and z_BzSize adds another 12 gap.
        nTop = nTop + nHeight + 6


        Call z_BzSize(nTop)
        cjPanel1Scroll()

        Return True
    End Function

    ''' <summary>
    ''' 删除上次的属性控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DelSxCtrl()
        Dim zjIsWj As Control

        Dim zjList As New ArrayList
        ' Matches are collected first and removed in a second loop, so CjPanel1.Controls is not
        ' changed while it is being enumerated.
        For Each zjCtrl As Control In CjPanel1.Controls
            If zjCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                zjList.Add(zjCtrl)
            End If
        Next


        For Each zjIsWj In zjList
            CjPanel1.Controls.Remove(zjIsWj)
            zjIsWj.Dispose()
            zjIsWj = Nothing
        Next

        '加入Panel滚动
        cjPanel1Scroll()
    End Sub

    Private Sub z_BzSize(ByVal nTop As Integer)
        Dim nHeig As Integer
        ' panBz sits 12 below nTop and fills CjPanel1 down to a 12 margin, with a floor of 137.
        ' Panel 400 and nTop 200 give top 212 and height 176; panel 300 gives 76, which is raised
        ' to 137.
        panBz.Top = nTop + 12
        nHeig = (CjPanel1.Height - panBz.Top - 12)
        If nHeig < 137 Then nHeig = 137
        panBz.Height = nHeig
    End Sub

    ''' <summary>
    ''' 设置按钮可用状态
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function CtrlEnabledSet(ByVal l_Enable As Boolean) As Boolean
        Dim nXmQx As Integer
        Dim bEnable As Boolean = l_Enable

        ' False disables everything. True takes effect only when XmQx_i is at least
        ' XmAccessQx.XmModi. The return value is the state actually applied.
        If Not bEnable Then
            nXmQx = 0
        Else
            nXmQx = zo_Wj5RowV2("XmQx_i")
            If nXmQx >= XmAccessQx.XmModi Then
                bEnable = True
            Else
                bEnable = False
            End If
        End If

        butMultSel.Enabled = bEnable

        butConfirm.Enabled = bEnable

        CjPanel1.Enabled = bEnable

        panBz.Enabled = bEnable

        Return bEnable
    End Function

#End Region

    Protected Sub cjPanel1Scroll()
        ' After controls are added or removed, focus goes to Label1 and both AutoScrollPosition
        ' and VerticalScroll.Value are reset, so the panel shows its top.
        CjPanel1.ScrollControlIntoView(Label1)
        Label1.Focus()
        CjPanel1.AutoScrollPosition = New System.Drawing.Point(0, 0)
        CjPanel1.VerticalScroll.Value = 0
    End Sub


    Protected Sub SxForeColorSet()
        Dim xoCtrl As Object

        ' Late-bound call: every WJ1_ control must expose z_ForeColor. The raw rowfcolor value is
        ' passed, without the DBNull-to-0 mapping that SxCtrlLocate applies.
        For Each xoCtrl In CjPanel1.Controls
            If xoCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                xoCtrl.z_ForeColor(zo_Wj1Row2("rowfcolor"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' 保存新文件，因已在客户端栏目选择了文件列表，所以只要将已选定的文件加入wj1c表即可
    ''' </summary>
    ''' <param name="aFiles"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function SaveNewFile(ByVal aFiles() As String) As Integer
        Dim nZdbh As Integer

        ' An empty or missing list returns 0 before anything touches the database or the row.
        If aFiles Is Nothing OrElse aFiles.Length <= 0 Then
            '不更新
            Return 0
        End If

        nZdbh = AddProperty(aFiles)
        ' A negative or zero result skips the attachments. When the insert affects no rows,
        ' AddProperty returns 0 and AddFj does not run.
        If nZdbh <= 0 Then
            Return nZdbh
        Else
            Call AddFj(aFiles)
            Return nZdbh
        End If
    End Function

    ''' <summary>
    ''' 文件属性加入WJ1a表
    ''' </summary>
    ''' <param name="aFiles">已存在的文件数组</param>
    ''' <returns>返回出错的文件号</returns>
    ''' <remarks></remarks>
    Private Function AddProperty(ByVal aFiles() As String) As Integer
        ' Returns -1 when there is no row or the server time is not a date, 0 when the insert
        ' affects no rows, and otherwise the affected-row count. Each failure path shows its own
        ' message.
        Dim cTime As String, xoNewRow As DataRow
        Dim nZdbh As Integer = 0

        If zo_Wj1Row2 Is Nothing Then
            MessageBox.Show("没有输出文件！", "提示", _
                             MessageBoxButtons.OK)
            Return -1
        End If

        '取生成wj1文件时间，存入服务器时不更改wj1修改时间
        Dim oServTime As Object = claDatumBusi.GetServPara(zo_Wj8RowV2("xxklj").ToString.Trim, ServerPara.Wj1TimeServerNow)

        If Not IsDate(oServTime) Then
            MessageBox.Show("网络不通！", "提示", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End If
        ' CDate parses the server value, and assigning it to the String cTime formats it with the
        ' current culture before it is stored in wj1mtime.
        cTime = CDate(oServTime)
        zo_Wj1Row2("wj1mtime") = cTime

        ' z_Changed runs after the timestamp and before filenames, so zo_Wj1Row2 already holds the
        ' control values when UpdaSqlCommand and Wj1NewRow read it.
        Call z_Changed()

        zo_Wj1Row2("filenames") = ArrToFilenames(aFiles)

        '性质Sql构造更新
        Call UpdaSqlCommand(zo_Wj1Row2, zo_Wj8RowV2("Yhname").Trim)

        '加一条wj1a记录
        Dim nAffectRowCount As Integer = 0

        ' If Wj1NewRow returns Nothing, the count stays 0 and the error message below is shown.
        xoNewRow = Wj1NewRow()
        If xoNewRow IsNot Nothing Then
            nAffectRowCount = claDatumBusi.Wj1AddJl(zo_Wj8RowV2, xoNewRow)
        End If

        If nAffectRowCount > 0 Then
            nZdbh = nAffectRowCount
        Else
            MessageBox.Show("更新源表操作没有成功！", "提示", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return nZdbh
    End Function

    ''' <summary>
    ''' 文件加入wj1c表
    ''' </summary>
    ''' <param name="aFiles">已存在的文件数组</param>
    ''' <remarks></remarks>
    Private Function AddFj(ByVal aFiles() As String) As String
        Dim cBmc As String, cTime As String
        Dim aZdmc() As String = Nothing, aFiles_Columns() As String = Nothing
        Dim cErr As String, nCou As Integer = 0
        Dim oExtractTex As New claExtractTex, cfullFile As String, cjyFile As String, cCopyErr As String

        cErr = ""

        ' rqsj is the key for every file in this save; aZdmc repeats the same value once per
        ' existing file.
        cBmc = zo_Wj1Row2("bmc").ToString.Trim
        cTime = zo_Wj1Row2("rqsj").ToString.Trim

        ' Only files that exist enter the two parallel arrays, which share the index nCou and so
        ' keep the same length. If no file exists, both stay Nothing.
        For Each cfullFile In aFiles
            If File.Exists(cfullFile) Then
                ReDim Preserve aZdmc(nCou)
                aZdmc(nCou) = cTime
                ReDim Preserve aFiles_Columns(nCou)
                aFiles_Columns(nCou) = cfullFile

                nCou = nCou + 1
            End If
        Next

        cErr = claDatumBusi.Wj1cAddFromFiles(zo_Wj8RowV2, cBmc, aZdmc, aFiles_Columns, oExtractTex)

        ' If adding the wj1c records fails, the error is shown and returned before any file is
        ' copied.
        If cErr <> "" Then
            MessageBox.Show("更新Wj1c表有误！" & vbCrLf & cErr, "AddFj --提示", _
                             MessageBoxButtons.OK)
            Return cErr
        End If


        '复制文件
        For Each cfullFile In aFiles
            ' Copy errors are collected per file instead of stopping, so later files are still
            ' copied and one combined message is shown. Only the bare file name is passed as the
            ' target name.
            If File.Exists(cfullFile) Then
                cjyFile = IO.Path.GetFileName(cfullFile)
                cCopyErr = claDatumBusi.AddFileToLjwj(zo_Wj8RowV2, cBmc, cTime, cjyFile, cfullFile)
                If cCopyErr <> "" Then
                    cErr = cErr & "复制（或上传）文件有误：" & cfullFile & vbCrLf & cCopyErr & vbCrLf
                End If
            End If
        Next

        If cErr <> "" Then
            MessageBox.Show(cErr, "AddFj --提示", _
                             MessageBoxButtons.OK)
        End If

        Return cErr
    End Function


    ''' <summary>
    ''' 模板内容复制至xoRow中
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function z_Changed() As Boolean
        Dim cZdmc As String, l_byhmc As String, cTable As DataTable, ZXoComb As Object, cSxmc As String
        Dim xoCols As DataColumn
        Dim bHaveData As Boolean = False

        ' bHaveData reports whether the user entered anything: summary text, a non-empty text
        ' field, a non-zero number, or a date other than 1900-01-01. Auto-filled values do not
        ' count.
        If zo_Wj1Row2 Is Nothing Then Return bHaveData

        ' wjdj stores the combo's SelectedIndex, which is -1 when nothing is selected.
        zo_Wj1Row2("wjdj") = CjWjdj1.CjComboBox1.SelectedIndex
        If zo_DhtmlEdit.CjWebBrowsEdit1.z_empty Then
            zo_Wj1Row2("wjzy") = ""
        Else
            zo_Wj1Row2("wjzy") = zo_DhtmlEdit.CjWebBrowsEdit1.z_GetValue

            If bHaveData = False Then bHaveData = True
        End If

        ' Missing columns are added to the row's own table as the controls are read, typed by
        ' prefix: String for WJ1_C, Double for WJ1_I and Date for WJ1_T.
        cTable = zo_Wj1Row2.Table

        cZdmc = zo_Wj1Row2("bmc").trim

        '检查控件合法性
        For Each ZXoComb In CjPanel1.Controls
            cSxmc = ZXoComb.Name
            '只能区分WJ1A_C1、WJ1A_C12和WJ1A_C3列名的开头5个字符
            Select Case cSxmc.Substring(0, 5).ToUpper
                Case "WJ1_C"
                    ' Each cast assumes the name prefix matches the control type created by
                    ' SxCtrlLocate for that prefix.
                    l_byhmc = CType(ZXoComb, cjCombTex_zf).CjLabel1.Text.Trim
                    Select Case GetEnuValue(l_byhmc, cSxmc)
                        Case enuAutoValueSx.WjCrer
                            cZdmc = zo_Wj8RowV2("yhname").Trim
                        Case Else
                            cZdmc = CType(ZXoComb, cjCombTex_zf).CjTextBox1.Text.Trim
                            If bHaveData = False AndAlso cZdmc <> "" Then
                                bHaveData = True
                            End If
                    End Select
                    '添加新列
                    If Not cTable.Columns.Contains(cSxmc) Then
                        xoCols = New DataColumn(cSxmc, GetType(String))
                        cTable.Columns.Add(xoCols)
                    End If
                    zo_Wj1Row2.Item(cSxmc) = cZdmc


                Case "WJ1_I"
                    l_byhmc = CType(ZXoComb, cjCombNumer_sz).CjLabel1.Text.Trim
                    Dim relInt As Double
                    Select Case GetEnuValue(l_byhmc, cSxmc)
                        Case enuAutoValueSx.tikbh '"文件大小"
                            ' The size is derived from the character length of the wjzy text,
                            ' passed through z_ByteToKB.
                            relInt = z_ByteToKB(zo_Wj1Row2("wjzy").Length)
                        Case enuAutoValueSx.Zdbh   '"排序号"
                            ' The sort number is the database maximum for this bmc plus one, so a
                            ' maximum of 7 stores 8.
                            relInt = claDatumBusi.GetMaxZdbh(zo_Wj8RowV2, zo_Wj1Row2("bmc").ToString.Trim) + 1
                        Case Else
                            relInt = CDbl(CType(ZXoComb, cjCombNumer_sz).CjNumeric1.Value)
                            If bHaveData = False AndAlso relInt <> 0 Then
                                bHaveData = True
                            End If
                    End Select

                    '添加新列
                    If Not cTable.Columns.Contains(cSxmc) Then
                        xoCols = New DataColumn(cSxmc, GetType(Double))
                        cTable.Columns.Add(xoCols)
                    End If
                    zo_Wj1Row2.Item(cSxmc) = relInt
                Case "WJ1_T"
                    l_byhmc = CType(ZXoComb, cjCombTPick_rq).CjLabel1.Text.Trim
                    Dim relD As Date
                    Select Case GetEnuValue(l_byhmc, cSxmc)
                        ' Gxrq, 32 and 36 all store the current time. 33, 35 and every other value
                        ' read the picker and are handled the same way.
                        Case enuAutoValueSx.Gxrq '"更新时间"
                            relD = Now
                        Case 32 '"修改时间"
                            relD = Now
                        Case 36 '"编写时间"
                            relD = Now
                        Case 33, 35
                            relD = StrToDate(CType(ZXoComb, cjCombTPick_rq).z_GetValue)

                            If bHaveData = False AndAlso relD <> #1/1/1900# Then
                                bHaveData = True
                            End If

                        Case Else
                            relD = StrToDate(CType(ZXoComb, cjCombTPick_rq).z_GetValue)
                            If bHaveData = False AndAlso relD <> #1/1/1900# Then
                                bHaveData = True
                            End If
                    End Select

                    '添加新列
                    If Not cTable.Columns.Contains(cSxmc) Then
                        xoCols = New DataColumn(cSxmc, GetType(Date))
                        cTable.Columns.Add(xoCols)
                    End If
                    zo_Wj1Row2.Item(cSxmc) = relD

            End Select
        Next

        Return bHaveData
    End Function

    Private Function Wj1NewRow() As DataRow
        Dim cTable As String, relRow As DataRow = Nothing, cSql As String, cYhname As String

        ' The table name is "wj1_" plus bmc. The condition 1=2 returns the table's schema with no
        ' rows, which is then used to build an empty new row.
        cTable = "wj1_" + zo_Wj1Row2("bmc").Trim
        cSql = "Select * From " & cTable & " Where 1=2"

        Dim xoTable As DataTable = claDatumBusi.GetXxkTable(cTable, zo_Wj8RowV2, cSql)

        If xoTable Is Nothing Then Return relRow

        cYhname = zo_Wj8RowV2("Yhname").Trim

        '构造新记录
        relRow = dllEvrerel_cj.DataBase.Wj1NewRow(xoTable, cYhname)
        '复制内容
        Call dllEvrerel_cj.DataBase.RowDataCopy(relRow, zo_Wj1Row2, "")
        ' Returns Nothing when the schema table could not be loaded; otherwise the new row carries
        ' values copied from zo_Wj1Row2.
        Return relRow
    End Function

    Private Sub z_FrashBz(cWjzy As String)
        zo_DhtmlEdit.z_init(cWjzy)
    End Sub

    ''' <summary>
    ''' 刷新内容模板备注
    ''' </summary>
    ''' <param name="cZdmc"></param>
    ''' <param name="cSxbz"></param>
    ''' <remarks></remarks>
    Private Sub z_FrashSxmbCtrl(ByVal cZdmc As String, ByVal cSxbz As String)
        Dim xoCtrl As Object, aBzz() As String
        Dim cBmc As Object

        ' Names are compared in upper case, and every control with a matching name gets the list
        ' parsed from cSxbz through the late-bound z_CjComboBox1Set.
        cBmc = cZdmc.ToUpper
        For Each xoCtrl In CjPanel1.Controls
            If cBmc = xoCtrl.Name.ToUpper Then
                aBzz = StrToArr(cSxbz, True)
                xoCtrl.z_CjComboBox1Set(aBzz)
            End If
        Next

    End Sub

    Protected Sub z_BottButsLoca()
    End Sub

    Private Sub z_ClearNext()
        '清空场地内容
        zo_Wj1Row2("rqsj") = UniqueStr()
        zo_Wj1Row2("wjzy") = ""
        Call z_FrashBz(zo_Wj1Row2("wjzy"))

        zo_Wj1Row2.AcceptChanges()

        cjPanel1Scroll()
    End Sub

End Class
