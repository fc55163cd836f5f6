' Builds an exam ranking-change report and exports it to Excel. It queries one subject's scores,
' or the sum of several subjects, for a chosen set of exam numbers, and pivots them into one row
' per WJ1_C81 value with one WJ1_I_n column per exam. z_OutExce_3 drives the chain: z_GetSxZdmc3
' fixes the column layout, and z_GetWj1View3 calls z_CreaTbView3, which uses z_GetSqlComm3_1 or
' z_GetSqlComm3_2. z_GetWj1View3 then merges ranking rows, applies row limits and adds the
' first-to-last difference from z_Minus3. The button handlers below fill the shared fields
' za_Ksbh3, za_TjSele3, za_TjItems3, za_HzkmBmc3 and za_SxZdmc_tmp3, which must be set before
' export.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Public Class forXlsRepo_xs
    Inherits dllEvrerel_cj2.for_Mod1

#Region "键./字段"

	'等待信息窗口
	'学校信息行记录.试卷库表
	'条件选择后.Wj1b文件分类
	'参加的科目编名矩阵
	'统计项目矩阵
	'文件分类菜单条
	'没有菜单的发布
	'节点菜单.班级名称字段
	'数据视图.Wj1b表
	'班级排名.数据视图.Wj1b表
	'班级排名.数据视图.Wj1d表
	'班级排名.输出栏目.字段数组
	'班级排名.考试编号数组
	'班级排名.参加统计的科目名称数组
	'班级排名.选择的统计项目

#End Region
#Region "属性"

#End Region


	'功能:获取效果输出.字段数组.等
	Private Function z_GetSxZdmc3(ByVal oWj1bView As System.Data.DataView, ByVal aZdmc_cur() As String, ByVal aKsbh() As String) As String(,)
		' Returns one row per output column holding the sx_mc title, the field name and the sx_cd
		' value: first the selected fields, then one WJ1_I_n column per exam titled by its exam
		' number, then the difference column when za_TjSele3(2) is set. Example: 2 found fields, 3
		' exams and the difference give 6 rows, with the fields at 0–1, WJ1_I_0..WJ1_I_2 at 2–4
		' and the difference at 5.
		Dim aTmp() As String = Nothing
		Dim aSxmc() As String = Nothing
		Dim aSxcd() As String = Nothing
		Dim aSx(,) As String = Nothing
		Dim nIndx As Integer
		Dim i, nLen, nFind, nItem As Integer

		Dim aRows() As System.Data.DataRow
		Dim cSql, cZdmc As String
		Dim j, nRows As Integer

		If Not aZdmc_cur Is Nothing AndAlso _
			aZdmc_cur.Length > 0 Then
			nIndx = -1

			nRows = aZdmc_cur.Length
			For j = 0 To nRows - 1
				cZdmc = aZdmc_cur(j)
				cSql = "sx_zd='" & cZdmc & "'"
				' A field with no matching sx_zd row is skipped, so aSxmc can be shorter than
				' aZdmc_cur, or stay Nothing if nothing matches.
				aRows = oWj1bView.Table.Select(cSql)
				If Not aRows Is Nothing AndAlso aRows.Length > 0 Then
					nIndx = nIndx + 1
					ReDim Preserve aSxmc(nIndx)
					ReDim Preserve aTmp(nIndx)
					ReDim Preserve aSxcd(nIndx)
					aSxmc(nIndx) = aRows(0).Item("sx_mc").Trim()
					aTmp(nIndx) = aRows(0).Item("sx_zd").Trim()
					aSxcd(nIndx) = aRows(0).Item("sx_cd").ToString()
				End If
			Next

		End If
		nFind = 0
		If Not aSxmc Is Nothing AndAlso aSxmc.Length > 0 Then
			nFind = nFind + aSxmc.Length
		End If
		' With no exam numbers there are no score columns to lay out, so the caller gets Nothing.
		If Not aKsbh Is Nothing AndAlso aKsbh.Length > 0 Then
			nFind = nFind + aKsbh.Length
		Else
			Return Nothing
		End If

		If za_TjSele3(2) Then
			nFind = nFind + 1
		End If
		ReDim aSx(nFind - 1, 2)

		nLen = nFind - 1
		nItem = -1
		For i = 0 To nLen

			If Not aSxmc Is Nothing AndAlso aSxmc.Length > 0 AndAlso _
				i <= aSxmc.Length - 1 Then
				aSx(i, 0) = aSxmc(i)
                aSx(i, 1) = aTmp(i)
                aSx(i, 2) = aSxcd(i)

			Else
				nItem = nItem + 1
				aSx(i, 0) = aKsbh(nItem)
				aSx(i, 1) = "WJ1_I_" & nItem.ToString()
				aSx(i, 2) = "1"
				' Leaving after the last exam keeps the final slot free for the difference column
				' written below.
				If nItem = aKsbh.Length - 1 Then Exit For
			End If
		Next
		If za_TjSele3(2) Then
			aSx(nFind - 1, 0) = za_TjItems3(2, 0)
            aSx(nFind - 1, 1) = za_TjItems3(2, 1)
            aSx(nFind - 1, 2) = "1"
		End If

		Return aSx
	End Function

	'功能:获取班级排名.数据视图.Wj1b表
	'以输出栏目的字段,筛选列
	'参数:cWjfl文件分类名称
    Private Function z_GetWj1View3(ByVal cWjfl As String, ByVal aSxZdmc(,) As String) As System.Data.DataView
		' Turns the pivoted score view into the report view by adding ranking data, a row limit,
		' class names and the difference column.
		Dim bFile As Boolean
		Dim bYbm As Boolean
		Dim cWjfl1 As String
		Dim oBjView As System.Data.DataView
		Dim oView As System.Data.DataView
		Dim oXsView As System.Data.DataView
		Dim oTable As System.Data.DataTable
		Dim aRows() As System.Data.DataRow
		Dim cNoRepl As String
		Dim nLen As Integer
		Dim nCount As Integer

		Dim bCFlmc As Boolean
		Dim oNewRow As System.Data.DataRow
		Dim oRowV As System.Data.DataView

		bFile = za_TjSele3(0)
		' When za_TjSele3(0) is set and the category has at least two characters, cWjfl1 becomes
		' empty. The query then runs with an empty category, its result becomes oXsView, and the
		' class view is cut from it with the original cWjfl.
		If bFile AndAlso cWjfl.Length >= 2 Then
            cWjfl1 = cWjfl.Substring(0, 0)
        Else
            cWjfl1 = cWjfl
		End If

		oView = z_CreaTbView3(cWjfl1, aSxZdmc)
		If oView Is Nothing OrElse oView.Count <= 0 Then
			Return Nothing
		End If
		' In one-row mode with no statistic item selected, ranking and difference work is skipped
		' entirely.
		If radBtRowOne3.Checked AndAlso _
			Array.IndexOf(za_TjSele3, True) < 0 Then
			Return z_GetXsslView(aSxZdmc, oView)
		End If

		If cWjfl1.Length = 0 Then
			oXsView = oView
		Else
			oXsView = Nothing
		End If

		If cWjfl1.Length = 2 Then
			oBjView = oView
		ElseIf cWjfl.Length = 2 AndAlso cWjfl1.Length = 0 Then
			oBjView = z_GetTbView_Bj(oView, cWjfl)
		Else
			oBjView = Nothing
		End If

		oTable = oView.Table.Clone()
		ReDim aRows(za_TjSele3.Length - 1)

		' A two-character cWjfl makes the class view the row source; grade ranking still reads
		' oXsView.
		If cWjfl.Length = 2 Then
			oRowV = oBjView
		Else
			oRowV = oXsView
		End If

		bYbm = oTable.Columns.Contains(za_TjItems3(2, 1))
		' Ascending order is applied only when the row limit (comXssl index 1) and order index 1
		' are both chosen, so the limit below keeps the first rows in that order.
		If comXssl.SelectedIndex = 1 AndAlso comXspx.SelectedIndex = 1 Then
			oRowV.Sort = z_GetSort_asc(oRowV.Sort)
		End If
		bCFlmc = z_AddColum_Out(aSxZdmc, oTable, conZdmc_Bjmc)
		' Comma-terminated list of the source's non-WJ1_I_ columns, handed to RowDataCopy when a
		' ranking row is merged.
		cNoRepl = z_NoReplZdmc3(oRowV.Table)
		nLen = -1
		nCount = 0
		For Each oRowV_cur As DataRowView In oRowV
			nCount = nCount + 1
			If comXssl.SelectedIndex = 1 AndAlso nCount > numXssl.Value Then
				Exit For
			End If
			oNewRow = oTable.NewRow()
			dllEvrerel_cj.DataBase.RowDataCopy(oNewRow, oRowV_cur.Row, "")
			oTable.Rows.Add(oNewRow)
			If bCFlmc Then
				oNewRow(conZdmc_Bjmc) = GetWjflName(zo_FlCMStrip, oRowV_cur("wjfl").Trim())
			End If
			' Only the first selected ranking is merged, so grade ranking wins when both are set.
			' With a ranking merged, z_Minus3 gets flag 1 (first exam minus last); without one,
			' flag 0 (last minus first). Example: WJ1_I_0 = 5 and WJ1_I_1 = 2 give 3 with a
			' ranking and -3 without.
			For i As Integer = 0 To 1
				If za_TjSele3(i) Then
					Dim oDataRow As System.Data.DataRow = Nothing
					Select Case i
						Case 0
							oDataRow = z_GetNewRowSort(oTable, oXsView, oRowV_cur.Row, "年级排名")
						Case 1
							If Not oBjView Is Nothing Then
								oDataRow = z_GetNewRowSort(oTable, oBjView, oRowV_cur.Row, "班级排名")
							Else
                                ' Without a class view, the overload taking the row's wjfl value
                                ' ranks against oXsView.
                                oDataRow = z_GetNewRowSort(oTable, oXsView, oRowV_cur.Row, oRowV_cur("wjfl").Trim(), "班级排名")
							End If

					End Select
					dllEvrerel_cj.DataBase.RowDataCopy(oNewRow, oDataRow, cNoRepl)
					If bYbm Then
						Call z_Minus3(oNewRow, za_Ksbh3.Length, 1)
					End If
					Exit For
				End If
			Next
			If bYbm AndAlso Not za_TjSele3(0) AndAlso Not za_TjSele3(1) Then
				Call z_Minus3(oNewRow, za_Ksbh3.Length, 0)
			End If
			If bCFlmc Then
				oNewRow(conZdmc_Bjmc) = GetWjflName(zo_FlCMStrip, oRowV_cur("wjfl").Trim())
			End If
		Next


		' Sorting the difference column descending puts the largest change first.
		If bYbm Then
			Dim cMemberName As String = Me.za_TjItems3(2, 1)
			Dim cSort As String = "[" & cMemberName & "] DESC"
			Return New System.Data.DataView(oTable, "", cSort, System.Data.DataViewRowState.CurrentRows)
		Else
			Return oTable.DefaultView
		End If
	End Function

	'功能:创建班级排名.考试统计表
	'功能:创建Wj1表视图,要添加的字段.所有的字段
	Private Function z_CreaTbView3(ByVal cWjfl1 As String, ByVal aSxZdmc(,) As String) As System.Data.DataView
		' Runs the score query and pivots its rows, one per key per exam, into one row per key
		' with a WJ1_I_n column per exam.
		Dim cKmBmc As String
		Dim cSqlComm As String
		Dim cName1, cOldc91, cName3, cSort As String
		Dim oTable As System.Data.DataTable
		Dim oTb As System.Data.DataTable
		Dim oNewRow As System.Data.DataRow
		Dim nIndex, nLen As Integer
		Dim aColumns() As String
		Dim oRow As System.Data.DataRow
		Dim cZdmc As String
		Dim bSort As Boolean

		' The entry one past the single subjects in comKskm3 selects the summed-subject query
		' built from za_HzkmBmc3.
		If comKskm3.SelectedIndex = za_Km_Bmc.Length Then
			'参加科目.合计科目
			cSqlComm = z_GetSqlComm3_2(cWjfl1)
		Else
			cKmBmc = za_Km_Bmc(comKskm3.SelectedIndex)
			cSqlComm = z_GetSqlComm3_1(cKmBmc, cWjfl1)
		End If

		cName1 = "Wj1_kmhz"
		oTable = claDatumBusi.GetXxkTable(cName1, zo_Wj8RowV, cSqlComm)
		If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then Return Nothing
		oTb = modXlsRepo.z_CreaWj1Tb(aSxZdmc)
		oNewRow = Nothing
		cOldc91 = ""
		bSort = oTb.Columns.Contains(za_TjItems3(2, 1))

		' Both SQL builders end with Order By WJ1_C81, so a change of key closes the current row;
		' unsorted input would split one key over several rows. Example: (001,K1,80), (001,K2,85),
		' (002,K1,70) give row 001 with WJ1_I_0=80 and WJ1_I_1=85, and row 002 with only
		' WJ1_I_0=70.
		For Each oRow In oTable.Rows
			If cOldc91 <> oRow.Item("WJ1_C81").Trim() Then
				If Not oNewRow Is Nothing Then
					oTb.Rows.Add(oNewRow)
				End If
				oNewRow = oTb.NewRow()
				oNewRow.Item("wjfl") = oRow.Item("wjfl").Trim()
				' Selected output fields are taken from the first row of each group, and only
				' those the query actually returned.
				aColumns = Me.z_GetZdmcArr_sel(za_SxZdmc_tmp3)
				If Not aColumns Is Nothing AndAlso aColumns.Length > 0 Then
					For i As Integer = 0 To aColumns.Length - 1
						cZdmc = aColumns(i)
						If Not oRow.Table.Columns.Contains(cZdmc) Then
							Continue For
						End If
						oNewRow.Item(cZdmc) = oRow.Item(cZdmc).Trim()
					Next
				End If
				cOldc91 = oRow.Item("WJ1_C81").Trim()
			End If
			cName1 = oRow.Item("WJ1_C83").Trim()
			' Exam numbers outside za_Ksbh3 are ignored. An exam missing for a key leaves its cell
			' empty, which z_Minus3 turns into an empty difference.
			nIndex = Array.IndexOf(Me.za_Ksbh3, cName1)
			If nIndex >= 0 Then
				cName3 = "WJ1_I_" & nIndex.ToString()
				oNewRow.Item(cName3) = oRow.Item("WJ1_I81")
			End If
		Next
		' The last group has no following key change, so it is added here.
		If Not oNewRow Is Nothing Then
			oTb.Rows.Add(oNewRow)
		End If


		nLen = oTb.Columns.Count
		' Sorts on the last column, or on the one before it when the difference column exists, so
		' the difference is never the sort key here.
		If bSort Then
			cName1 = oTb.Columns(nLen - 2).ColumnName
		Else
			cName1 = oTb.Columns(nLen - 1).ColumnName
		End If
		cSort = "[" & cName1 & "] DESC"
		Return New System.Data.DataView(oTb, "", cSort, System.Data.DataViewRowState.CurrentRows)
	End Function
	'功能:获取排除"WJ1_I_"开头的字段名称
	Private Function z_NoReplZdmc3(ByVal oTable As System.Data.DataTable) As String
		' Example result: "wjfl,WJ1_C81," with a trailing comma; the WJ1_I_ prefix check ignores
		' case.
		Dim cNoRepl As String = ""
		Dim cAdd As String
		For Each oColumn As System.Data.DataColumn In oTable.Columns
			cAdd = oColumn.ColumnName
			If cAdd.StartsWith("WJ1_I_", System.StringComparison.CurrentCultureIgnoreCase) Then
				Continue For
			End If
			cNoRepl = cNoRepl & cAdd & ","
		Next
		Return cNoRepl

	End Function

	'功能:执行减法
	'参数:oRow oRow新行.相减结果的行
	Private Sub z_Minus3(ByVal oRow As System.Data.DataRow, ByVal nLen As Integer, ByVal nFlag As Integer)
		' Compares the first exam column with the last, where nLen is the exam count. With one
		' exam both names are WJ1_I_0 and the result is 0.
		Dim cName1 As String = "WJ1_I_0"
		Dim cName2 As String = "WJ1_I_" & (nLen - 1).ToString()
		Dim n1, n2 As Integer

        ' A missing value at either end makes the difference DBNull instead of a number.
        If oRow.Item(cName1) Is System.DBNull.Value OrElse oRow.Item(cName2) Is System.DBNull.Value Then
            oRow.Item(za_TjItems3(2, 1)) = System.DBNull.Value
            Return
        End If
        ' Option Strict Off lets the cell values convert implicitly to Integer.
        n1 = oRow.Item(cName1)
        n2 = oRow.Item(cName2)

		If nFlag = 0 Then
            oRow.Item(za_TjItems3(2, 1)) = n2 - n1
        Else
            oRow.Item(za_TjItems3(2, 1)) = n1 - n2
        End If

    End Sub

    '功能:获取条件选择.SqlComm
    '参数:cWjfl1文件分类 
    Private Function z_GetSqlComm3_2(ByVal cWjfl1 As String) As String
		' Builds a query that sums WJ1_I81 across the tables "Wj1_" plus each name in za_HzkmBmc3.
		' The tables are joined on WJ1_C81 and WJ1_C83, so each result row is one key in one exam.
		Dim cSqlComm As String = ""
		Dim i As Integer
		Dim cName15, cTjm, cSelect, cDeriv1, cDeriv2, cComma As String
		Dim cSy, cKsbh, cNotSele, cTbName1 As String
		Dim nChdBj1, nChdBj2 As Integer

		If za_HzkmBmc3 Is Nothing OrElse za_HzkmBmc3.Length <= 0 Then
			Return ""
		End If
		Dim aStr() As String
		Dim cRegCode As String
		aStr = dllCommon_cj.namArrays.StriToArra(za_NoFlFw(1), ",")
		cRegCode = ""
		If Not aStr Is Nothing AndAlso aStr.Length > 0 Then
			cRegCode = dllCommon_cj.namArrays.ArrToStr(aStr, False)
		End If
		' The base filter uses the alias prefix "a." and is reused in both the per-subject count
		' probes and the final WHERE.
		cSqlComm = dllEvrerel_cj.DatumDea_.GetWj1SqlComm_2(cWjfl1, cRegCode, "a.")

        cKsbh = ""
        ' Exam numbers are quoted with embedded single quotes doubled, so O'K becomes 'O''K'.
        For i = 0 To za_Ksbh3.Length - 1
            If cKsbh = "" Then
                cKsbh = "'" & Replace(za_Ksbh3(i), "'", "''") & "'"
            Else
                cKsbh = cKsbh & ",'" & Replace(za_Ksbh3(i), "'", "''") & "'"
            End If
        Next
        If cKsbh <> "" Then
            cSqlComm = cSqlComm & " AND a.WJ1_C83 IN (" & cKsbh & ")"
        End If

		cNotSele = ""
		Dim cName10 As String
		Dim cSqlComm1 As String
		Dim ncount As Integer
		' Each subject table is probed with a count. Subjects with no positive score go into
		' cNotSele and are left out of the sum and the joins, so one empty table cannot empty the
		' inner join.
		For i = 0 To za_HzkmBmc3.Length - 1
			cName15 = za_HzkmBmc3(i)
			cTbName1 = "Wj1_" & cName15
			cSqlComm1 = "Select Count(*) From " & cTbName1 & " AS a Where " & cSqlComm & " AND a.WJ1_I81>0 AND a.WJ1_C81<>''"
			ncount = claDatumBusi.GetXmTbScalar(Me.zo_Wj8RowV, cSqlComm1)
			If ncount <= 0 Then
				cNotSele = cNotSele & cName15 & ","
			End If
		Next i

		'选择字段.总分字段的计算
        Dim cChdBj As Integer  '子查询别名
        cName10 = "" : cComma = ""
        ' Kept subjects get aliases a, b, c… in order. Example: kept X and Y give "a.WJ1_I81 +
        ' b.WJ1_I81", and each alias must have a positive score and a nonempty WJ1_C81.
        cChdBj = Asc("a") - 1
        cComma = " + "
        For i = 0 To Me.za_HzkmBmc3.Length - 1
            If cNotSele = "" OrElse cNotSele.IndexOf(za_HzkmBmc3(i) & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                cChdBj = cChdBj + 1
                cName10 = cName10 & Chr(cChdBj) & ".WJ1_I81" & cComma
                cSqlComm = cSqlComm & " AND " & Chr(cChdBj) & ".WJ1_I81>0"
                cSqlComm = cSqlComm & " AND " & Chr(cChdBj) & ".WJ1_C81<>''"
            End If
        Next i
        If cName10.Length = 0 Then
            Return ""
        End If
        cName10 = cName10.Substring(0, cName10.Length - cComma.Length)
        cChdBj = Asc("a") - 1
        cComma = ", "
        cSelect = "a.WJ1_C83" & cComma
        cSelect = cSelect & "a.WJ1_C81" & cComma
        cSelect = cSelect & "a.WJ1_C82" & cComma
        cSelect = cSelect & cName10 & " AS WJ1_I81"
        cSy = "a.wjfl, " & cSelect
        '.选择字段.场景字段的声明
        cDeriv2 = ""
        cChdBj = Asc("a") - 1
        cComma = " INNER JOIN "
        ' Uses the same skip test as the sum loop so alias letters line up with their tables.
        For i = 0 To Me.za_HzkmBmc3.Length - 1
            If cNotSele = "" OrElse cNotSele.IndexOf(za_HzkmBmc3(i) & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                cChdBj = cChdBj + 1
                cTjm = za_HzkmBmc3(i)
                cDeriv2 = cDeriv2 & "Wj1_" & cTjm & " AS " & Chr(cChdBj) & cComma
            End If
        Next i
        If cDeriv2.Length > 0 Then
            cDeriv2 = cDeriv2.Substring(0, cDeriv2.Length - cComma.Length)
        End If
		'.选择字段的派生表达式
		cDeriv1 = ""
		' ON clauses are built backwards from the last alias. With a, b and c, this gives "a INNER
		' JOIN b INNER JOIN c ON c=b ON b=a" on WJ1_C81 and WJ1_C83. A single kept subject leaves
		' cDeriv1 empty.
		nChdBj1 = cChdBj + 1
		nChdBj2 = nChdBj1 - 1
		cComma = " "
        For i = 0 To Me.za_HzkmBmc3.Length - 1
            If nChdBj2 <= Asc("a") Then Exit For      '只剩一个科目时没有连接条件
            If cNotSele = "" OrElse cNotSele.IndexOf(za_HzkmBmc3(i) & ",", StringComparison.CurrentCultureIgnoreCase) < 0 Then
                nChdBj1 = nChdBj1 - 1
                nChdBj2 = nChdBj2 - 1
                cDeriv1 = cDeriv1 & "ON " & Chr(nChdBj1) & ".WJ1_C81 = " & Chr(nChdBj2) & ".WJ1_C81 AND " & Chr(nChdBj1) & ".WJ1_C83 = " & Chr(nChdBj2) & ".WJ1_C83" & cComma
                If nChdBj2 <= Asc("a") Then
                    Exit For
                End If
            End If
        Next i
		If cDeriv1.Length > 0 Then
			cDeriv1 = cDeriv1.Substring(0, cDeriv1.Length - cComma.Length)
		End If

		cSqlComm = "Select " & cSy & " FROM " & cDeriv2 & " " & cDeriv1 & _
			" Where " & cSqlComm & " Order By WJ1_C81"
		Return cSqlComm
	End Function

	'功能:获取条件选择.SqlComm,选择单科目
	'参数:cBmc1选择科目表名称. cWjfl1条件选择.文件分类
	Private Function z_GetSqlComm3_1(ByVal cBmc1 As String, ByVal cWjfl1 As String) As String
		' Single-subject version: reads one Wj1_ table without aliases and returns the same five
		' columns as the summed query.
		Dim cSqlComm As String = ""
		Dim cSy, cKsbh, cTbName1, cSelect As String
		Dim i As Integer
		Dim aStr() As String
		Dim cRegCode As String
		aStr = dllCommon_cj.namArrays.StriToArra(za_NoFlFw(1), ",")
        cRegCode = ""
        If Not aStr Is Nothing AndAlso aStr.Length > 0 Then
            cRegCode = dllCommon_cj.namArrays.ArrToStr(aStr, False)
        End If

        cSqlComm = dllEvrerel_cj.DatumDea_.GetWj1SqlComm_2(cWjfl1, cRegCode)

		cKsbh = ""
		For i = 0 To za_Ksbh3.Length - 1
			If cKsbh = "" Then
				cKsbh = "'" & Replace(za_Ksbh3(i), "'", "''") & "'"
			Else
				cKsbh = cKsbh & ",'" & Replace(za_Ksbh3(i), "'", "''") & "'"
			End If
		Next
        If cKsbh <> "" Then
            cSqlComm = cSqlComm & " AND WJ1_C83 IN (" & cKsbh & ")"
        End If
        ' These filters match the per-alias filters of the summed query, and the Order By feeds
        ' the grouping in z_CreaTbView3.
        cSqlComm = cSqlComm & " AND WJ1_I81>0"
        cSqlComm = cSqlComm & " AND WJ1_C81<>''"


        cSelect = "WJ1_C83, WJ1_C81, WJ1_C82, WJ1_I81"
		cSy = "wjfl, " & cSelect

		cTbName1 = "Wj1_" & cBmc1
		cSqlComm = "Select " & cSy & " FROM " & cTbName1 & _
			" Where " & cSqlComm & " Order By WJ1_C81"

		Return cSqlComm
	End Function

	'功能:输出考试统计表到excel文件.进行检测
	Private Function z_OutExce_3() As Integer
		' With no exam range chosen, the user is prompted and 0 is returned before anything is
		' built.
		If za_Ksbh3 Is Nothing Then
			MessageBox.Show("没有选择‘考试范围’！", "提示", _
				System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
			Return 0
		End If

		Dim aColumnsNo() As String
		Dim aSxZdmc(,) As String
        ' Selections are read before the wait window appears; the window is hidden once the view
        ' is built.
        Dim oRowV4 As Data.DataRowView = Me.z_GetWj1dRowV( _
            CombYbmc3.SelectedIndex, zo_Wj1dView3)
        aColumnsNo = Me.z_GetZdmcArr_sel(za_SxZdmc_tmp3)
        aSxZdmc = Me.z_GetSxZdmc3(zo_Wj1bView3, aColumnsNo, za_Ksbh3)
		Dim cWjfl, cSheet As String
		'显示等待信息窗口
        dllEvrerel_cj.modNoWaitMess.ShowMess("正在进行数据统计 ... ", zo_WaitMess)
        cWjfl = zc_Wjfl

        '统计表视图
		Dim oView As System.Data.DataView
        oView = Me.z_GetWj1View3(cWjfl, aSxZdmc)
        dllEvrerel_cj.modNoWaitMess.NoShow(zo_WaitMess)

		' The sheet name follows the same precedence as the merge: grade ranking, then class,
		' otherwise exam ranking, prefixed with the combo text and subject text.
		If Me.za_TjSele3(0) Then
			cSheet = "年级排名"
		ElseIf Me.za_TjSele3(1) Then
			cSheet = "班级排名"
		Else
			cSheet = "考试排名"
		End If
		cSheet = CjCombCMStrip1.CjComboBox1.Text & "——" & comKskm3.Text & "——" & cSheet & "表"

        Return z_OutExcel(oRowV4, oView, aSxZdmc, cSheet, za_TjItems3, za_TjSele3, Me.radBtRowMul3)

    End Function

#Region "界面通用"

	

	Private Sub CombYbmc3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombYbmc3.SelectedIndexChanged
		' An index of -1 comes from a cleared selection and is ignored.
		If CombYbmc3.SelectedIndex < 0 Then
			Exit Sub
		End If
		If Not CombYbmc3.Enabled Then
			CombYbmc3.Enabled = True
		End If
        Me.z_YbmcChange( _
                    zo_Wj1dView3, CombYbmc3, _
                    comKskm3, _
                    za_TjSele3)
    End Sub

    '功能: 执行选择考试编号(班级排名)
    '参数: texKsbhSele 包含考试编号的文本框
    Private Sub butKsbhSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKsbhSele3.Click
        z_KsbhSele(Me.texKsbhSele3)
    End Sub
    '功能:事件butSxSele3_Click 选择输出效果的字段
    Private Sub butSxSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSxSele3.Click
        Me.z_SxmcSele(Me.za_SxZdmc_tmp3, Me.zo_Wj1bView3, Me.texSxmcSele3)
    End Sub

    '功能: 参加科目.index改变为自动判断合计科目
    Private Sub comKskm3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comKskm3.SelectedIndexChanged
        Dim nIndex As Integer
        nIndex = comKskm3.SelectedIndex
        If nIndex < 0 Then Exit Sub
        ' The last entry is the summed-subject choice, so the panel for picking its subjects is
        ' shown only there.
        If nIndex >= comKskm3.Items.Count - 1 Then
            panKmSele3.Visible = True
        Else
            panKmSele3.Visible = False
        End If
    End Sub

    '功能: 执行合计科目(班级排名)
    Private Sub butKmSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butKmSele3.Click
        Dim oRes As DialogResult
        Dim [oF] As forHzkm
        ' The dialog starts from the current list; only OK replaces za_HzkmBmc3 and refreshes the
        ' summary text.
        [oF] = New forHzkm(Me.za_Km_BXm, Me.za_Km_Bmc, Me.za_HzkmBmc3)
        oRes = [oF].ShowDialog()
        If oRes = DialogResult.OK Then
            Me.za_HzkmBmc3 = [oF].z_GetHzkmBmc()
            Me.texKmSele3.Text = Me.z_GetHzkm_jh( _
                    Me.za_HzkmBmc3, Me.za_Km_BXm, Me.za_Km_Bmc)
        End If

    End Sub
    '功能: 执行按钮"选择统计项目"事件(班级排名)
	'参数: texTjSele 包含选择统计项目的文本框
    Private Sub butTjSele3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTjSele3.Click
        Me.z_TjItemsSele(Me.za_TjItems3, Me.za_TjSele3, texTjSele3)
    End Sub

    '功能: 执行"设置‘班次名称’菜单条"
    Private Sub butYbEdit3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butYbEdit3.Click
        Me.z_YbEnable(CombYbmc3)
        ' The menu opens one pixel right of and below the cursor.
        Me.zo_YbSetStrip.Show(New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X + 1, _
            System.Windows.Forms.Cursor.Position.Y + 1))
        Me.zo_YbSetStrip.Focus()
    End Sub


#End Region

End Class
