' 替代品: SQL Server Compact 的 SqlCeDataAdapter over SQLite (Fill 由 DbDataAdapter 完成, 命令交给 SqlCeCommand)
Imports System.Data.Common

Namespace System.Data.SqlServerCe
    Public Class SqlCeDataAdapter
        Inherits DbDataAdapter

        Public Sub New(ByVal oSelect As SqlCeCommand)
            SelectCommand = oSelect
        End Sub

        Public Sub New(ByVal cSql As String, ByVal oConn As SqlCeConnection)
            SelectCommand = New SqlCeCommand(cSql, oConn)
        End Sub
    End Class
End Namespace
