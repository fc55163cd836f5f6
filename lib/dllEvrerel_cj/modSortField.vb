'排序字段 (bpxzd) 的写法: "字段名_ASC" 或 "字段名_DESC", 多个以 "," 分隔
Imports System.ComponentModel

Public Module modSortField

    ''' <summary>一个排序字段</summary>
    Public Structure struGridSort
        Public cColName As String
        Public nSortDirection As ListSortDirection
    End Structure

    ''' <summary>字段与顺序 -> bpxzd</summary>
    Public Function SortToBpxzd(ByVal cColName As String, ByVal nOrder As SortOrder) As String
        ' A Nothing or blank name returns "" instead of a bare suffix. Otherwise the trimmed name
        ' gets "_DESC" for Descending and "_ASC" for anything else, including None, so " wjmc "
        ' with Descending gives "wjmc_DESC".
        If cColName Is Nothing OrElse cColName.Trim = "" Then Return ""
        Return cColName.Trim & If(nOrder = SortOrder.Descending, "_DESC", "_ASC")
    End Function

    ''' <summary>bpxzd 的第一个字段 -> struGridSort (无字段时 cColName 为 "")</summary>
    Public Function BpxzdToSort(ByVal cBpxzd As String) As struGridSort
        Dim oSort As New struGridSort
        oSort.cColName = ""
        oSort.nSortDirection = ListSortDirection.Ascending
        If cBpxzd Is Nothing OrElse cBpxzd.Trim = "" Then Return oSort
        ' Only the first comma-separated entry is read, so "a_DESC,b_ASC" gives name "a" with
        ' Descending and the later entries are ignored.
        Dim cFirst As String = cBpxzd.Split(","c)(0).Trim
        ' Suffixes match without regard to case, so "wjmc_desc" is also Descending. Each branch
        ' cuts exactly its own suffix length: 5 for "_DESC", 4 for "_DES" and "_ASC".
        If cFirst.EndsWith("_DESC", StringComparison.OrdinalIgnoreCase) Then
            oSort.cColName = cFirst.Substring(0, cFirst.Length - 5)
            oSort.nSortDirection = ListSortDirection.Descending
        ElseIf cFirst.EndsWith("_DES", StringComparison.OrdinalIgnoreCase) Then      '成绩报表写为 "WJ1_I81_DES"
            oSort.cColName = cFirst.Substring(0, cFirst.Length - 4)
            oSort.nSortDirection = ListSortDirection.Descending
        ElseIf cFirst.EndsWith("_ASC", StringComparison.OrdinalIgnoreCase) Then
            oSort.cColName = cFirst.Substring(0, cFirst.Length - 4)
        Else
            ' An entry with no recognised suffix is taken whole as the name, and the direction
            ' stays Ascending.
            oSort.cColName = cFirst
        End If
        Return oSort
    End Function

    ''' <summary>DataView.Sort ("a ASC, [b] DESC") -> bpxzd ("a_ASC,b_DESC")</summary>
    Public Function DvSortToBpxzd(ByVal cDvSort As String) As String
        If cDvSort Is Nothing OrElse cDvSort.Trim = "" Then Return ""
        Dim aItems As New List(Of String)
        ' Empty entries from stray commas are skipped. The direction is recognised only when it
        ' follows a space, and an entry with no direction counts as ascending.
        For Each cItem As String In cDvSort.Split(","c)
            Dim cPart As String = cItem.Trim
            If cPart = "" Then Continue For
            Dim nOrder As SortOrder = SortOrder.Ascending
            If cPart.EndsWith(" DESC", StringComparison.OrdinalIgnoreCase) Then
                nOrder = SortOrder.Descending
                cPart = cPart.Substring(0, cPart.Length - 5)
            ElseIf cPart.EndsWith(" ASC", StringComparison.OrdinalIgnoreCase) Then
                cPart = cPart.Substring(0, cPart.Length - 4)
            End If
            ' Surrounding brackets are stripped before the name is converted, so "[b] DESC"
            ' becomes "b_DESC".
            aItems.Add(SortToBpxzd(cPart.Trim.TrimStart("["c).TrimEnd("]"c), nOrder))
        Next
        Return String.Join(",", aItems.ToArray)
    End Function
End Module
