' 替代品: SQL Server Compact 的 SqlCeEngine (建库、修复), 作用在 SQLite 文件上
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    Public Enum RepairOption
        DeleteCorruptedRows = 0
        RecoverCorruptedRows = 1
    End Enum

    Public Class SqlCeEngine
        Implements IDisposable

        Private ReadOnly LocalConnectionString As String

        Public Sub New(ByVal cConnStr As String)
            LocalConnectionString = cConnStr
        End Sub

        Private Function FilePath() As String
            Return SqlCeConnection.LocalPath(SqlCeConnection.GetDataSource(LocalConnectionString))
        End Function

        ' 建一个空库; 文件已在时报错 (同 SQL CE)
        Public Sub CreateDatabase()
            Dim cFile As String = FilePath()
            If File.Exists(cFile) Then Throw New SqlCeException("The database file already exists. [ File name = " & cFile & " ]")
            Try
                SqliteConnection.CreateFile(cFile)
            Catch ex As Exception
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Sub

        ' 压缩: 同修复, 把库重写一遍 (VACUUM)
        Public Sub Compact(ByVal cConnStr As String)
            ' cConnStr is ignored and the file is vacuumed in place, whereas SQL Server Compact
            ' writes the compacted database to the one that a non-empty connection string names.
            Repair(cConnStr, RepairOption.RecoverCorruptedRows)
        End Sub

        ' 修复: SQLite 无法修复坏页; 把库重写一遍 (VACUUM), 读不了的库报错
        Public Sub Repair(ByVal cConnStr As String, ByVal nOption As RepairOption)
            Using oConn As New SqlCeConnection(LocalConnectionString)
                oConn.Open()
                Using oCmd As New SqliteCommand("VACUUM", oConn.GetSqlite())
                    Try
                        oCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw SqlCeException.FromSqlite(ex)
                    End Try
                End Using
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
