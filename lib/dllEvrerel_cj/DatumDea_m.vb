'SQL Server (.mdf) 数据处理 (System.Data.SqlClient): 参数为已建立的 SqlConnection 或 .mdf 文件路径
Imports System.Data.SqlClient

''' <summary>
''' SqlClient front end for .mdf databases: each function forwards to the shared z_ routines in
''' DatumDea_. The path overloads build a connection with GetConnectObj and dispose it through
''' Using, while the connection overloads leave the caller's connection open after use.
''' </summary>
Public Module DatumDea_m
    ''' <summary>由 .mdf 文件路径构造连接 (未打开), 附加到本机 SQL Server Express</summary>
    Public Function GetConnectObj(ByVal cConnPara As String) As SqlConnection
        ' The path is inserted into the connection string as given, and nothing is opened here;
        ' z_Open does that on first use.
        Return New SqlConnection("Data Source=.\SQLEXPRESS;AttachDbFilename=" & cConnPara & ";Integrated Security=True;User Instance=True")
    End Function

    Public Function ExeNonQuery(ByVal oConn As SqlConnection, ByVal cSql As String) As Integer
        Return DatumDea_.z_ExeNonQuery(oConn, cSql, Nothing)
    End Function
    Public Function ExeNonQuery(ByVal cConnPara As String, ByVal cSql As String) As Integer
        Using oConn As SqlConnection = GetConnectObj(cConnPara)
            Return DatumDea_.z_ExeNonQuery(oConn, cSql, Nothing)
        End Using
    End Function

    Public Function GetTable(ByVal oConn As SqlConnection, ByVal cSql As String, ByVal cTbName As String) As DataTable
        Return DatumDea_.z_GetTable(oConn, cSql, cTbName)
    End Function

    Public Function AddFromTable(ByVal oConn As SqlConnection, ByVal cTbName As String, ByVal oTable As DataTable) As Integer
        Return DatumDea_.z_AddFromTable(oConn, cTbName, oTable)
    End Function
End Module
