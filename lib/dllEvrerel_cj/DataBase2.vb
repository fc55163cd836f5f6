'属性表 (wj1b) 结构的构造
Public Module DataBase2
    ''' <summary>空的 wj1b 结构表 (栏目定义: 字段 sx_zd、名称 sx_mc、长度 sx_cd、宽度 sx_kd、顺序 sx_sx ...)</summary>
    Public Function z_CreaWj1bTable() As DataTable
        Dim oTable As New DataTable("wj1b")
        oTable.Columns.Add("bmc", GetType(String))
        oTable.Columns.Add("sx_zd", GetType(String))
        oTable.Columns.Add("sx_mc", GetType(String))
        oTable.Columns.Add("sx_cd", GetType(Integer))
        oTable.Columns.Add("sx_kd", GetType(Integer))
        oTable.Columns.Add("sx_sx", GetType(Integer))
        oTable.Columns.Add("sx_bz", GetType(String))
        oTable.Columns.Add("sx_tp", GetType(String))
        oTable.Columns.Add("uniquekey", GetType(String))
        Return oTable
    End Function
End Module
