' Reads and reshapes data tied to bmc-keyed tables, chiefly Wj1_403 and Wj1_903. z_ChangeWj1bV_ks
' resizes the WJ1_ITmp_ rows of a view to the rows of a Wj1_903 result, such as one from
' z_GetWj1_903 or z_GetWj1_903_2. The other methods build SQL by concatenation with single quotes
' doubled and run it through claDatumBusi. z_BmcToBxm and z_BxmToBmc map between bmc and bxm
' through the Wj5 view for the row's xxkbh.
Imports System.Data
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums

Public Class claDatumBus_st
    ''' <summary>
    ''' Makes the number of WJ1_ITmp_ rows equal the row count of oTable_903 and names them from its
    ''' WJ1_C01 column. With nFlag 0 the view's own table is edited and the same view is returned.
    ''' Any other value edits a copy and returns claDatumBusi.CreaTbView over it.
    ''' </summary>
    Public Shared Function z_ChangeWj1bV_ks(ByVal oWj8RowV As DataRowView, _
            ByVal oTable_903 As DataTable, ByVal oWj1bView As DataView, _
            ByVal nFlag As Integer) As DataView
        Dim oWj1bTable As DataTable
        If nFlag = 0 Then
            oWj1bTable = oWj1bView.Table
        Else
            oWj1bTable = oWj1bView.Table.Copy
        End If
        ' Commits first so every row is Unchanged. Delete then only marks rows and leaves them in
        ' Rows while the For Each loops below run; a row still in the Added state would be removed
        ' at once and break the enumeration. With nFlag 0 this also commits the caller's pending
        ' edits.
        oWj1bTable.AcceptChanges()

        Dim cZd As String, oRow As DataRow
        ' With no 903 rows, every placeholder row is deleted and the renumbering below is skipped.
        If oTable_903 Is Nothing OrElse oTable_903.Rows.Count <= 0 Then
            For Each oRow In oWj1bTable.Rows
                cZd = oRow("sx_zd").Trim
                If cZd.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                    oRow.Delete()
                End If
            Next oRow
            GoTo label_1
        End If

        Dim aRows() As DataRow, oRow3 As DataRow
        ' The WJ1_I81 row is the anchor: its sx_sx is the base position, and it is the template
        ' for new rows. It must exist, because aRows(0) is read without a check.
        aRows = oWj1bTable.Select("sx_zd='WJ1_I81'")
        oRow3 = aRows(0)

        Dim dSx As Double, nDpCount%, nIndex%
        dSx = oRow3("sx_sx")
        nDpCount = oTable_903.Rows.Count
        nIndex = -1
        Dim cIndex As String, oRow2 As DataRow
        ' Placeholders whose suffix exceeds the 903 row count are deleted. The rest take WJ1_C01
        ' names in table row order, not by suffix. Other rows past the anchor move down by
        ' nDpCount. Example: with 3 rows in 903, anchor sx_sx 10, and rows ITmp_1 and ITmp_5,
        ' ITmp_1 gets the first name and ITmp_5 is deleted. A row at 11 moves to 14, and the block
        ' below adds ITmp_2 at 12 and ITmp_3 at 13.
        For Each oRow2 In oWj1bTable.Rows
            cZd = oRow2("sx_zd").Trim
            If cZd.StartsWith("WJ1_ITmp_", StringComparison.CurrentCultureIgnoreCase) Then
                cIndex = cZd.Substring("WJ1_ITmp_".Length)
                ' Val reads the leading number of the suffix, so a suffix without digits counts as
                ' 0 and the row is kept.
                If Val(cIndex) > nDpCount Then
                    oRow2.Delete()
                Else
                    nIndex += 1
                    oRow2("sx_mc") = oTable_903.Rows(nIndex).Item("WJ1_C01")
                End If
            Else
                If oRow2("sx_sx") > dSx Then
                    oRow2("sx_sx") += nDpCount
                End If
            End If
        Next oRow2
        ' Adds rows for the 903 entries not yet covered. Each is copied from the anchor row, then
        ' gets suffix k1+1, position dSx+k1+1 and an empty uniquekey.
        If nIndex < nDpCount - 1 Then
            Dim k1 As Integer, oRow4 As DataRow
            For k1 = nIndex + 1 To nDpCount - 1
                oRow4 = oWj1bTable.NewRow
                DataBase.RowDataCopy(oRow4, oRow3, "")
                oRow4("sx_mc") = oTable_903.Rows(k1).Item("WJ1_C01")
                oRow4("sx_zd") = "WJ1_ITmp_" & CStr(k1 + 1)
                oRow4("sx_sx") = dSx + k1 + 1
                oRow4("uniquekey") = ""
                oWj1bTable.Rows.Add(oRow4)
            Next
        End If

label_1:
        ' Removes the rows marked Deleted and commits the renames, shifts and additions.
        oWj1bTable.AcceptChanges()

        If nFlag = 0 Then
            Return oWj1bView
        Else
            Return claDatumBusi.CreaTbView(oWj1bTable, "sx_sx")
        End If
    End Function

    ''' <summary>
    ''' Single quotes are doubled so that values containing them stay inside the SQL string literal.
    ''' </summary>
    Public Shared Function z_GetWj1_903(ByVal oWj8RowV As DataRowView, _
            ByVal cBmc_p As String, ByVal cRqsj_p As String) As DataTable
        Dim cTable As String, cCommand As String
        cTable = "Wj1_903"
        cCommand = "Select " & "WJ1_C01, WJ1_I02" & _
                " From " & cTable & _
                " Where rqsj_p='" & Replace(cRqsj_p, "'", "''") & "'" & _
                " AND bmc_p='" & Replace(cBmc_p, "'", "''") & "'"
        Return claDatumBusi.GetXxkTable(cTable, oWj8RowV, cCommand)
    End Function

    ''' <summary>
    ''' Same columns as z_GetWj1_903, but the Wj1_903 rows are reached through Wj1_403 rows whose
    ''' WJ1_C83 and WJ1_C84 match, joined on rqsj and bmc.
    ''' </summary>
    Public Shared Function z_GetWj1_903_2(ByVal oWj8RowV As DataRowView, _
            ByVal cKsbh As String, ByVal cKskm As String) As DataTable
        Dim cCommand As String
        Dim cTable403, cTable903 As String
        cTable403 = "Wj1_403"
        cTable903 = "Wj1_903"
        cCommand = "Select " & "b.WJ1_C01, b.WJ1_I02" & _
                " From " & cTable403 & " As a" & _
                " Inner Join " & cTable903 & " As b" & _
                " On a.rqsj=b.rqsj_p AND a.bmc=b.bmc_p" & _
                " Where a.WJ1_C83='" & Replace(cKsbh, "'", "''") & "'" & _
                " AND a.WJ1_C84='" & Replace(cKskm, "'", "''") & "'"
        Return claDatumBusi.GetXxkTable(cTable903, oWj8RowV, cCommand)
    End Function

    ''' <summary>
    ''' WJ1_C84 is matched against the bxm mapped from cKmBmc, not against cKmBmc itself. Returns
    ''' the first matching Wj1_403 row, or Nothing when cKmBmc is Nothing or no row matches.
    ''' </summary>
    Public Shared Function z_GetKsxm_fsdj(ByVal oWj8RowV As DataRowView, _
            ByVal cKmBmc As String, ByVal cKsbh As String) As DataRow
        Dim cBxm As String = z_BmcToBxm(oWj8RowV, cKmBmc)
        If cKmBmc Is Nothing Then
            Return Nothing
        End If
        Dim cCommand As String
        Dim cZd As String
        cZd = "WJ1_I81, WJ1_I03, WJ1_I04, WJ1_I05, WJ1_I06"
        Dim cTable As String
        cTable = "Wj1_403"
        cCommand = "Select " & cZd & _
                " From " & cTable & _
                " Where WJ1_C83='" & Replace(cKsbh, "'", "''") & _
                "' AND WJ1_C84='" & Replace(cBxm, "'", "''") & "'"
        Dim oTable As DataTable
        oTable = claDatumBusi.GetXxkTable("cTb1", oWj8RowV, cCommand)
        If oTable Is Nothing OrElse oTable.Rows.Count <= 0 Then
            Return Nothing
        End If
        Return oTable.Rows(0)
    End Function

    Public Shared Function z_BmcToBxm(ByVal oWj8RowV As DataRowView, _
            ByVal cBmc As String) As String
        If cBmc Is Nothing OrElse cBmc = "" Then
            Return Nothing
        End If

        Dim oWj5View As DataView
        oWj5View = GetWj5View(oWj8RowV("xxkbh"))
        If oWj5View Is Nothing OrElse oWj5View.Count <= 0 Then
            Return Nothing
        End If

        Dim aRows() As DataRow
        ' Table.Select searches every row of the underlying table, not only the rows the Wj5
        ' view's filter shows. Only the first match is used.
        aRows = oWj5View.Table.Select("bmc='" & Replace(cBmc, "'", "''") & "'")
        If aRows Is Nothing OrElse aRows.Length <= 0 Then
            Return Nothing
        End If
        Return aRows(0).Item("bxm").ToString.Trim
    End Function

    Public Shared Function z_BxmToBmc(ByVal oWj8RowV As DataRowView, _
            ByVal cBxm As String) As String
        ' Unlike z_BmcToBxm, an empty string is not rejected here and goes into the filter.
        If cBxm Is Nothing Then
            Return Nothing
        End If

        Dim oWj5View As DataView
        oWj5View = GetWj5View(oWj8RowV("xxkbh"))
        If oWj5View Is Nothing OrElse oWj5View.Count <= 0 Then
            Return Nothing
        End If

        Dim aRows() As DataRow
        aRows = oWj5View.Table.Select("bxm='" & Replace(cBxm, "'", "''") & "'")
        If aRows Is Nothing OrElse aRows.Length <= 0 Then
            Return Nothing
        End If
        Return aRows(0).Item("bmc").ToString.Trim
    End Function

    ''' <summary>
    ''' For the given cKsbh, collects the bxm and bmc of each Wj5 entry whose Wj1_&lt;bmc&gt; table
    ''' has a row with that WJ1_C83. Results are written from index 0 with ReDim Preserve, so the
    ''' arrays should come in as Nothing. On early return, or when nothing matches, they are left as
    ''' passed.
    ''' </summary>
    Public Shared Sub z_GetKskmArr(ByVal oWj8RowV As DataRowView, _
            ByVal cKsbh As String, ByRef aKmBXm() As String, _
            ByRef aKmBmc() As String)
        If cKsbh Is Nothing OrElse cKsbh = "" Then Return
        Dim oWj5View As DataView
        oWj5View = GetWj5View(oWj8RowV("xxkbh"))
        If oWj5View Is Nothing OrElse oWj5View.Count <= 0 Then Return

        Dim nLen As Integer = 0
        Dim oRowV As DataRowView
        Dim cBmc As String, cTableName As String
        Dim cCommand As String, r0 As String
        For Each oRowV In oWj5View
            cBmc = oRowV("bmc").ToString.Trim
            ' Skips 001, 403 and any bmc whose Val is above 900, such as 903. A bmc with no
            ' leading digits gives Val 0 and is still queried.
            If cBmc = "001" OrElse cBmc = "403" OrElse Val(cBmc) > 900 Then
                Continue For
            End If
            cTableName = "Wj1_" & cBmc
            cCommand = "Select rqsj From " & cTableName & _
                    " Where WJ1_C83='" & Replace(cKsbh, "'", "''") & "'"
            r0 = claDatumBusi.GetXmTbScalar(oWj8RowV, cCommand)
            ' An empty or missing rqsj means this table has no row for cKsbh, so the entry is left
            ' out.
            If r0 Is Nothing OrElse r0 = "" Then
                Continue For
            End If
            ReDim Preserve aKmBXm(nLen), _
                    aKmBmc(nLen)
            aKmBXm(nLen) = oRowV("bxm").ToString.Trim
            aKmBmc(nLen) = cBmc
            nLen += 1
        Next oRowV
    End Sub

    ''' <summary>
    ''' Returns an empty table with one String column, wjfl.
    ''' </summary>
    Public Shared Function z_Wj1BaseTable() As DataTable
        Dim oTable As New DataTable
        Dim oCol As DataColumn
        oCol = New DataColumn("wjfl", GetType(String))
        oTable.Columns.Add(oCol)
        Return oTable
    End Function
End Class
