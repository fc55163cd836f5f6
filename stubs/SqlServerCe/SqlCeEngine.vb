' 替代品: SQL Server Compact 的 SqlCeEngine (建库、修复、压缩、校验), 作用在 SQLite 文件上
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

        ' 校验: SQLite 的 integrity_check
        Public Function Verify() As Boolean
            Return CheckFile(FilePath()) = ""
        End Function

        ' 修复: SQLite 无法修复坏页; 把库重写一遍 (VACUUM), 读不了的库报错
        Public Sub Repair(ByVal cConnStr As String, ByVal nOption As RepairOption)
            Vacuum("")
        End Sub

        Public Sub Compact(ByVal cConnStr As String)
            Dim cDest As String = ""
            If cConnStr IsNot Nothing AndAlso cConnStr <> "" Then cDest = SqlCeConnection.LocalPath(SqlCeConnection.GetDataSource(cConnStr))
            Vacuum(cDest)
        End Sub

        Public Sub Shrink()
            Vacuum("")
        End Sub

        Private Sub Vacuum(ByVal cDest As String)
            Using oConn As New SqlCeConnection(LocalConnectionString)
                oConn.Open()
                Dim cSql As String = "VACUUM"
                If cDest <> "" Then
                    If File.Exists(cDest) Then Throw New SqlCeException("The database file already exists. [ File name = " & cDest & " ]")
                    cSql = "VACUUM INTO '" & cDest.Replace("'", "''") & "'"
                End If
                Using oCmd As New SqliteCommand(cSql, oConn.GetSqlite())
                    Try
                        oCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw SqlCeException.FromSqlite(ex)
                    End Try
                End Using
            End Using
        End Sub

        Private Function CheckFile(ByVal cFile As String) As String
            Try
                Using oConn As New SqlCeConnection(LocalConnectionString)
                    oConn.Open()
                    Using oCmd As New SqliteCommand("PRAGMA integrity_check", oConn.GetSqlite())
                        Dim cRes As String = Convert.ToString(oCmd.ExecuteScalar())
                        If String.Equals(cRes, "ok", StringComparison.OrdinalIgnoreCase) Then Return ""
                        Return cRes
                    End Using
                End Using
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
