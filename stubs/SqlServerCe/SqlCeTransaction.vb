' 替代品: SQL Server Compact 的 SqlCeTransaction, 包着 SQLite 的事务
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    Public Class SqlCeTransaction
        Inherits DbTransaction

        Private ReadOnly zo_Conn As SqlCeConnection
        Private ReadOnly zn_Level As IsolationLevel
        Friend zo_Tran As SqliteTransaction

        Friend Sub New(ByVal oConn As SqlCeConnection, ByVal nLevel As IsolationLevel)
            zo_Conn = oConn
            zn_Level = nLevel
            Try
                ' nLevel is only kept for IsolationLevel, and the SQLite transaction begins
                ' without it, whereas SQL Server Compact applies the requested isolation level.
                zo_Tran = oConn.GetSqlite().BeginTransaction()
            Catch ex As Exception
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return zo_Conn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return zn_Level
            End Get
        End Property

        Public Overrides Sub Commit()
            Try
                zo_Tran.Commit()
            Catch ex As Exception
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Sub

        Public Overrides Sub Rollback()
            zo_Tran.Rollback()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso zo_Tran IsNot Nothing Then zo_Tran.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
