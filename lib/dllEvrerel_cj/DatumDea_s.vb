'SQL Server Compact (.sdf) 数据处理: 每个函数的第一个参数为已建立的 SqlCeConnection 或数据库文件路径
Imports System.Data.SqlServerCe

''' <summary>
''' SQL Server Compact front end: every function forwards to the shared z_ routines in DatumDea_,
''' mostly in pairs that take either a SqlCeConnection, open or closed, or a .sdf path. A path
''' overload makes its own connection through GetConnectObj and disposes it by Using, so each call
''' opens and closes the file by itself. A connection overload leaves the caller's connection open
''' after z_Open. Return codes are those of the shared routines: -1001 or -1 for failure, Nothing
''' for a failed read, "" for a committed transaction.
''' </summary>
Public Module DatumDea_s
    ''' <summary>由 .sdf 文件路径构造连接 (未打开)</summary>
    Public Function GetConnectObj(ByVal cConnPara As String) As SqlCeConnection
        ' The path is the whole Data Source with no further options; no connection is opened here.
        Return New SqlCeConnection("Data Source=" & cConnPara)
    End Function

    Public Function ExeNonQuery(ByVal oConn As SqlCeConnection, ByVal cSql As String) As Integer
        Return DatumDea_.z_ExeNonQuery(oConn, cSql, Nothing)
    End Function
    Public Function ExeNonQuery(ByVal cConnPara As String, ByVal cSql As String) As Integer
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_ExeNonQuery(oConn, cSql, Nothing)
        End Using
    End Function

    ''' <summary>执行带一个 ? 参数的命令</summary>
    Public Function ExeNonQPara(ByVal oConn As SqlCeConnection, ByVal cSql As String, ByVal cPara1 As String) As Integer
        ' cPara1 is passed as the only parameter value; Nothing becomes DBNull.Value.
        Return DatumDea_.z_ExeNonQuery(oConn, cSql, New Object() {cPara1})
    End Function
    Public Function ExeNonQPara(ByVal cConnPara As String, ByVal cSql As String, ByVal cPara1 As String) As Integer
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_ExeNonQuery(oConn, cSql, New Object() {cPara1})
        End Using
    End Function

    ''' <summary>在一个事务中执行多个命令; "" 表示成功</summary>
    Public Function DatumExec_Tran(ByVal oConn As SqlCeConnection, ByVal arrSql() As String) As String
        ' No parameter array is passed, so every command runs without parameters; a result other
        ' than "" is the error text starting with "DatumExec_Tran --".
        Return DatumDea_.z_Exec_Tran(oConn, arrSql, Nothing)
    End Function
    Public Function DatumExec_Tran(ByVal cConnPara As String, ByVal arrSql() As String) As String
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_Exec_Tran(oConn, arrSql, Nothing)
        End Using
    End Function

    ''' <summary>在一个事务中执行多个命令, 每条命令一个 ? 参数值 ("--NO--NO" 表示无参数); "" 表示成功</summary>
    Public Function DatumExec3_Tran(ByVal oConn As SqlCeConnection, ByVal arrSql() As String, ByVal arrPara() As String) As String
        ' arrPara is matched to arrSql by index; where it is shorter or an entry is Nothing, that
        ' command runs without a parameter.
        Return DatumDea_.z_Exec_Tran(oConn, arrSql, arrPara)
    End Function
    Public Function DatumExec3_Tran(ByVal cConnPara As String, ByVal arrSql() As String, ByVal arrPara() As String) As String
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_Exec_Tran(oConn, arrSql, arrPara)
        End Using
    End Function

    ''' <summary>检索表 (cSql 为空时取整个表); 出错返回 Nothing</summary>
    Public Function GetTable(ByVal oConn As SqlCeConnection, ByVal cSql As String, ByVal cTbName As String) As DataTable
        Return DatumDea_.z_GetTable(oConn, cSql, cTbName)
    End Function
    Public Function GetTable(ByVal cConnPara As String, ByVal cSql As String, ByVal cTbName As String) As DataTable
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_GetTable(oConn, cSql, cTbName)
        End Using
    End Function

    ''' <summary>标量; 无行时返回 Nothing</summary>
    Public Function ExeScalar(ByVal oConn As SqlCeConnection, ByVal cSql As String) As Object
        Return DatumDea_.z_ExeScalar(oConn, cSql)
    End Function
    Public Function ExeScalar(ByVal cConnPara As String, ByVal cSql As String) As Object
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_ExeScalar(oConn, cSql)
        End Using
    End Function

    ''' <summary>把 DataTable 的所有行加入表; 返回加入行数, &lt;=0 表示失败</summary>
    Public Function AddFromTable(ByVal oConn As SqlCeConnection, ByVal cTbName As String, ByVal oTable As DataTable) As Integer
        ' The result is the shared routine's count or -1; a table whose rows are all deleted gives
        ' 0, so 0 can also mean nothing was added.
        Return DatumDea_.z_AddFromTable(oConn, cTbName, oTable)
    End Function
    Public Function AddFromTable(ByVal cConnPara As String, ByVal cTbName As String, ByVal oTable As DataTable) As Integer
        Using oConn As SqlCeConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_AddFromTable(oConn, cTbName, oTable)
        End Using
    End Function

    ''' <summary>删除表中某项目 (bmc) 的所有行</summary>
    Public Function DelXmTb_bmc(ByVal oConn As SqlCeConnection, ByVal cTbName As String, ByVal cBmc As String) As Integer
        ' cBmc is bound as a parameter while cTbName is joined into the text; the result is the
        ' number of deleted rows, or -1001 on error.
        Return DatumDea_.z_ExeNonQuery(oConn, "Delete From " & cTbName & " Where bmc=?", New Object() {cBmc})
    End Function
End Module
