' Supports the new-file form of a library. It lays out one input control per field definition on
' the form's panel, creates and reads back a two-textbox picker for identity fields, and
' bulk-inserts rows into table 903. SxCtrlLoca_ks filters the field view and passes it to
' SxCtrlLoca_ks2. That method first calls DelSxCtr_ks to clear the previous WJ1_ controls and
' reuse their top position, then stacks new controls downward and resizes the form. z_New2TexCtrl
' names its picker "_CtrlNewFile81-82" or "_CtrlNewFile83-84", and the other picker routines find
' it or choose its fields by that name.
Imports dllEvrerel_cj.modSxAutoValue
Imports dllEvrerel_cj.DataBase
Imports dllEvrerel_cj.modUniqueId
Imports dllCommon_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj2

Public Class mod_NewFile_st

    Public Shared Sub z_PutVal_2TexBut(ByVal oForm_NewFile As for_NewFile, ByVal nXxkbh As Integer, ByVal cBmc As String, ByVal cWjfl As String)
        'nXxkbh        从新因子视图选中行中直接获取
        '限制条件cBmc  因为前一个窗体已判断过，所以这里认为必然满足条件：8_81
        '限制条件cWjfl 同上，直接满足条件：符合产生候选值的标准
        With oForm_NewFile.CjPanel1.Controls
            ' Only the 83-84 picker receives the library number; if the panel has no such control,
            ' nothing is changed.
            If .ContainsKey("_CtrlNewFile83-84") Then
                CType(.Item("_CtrlNewFile83-84"), cj2TexBut).zn_Xxkbh = nXxkbh
            End If
        End With
    End Sub

    ''' <summary>
    ''' Joins the trimmed texts of a picker's two boxes with ", ", skipping empty ones. For example
    ''' "A" and "" give "A", and "A" and "B" give "A, B". Any other control, or two empty boxes,
    ''' yield Nothing rather than "".
    ''' </summary>
    Public Shared Function z_GetWjzyTitle(ByVal oCtrl As System.Windows.Forms.Control) As String
        Dim cTitle As String = Nothing, cTitleA As String
        If oCtrl.Name = "_CtrlNewFile81-82" OrElse oCtrl.Name = "_CtrlNewFile83-84" Then
            With CType(oCtrl, cj2TexBut)
                cTitleA = .CjTextBox1.Text.Trim
                If cTitleA <> "" Then
                    If cTitle Is Nothing Then
                        cTitle = cTitleA
                    Else
                        cTitle = cTitle & ", " & cTitleA
                    End If
                End If
                cTitleA = .CjTextBox2.Text.Trim
                If cTitleA <> "" Then
                    If cTitle Is Nothing Then
                        cTitle = cTitleA
                    Else
                        cTitle = cTitle & ", " & cTitleA
                    End If
                End If
            End With
        End If
        Return cTitle
    End Function

    ''' <summary>
    ''' Narrows the form's field view with table 903 through claDatumBus_st.z_ChangeWj1bV_ks, then
    ''' rebuilds the field controls from the result.
    ''' </summary>
    Public Shared Function SxCtrlLoca_ks(ByVal oForm_NewFile As for_NewFile, ByVal oTable_903 As DataTable) As Boolean
        '//////////////////////////////////////_dat
        Dim oWj1bView As DataView = claDatumBus_st.z_ChangeWj1bV_ks(oForm_NewFile.wj8RowV, oTable_903, oForm_NewFile.wj1bView, 1)
        Return SxCtrlLoca_ks2(oForm_NewFile, oWj1bView)

    End Function

    Private Shared Function SxCtrlLoca_ks2(ByVal oForm_NewFile As for_NewFile, ByVal oWj1bView1 As DataView) As Boolean
        '//////////////////////////////////////_dat
        Dim cSxMc As String = oForm_NewFile.zo_Wj5RowV("bmc").Trim, cSxzd As String
        Dim oFsdafh1() As String, cSxz_cc As String, cSxz_c As String, cSxz_t As String

        Dim nTop As Integer, nAddHei As Integer, nTek As Integer
        Dim bSx1 As Boolean = False, bSx2 As Boolean = False
        Dim nRowForeColor As Integer
        ' The starting top comes from the WJ1_ controls being removed. When none exist (or the
        ' smallest top is 0), there is no anchor for the layout, so the method reports an error
        ' and returns False without adding anything.
        nTop = DelSxCtr_ks(oForm_NewFile)
        nAddHei = 0
        If nTop <= 0 Then
            MessageBox.Show("意外错误！", "for_NewFile.SxCtrlLoca_ks", MessageBoxButtons.OK)
            Return False
        End If
        ' A DBNull row colour is mapped to 0, which later means the new controls' foreground
        ' colour is left untouched.
        If oForm_NewFile.wj1Row("rowfcolor") Is DBNull.Value Then
            nRowForeColor = 0
        Else
            nRowForeColor = CInt(oForm_NewFile.wj1Row("rowfcolor"))
        End If

        Dim oCombNumer As cjNumerBut = Nothing
        For nInd As Integer = 0 To oWj1bView1.Count - 1 Step 1
            With oWj1bView1.Item(nInd)
                ' Definitions with sx_tp = 2 get no control at all.
                If CObj(.Item("sx_tp")) = 2 Then
                    Continue For
                End If
            End With
            cSxzd = oWj1bView1.Item(nInd).Item("sx_zd").Trim

            oFsdafh1 = namArrays.StrToArr(CStr(oWj1bView1.Item(nInd).Item("sx_bz")), True)

            Dim oCt As Object = Nothing

            If cSxzd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                ' A field recognised as the creator field is prefilled with the user name from
                ' wj8RowV, ignoring any candidates.
                If GetEnuValue("", cSxzd) = enuAutoValueSx.WjCrer Then     '字段:201, 
                    cSxz_c = oForm_NewFile.wj8RowV("yhname").Trim
                Else
                    If oFsdafh1 Is Nothing Then
                        cSxz_c = ""
                    Else
                        cSxz_c = oFsdafh1(0)
                    End If
                End If
                ' The digits after "WJ1_C" select the field number, for example "WJ1_C82" gives
                ' 82.
                nTek = CInt(Val(cSxzd.Substring(5)))
                ' For a resource library, fields C81 to C84 get no control from this loop.
                If oForm_NewFile.zen_XxkPurpose = XxkPurpose.资源库 Then
                    Select Case nTek
                        Case 82, 84
                            Continue For
                    End Select
                End If

                If oForm_NewFile.zen_XxkPurpose = XxkPurpose.资源库 Then
                    Select Case nTek
                        Case 81, 83
                            Continue For
                    End Select
                End If
                ' When the child-management flag is 1, the purpose is the resource library and the
                ' table is 903, C01 and C02 are also left out.
                If oForm_NewFile.zn_IsChiMana = 1 AndAlso _
                    oForm_NewFile.zen_XxkPurpose = XxkPurpose.资源库 AndAlso _
                    oForm_NewFile.zo_Wj5RowV("bmc").trim = "903" Then
                    Select Case cSxzd.ToUpper
                        Case "WJ1_C01", "WJ1_C02"
                            Continue For
                    End Select
                End If

                oCt = New cjCombTex_zf()

                ' oCt is an Object, so z_Load, z_SetWidth and the later calls are resolved at run
                ' time against the actual control class. Only the text combo is sized to the panel
                ' width minus 24.
                oCt.z_Load(oWj1bView1.Item(nInd).Item("sx_cd"), oWj1bView1.Item(nInd).Item("sx_mc").ToString.Trim, cSxz_c, oFsdafh1)
                oCt.z_SetWidth(oWj1bView1.Item(nInd).Item("sx_cd"), oForm_NewFile.CjPanel1.Width - 24)

            ElseIf cSxzd.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                If oFsdafh1 Is Nothing Then
                    cSxz_cc = "0"
                Else
                    cSxz_cc = oFsdafh1(0)
                End If
                ' WJ1_I81 gets a plain number button loaded with 0 and is remembered in
                ' oCombNumer. Every other integer field gets a numeric combo with its candidates.
                If cSxzd.ToUpper = "WJ1_I81" Then
                    oCt = New cjNumerBut()
                    oCt.z_Load(oWj1bView1.Item(nInd).Item("sx_cd"), oWj1bView1.Item(nInd).Item("sx_mc").ToString.Trim, 0)
                    oCombNumer = CType(oCt, cjNumerBut)
                Else
                    oCt = New cjCombNumer_sz()
                    oCt.z_Load(oWj1bView1.Item(nInd).Item("sx_cd"), oWj1bView1.Item(nInd).Item("sx_mc").ToString.Trim, cSxz_cc, oFsdafh1)
                End If
            ElseIf cSxzd.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) Then
                ' Time fields not of the Cc_Crer kind default to the current time. Cc_Crer fields
                ' take the first candidate, or 1 Jan 1900 when there are none.
                If GetEnuValue("", cSxzd) <> enuAutoValueSx.Cc_Crer Then
                    cSxz_t = Now.ToString
                Else
                    If oFsdafh1 Is Nothing Then
                        cSxz_t = #1/1/1900#.ToString
                    Else
                        cSxz_t = oFsdafh1(0)
                    End If
                End If
                oCt = New cjCombTPick_rq()
                oCt.z_Load(oWj1bView1.Item(nInd).Item("sx_mc").ToString.Trim, cSxz_t, oFsdafh1)
            End If

            If oCt IsNot Nothing Then
                ' Renaming to the field code gives every other control a "WJ1_" name, which is
                ' what lets DelSxCtr_ks find and remove it on the next rebuild.
                If CStr(oCt.Name).StartsWith("_CtrlNewFile") Then
                Else
                    oCt.Name = cSxzd
                End If
                ' Each control sits below the previous one: from a start of 40 with heights 25 and
                ' 30, the tops are 40 and 65.
                nTop = nTop + nAddHei
                nAddHei = CInt(oCt.Height)
                oCt.Location = New Drawing.Point(0, nTop)
                oForm_NewFile.CjPanel1.Controls.Add((oCt))
                If nRowForeColor <> 0 Then oCt.z_ForeColor(nRowForeColor)
                ' Only fields reported as Cc_Crer are left editable; all others are shown
                ' disabled.
                If GetEnuValue(oWj1bView1.Item(nInd).Item("sx_mc").ToString.Trim, cSxzd) = enuAutoValueSx.Cc_Crer Then
                    oCt.z_IsEnable(True)
                Else
                    oCt.z_IsEnable(False)
                End If

            End If

        Next

        If oCombNumer IsNot Nothing Then
            Dim bButtVisi As Boolean = oCombNumer.z_ButtVisi()
            Dim nTmp As Integer = 0
        End If


        ' Continuing the example, 65 + 30 + 6 = 101 is the content height passed to z_BzSize
        ' before the panel scroll is refreshed.
        nTop = nTop + nAddHei + 6
        oForm_NewFile.z_BzSize(nTop)

        oForm_NewFile.cjPanel1Scroll()
        '//////////////////////////////////////_dat

        Return True

    End Function

    ''' <summary>
    ''' Removes and disposes every panel control whose name starts with "WJ1_" and returns the
    ''' smallest top among them, or 0 if there were none.
    ''' </summary>
    Private Shared Function DelSxCtr_ks(ByVal oForm_NewFile As for_NewFile) As Integer
        '//////////////////////////////////////_dat
        Dim lisWj1bCtrl As New ArrayList
        Dim nTop As Integer = 0

        For Each oCtrl As Windows.Forms.Control In oForm_NewFile.CjPanel1.Controls
            If oCtrl.Name.StartsWith("WJ1_", StringComparison.CurrentCultureIgnoreCase) Then
                ' 0 doubles as "not yet set", so the first matching control always sets nTop and
                ' later ones only lower it.
                If nTop = 0 OrElse nTop > oCtrl.Top Then
                    nTop = oCtrl.Top
                End If
                lisWj1bCtrl.Add(oCtrl)

            End If
        Next

        ' Removal happens in a second pass over the saved list, because removing inside the first
        ' loop would change the Controls collection while it is being enumerated.
        For Each oCtrl As Windows.Forms.Control In lisWj1bCtrl
            oForm_NewFile.CjPanel1.Controls.Remove(oCtrl)
            oCtrl.Dispose()
            oCtrl = Nothing
        Next

        Return nTop

    End Function

    ''' <summary>
    ''' Creates the two-textbox picker and hands it back through oCtrl. nNum 81 builds the
    ''' student-identity picker (C81/C82, library number from the purpose, table found by FindBmc,
    ''' mode 10). Any other number builds the 83-84 picker on table "403" with the form's library
    ''' number and mode 20. The resource-library and other branches differ only in the first title.
    ''' </summary>
    Public Shared Sub z_New2TexCtrl(ByVal oForm_NewFile As for_NewFile, _
                                    ByVal nNum As Integer, _
                                    ByRef oCtrl As Windows.Forms.Control, _
                                    ByVal enXxkPurpose As XxkPurpose,
                                    ByVal cWjfl As String)
        oCtrl = New cj2TexBut

        With CType(oCtrl, cj2TexBut)
            ' The purpose is passed to z_Load as a one-element integer array.
            Dim aXxkPurpose(0) As Integer
            aXxkPurpose(0) = CInt(enXxkPurpose)

            Dim cBmc As String, cTitle1 As String, cTitle2 As String, cTitle3 As String
            Dim cFlag1 As String, cFlag2 As String, nXxkbh As Integer
            Dim nMulu_chg As Integer
            If nNum = 81 Then
                nXxkbh = modXxkCMStripAcce.GetXxkbh(enXxkPurpose)
                cBmc = modXxkCMStripAcce.FindBmc(1, "001,998,", nXxkbh)
                cTitle1 = "学生标识"
                cTitle2 = "学号" : cTitle3 = "姓名" : cFlag1 = "WJ1_C81" : cFlag2 = "WJ1_C82"
                nMulu_chg = 10
                .Name = "_CtrlNewFile81-82"
            Else
                If enXxkPurpose = XxkPurpose.资源库 Then
                    nXxkbh = CInt(oForm_NewFile.wj8RowV("xxkbh"))
                    cBmc = "403"
                    cTitle1 = "考试编号"
                    cTitle2 = "简称" : cTitle3 = "全称" : cFlag1 = "WJ1_C83" : cFlag2 = ""
                    nMulu_chg = 20
                    .Name = "_CtrlNewFile83-84"
                Else
                    nXxkbh = CInt(oForm_NewFile.wj8RowV("xxkbh"))
                    cBmc = "403"
                    cTitle1 = "交费项目"
                    cTitle2 = "简称" : cTitle3 = "全称" : cFlag1 = "WJ1_C83" : cFlag2 = ""
                    nMulu_chg = 20
                    .Name = "_CtrlNewFile83-84"
                End If
            End If

            .z_Load(oForm_NewFile, cTitle1, cTitle2, cTitle3, nXxkbh, cBmc, cFlag1, cFlag2, nMulu_chg, aXxkPurpose, cWjfl)
        End With

    End Sub

    ''' <summary>
    ''' Copies a picker's text into the form's wj1Row as (field, value) pairs. The 81-82 picker
    ''' writes C81 and C82; any other picker writes only C83 from its first box.
    ''' </summary>
    Public Shared Sub z_2TexToWj1Row(ByVal oForm_NewFile As for_NewFile, ByVal oCtrl As Windows.Forms.Control)

        Dim cWj1bCn(,) As String
        With CType(oCtrl, cj2TexBut)
            cWj1bCn = New String(1, 1) {} '查，改
            If .Name = "_CtrlNewFile81-82" Then
                cWj1bCn(0, 0) = "WJ1_C81" : cWj1bCn(1, 0) = "WJ1_C82"
                cWj1bCn(0, 1) = .CjTextBox1.Text.Trim
                cWj1bCn(1, 1) = .CjTextBox2.Text.Trim
            Else
                ' The 2×2 array is replaced by a 1×2 one, so the loop below runs once.
                cWj1bCn = New String(0, 1) {}
                cWj1bCn(0, 0) = "WJ1_C83"
                cWj1bCn(0, 1) = .CjTextBox1.Text.Trim
            End If

        End With
        Dim oTb1 As DataTable = oForm_NewFile.wj1Row.Table

        Dim oCom1 As DataColumn, nInd1 As Integer

        For nInd1 = 0 To cWj1bCn.GetLength(0) - 1 Step 1
            ' A missing field column is added to the row's table as a String column before
            ' writing, so the assignment does not fail on tables lacking it.
            If oTb1.Columns.Contains(cWj1bCn(nInd1, 0)) = False Then
                oCom1 = New DataColumn(cWj1bCn(nInd1, 0), GetType(System.String))
                oTb1.Columns.Add(oCom1)
            End If
            oForm_NewFile.wj1Row.Item(cWj1bCn(nInd1, 0)) = cWj1bCn(nInd1, 1)

        Next

    End Sub


    ''' <summary>
    ''' Inserts one 903 row per name in aDymc, pairing each name with the value at the same index of
    ''' aDyVal. It returns "" when there are no names, an error message when the server time is
    ''' unavailable, and otherwise the result of Wj1AddFromTb.
    ''' </summary>
    Public Shared Function z_AddTb_903(ByVal oWj8RowV As DataRowView, ByVal cBmc_p As String, ByVal cRqsj_p As String, ByVal aDymc() As String, ByVal aDyVal() As Double) As String

        If aDymc Is Nothing OrElse aDymc.Length <= 0 Then Return ""

        Dim cOut As String = ""
        Dim cSql1 As String, oTb1 As DataTable, cBmc As String, nUn1 As Long, dateNow As DateTime
        Dim oWj1Row As DataRow, nInd1 As Integer

        Dim cDateNow As String = CStr(claDatumBusi.GetServPara(oWj8RowV("xxklj").ToString.Trim, ServerPara.服务器时间))
        ' The server time is fetched first so that row times follow the data source's clock; a
        ' Nothing result is reported as a probable network failure.
        If cDateNow Is Nothing Then Return "mod_NewFile_st.z_AddTb_903 有误：可能是数据源网络不通！"
        dateNow = CDate(cDateNow)

        ' The always-false condition loads only the Wj1_903 schema, giving an empty table to fill.
        cBmc = "Wj1_903" : cSql1 = "Select * From " & cBmc & " Where 1=2"
        oTb1 = claDatumBusi.GetXxkTable(cBmc, oWj8RowV, cSql1)

        nUn1 = namEnvironment.UniqueLong()

        For nInd1 = 0 To aDymc.Length - 1
            oWj1Row = Wj1NewRow(oTb1, "")
            oWj1Row("bmc") = "903"
            oWj1Row("bmc_p") = cBmc_p
            oWj1Row("rqsj_p") = cRqsj_p
            oWj1Row("WJ1_C01") = aDymc(nInd1)
            oWj1Row("WJ1_I02") = aDyVal(nInd1)
            ' One base value from UniqueLong is offset by the row index, so rows 0, 1 and 2 get
            ' keys from base, base+1 and base+2.
            oWj1Row("rqsj") = UniqueStr2(nUn1 + nInd1)
            ' Modification times are spaced one millisecond apart from the server time, which
            ' preserves the order of the input arrays.
            oWj1Row("wj1mtime") = (dateNow.AddMilliseconds(nInd1))
        Next
        oTb1.AcceptChanges()
        cOut = claDatumBusi.Wj1AddFromTb(oWj8RowV, oTb1, Nothing)

        Return cOut
    End Function
End Class
