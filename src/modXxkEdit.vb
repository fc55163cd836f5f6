'信息库登记（JL.sdf 的 wj8 表）的编辑
Imports dllEvrerel_cj
Imports dllEvrerel_cj2

Public Module modXxkEdit

    ''' <summary>新信息库的编号：wj8 中最大的 xxkbh 加 1</summary>
    Public Function z_GetNewXxkbh() As Integer
        ' This is the largest number saved in the database table.
        Dim oMax As Object = claDatumBusi.GetJlScalar("Select Max(xxkbh) From wj8")
        Dim nMax As Integer = 0
        If oMax IsNot Nothing AndAlso oMax IsNot DBNull.Value Then nMax = CInt(oMax)
        ' Rows already loaded in shaWJ8_v are also counted, so the result exceeds both. For
        ' example, a database maximum of 7 with a loaded row of 9 gives 10; no rows anywhere gives
        ' 1.
        If modGloba2.shaWJ8_v IsNot Nothing Then
            For Each oRowV As DataRowView In modGloba2.shaWJ8_v
                nMax = Math.Max(nMax, CInt(oRowV("xxkbh")))
            Next
        End If
        Return nMax + 1
    End Function

    ''' <summary>
    ''' 新的 wj8 行（未加入表中）：编号 nXxkbh、名称 cXxkmc、路径 cXxklj，其余为缺省值
    ''' （自动连接，排在最后，数据库类型由路径确定）。
    ''' </summary>
    Public Function NewWj8Row(ByVal nXxkbh As Integer, ByVal cXxkmc As String, ByVal cXxklj As String) As DataRow
        Dim oTable As DataTable
        If modGloba2.shaWJ8_v IsNot Nothing Then
            ' The loaded table supplies the schema. NewRow does not add the row to the table.
            oTable = modGloba2.shaWJ8_v.Table
        Else
            ' "Where 1=2" returns no rows, so only the schema is read.
            oTable = claDatumBusi.GetJlTable("wj8", "Select * From wj8 Where 1=2")
        End If
        Dim oRow As DataRow = oTable.NewRow()
        Dim aDefault(,) As Object = {{"xxkbh", nXxkbh}, {"xxkmc", cXxkmc}, {"xxklj", cXxklj}, {"bfklj", ""}, _
                                     {"xxksx", oTable.Rows.Count + 1}, {"YhName", ""}, {"AccessMm", ""}, _
                                     {"ConnState_n", 0}, {"PageRecNu_n", 0}, _
                                     {"DaType_n", CInt(modEvrerelJudge.GetSjkType(cXxklj))}}
        For i As Integer = 0 To aDefault.GetUpperBound(0)
            ' Only defaults whose column exists in the table are set.
            If oTable.Columns.Contains(CStr(aDefault(i, 0))) Then oRow(CStr(aDefault(i, 0))) = aDefault(i, 1)
        Next
        Return oRow
    End Function
End Module
