' 替代品: SQL Server Compact 的 SqlCeConnection, 经 Mono.Data.Sqlite 转交 SQLite (.sdf 文件即 SQLite 文件)
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    ''' <summary>
    ''' Stands in for SqlCeConnection by opening the Data Source file as a SQLite database through
    ''' Mono.Data.Sqlite instead of as a SQL Server Compact database. Open needs the file to exist
    ''' already, registers the functions from modSqliteFunc, and keeps one SqliteConnection that
    ''' commands reach through GetSqlite. ColumnKind builds a column-kind map from sqlite_master on
    ''' first use and rebuilds it when the shared DDL counter has moved past its own copy or after
    ''' Close.
    ''' </summary>
    Public Class SqlCeConnection
        Inherits DbConnection

        Private zc_ConnStr As String = ""
        Private zc_DataSource As String = ""
        Private zo_Conn As SqliteConnection

        Public Sub New(ByVal cConnStr As String)
            ConnectionString = cConnStr
        End Sub

        ' "Data Source=...;Password=..." (密码接受而不用)
        Public Overrides Property ConnectionString As String
            Get
                Return zc_ConnStr
            End Get
            Set(value As String)
                zc_ConnStr = If(value, "")
                zc_DataSource = GetDataSource(zc_ConnStr)
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return zc_DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return zc_DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' Reports the SQLite library version, where the real class reports a SQL Server
                ' Compact version number.
                Return "SQLite " & SqliteConnection.SQLiteVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                If zo_Conn Is Nothing Then Return ConnectionState.Closed
                Return zo_Conn.State
            End Get
        End Property

        Public Overrides Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim cFile As String = LocalPath(zc_DataSource)
            If cFile = "" OrElse Not File.Exists(cFile) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & zc_DataSource & " ]")
            End If
            modSqliteFunc.RegisterAll()
            zo_Conn = New SqliteConnection("Data Source=" & cFile & ";Version=3;DateTimeFormat=ISO8601")
            Try
                zo_Conn.Open()
            Catch ex As Exception
                zo_Conn.Dispose()
                zo_Conn = Nothing
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Sub

        Public Overrides Sub Close()
            zo_ColKinds = Nothing
            If zo_Conn IsNot Nothing Then
                zo_Conn.Close()
                zo_Conn.Dispose()
                zo_Conn = Nothing
            End If
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(Me, IsolationLevel.ReadCommitted)
        End Function

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New SqlCeTransaction(Me, isolationLevel)
        End Function

        Public Shadows Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ' 列名的类别: "T" 文本, "I" 整数, "D" 日期, "" 其他或各表不一 (判断 + 是否为字符串连接, AVG 是否取整, 日期常量); 建表改表后重取
        Private zo_ColKinds As Dictionary(Of String, String)
        Private zn_ColKindsVer As Integer
        Private Shared zn_DdlVer As Integer   ' 任一连接建表改表后加一

        Friend Shared Sub ResetColumnCache()
            Threading.Interlocked.Increment(zn_DdlVer)
        End Sub

        Friend Function ColumnKind(ByVal cName As String) As String
            If zo_ColKinds Is Nothing OrElse zn_ColKindsVer <> zn_DdlVer Then
                zn_ColKindsVer = zn_DdlVer
                Dim oKinds As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Using oCmd As New SqliteCommand("SELECT p.name, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table','view')", GetSqlite())
                    Using oRdr As SqliteDataReader = oCmd.ExecuteReader()
                        While oRdr.Read()
                            Dim cTypeNa As String = Convert.ToString(oRdr.GetValue(1)).ToUpperInvariant()
                            Dim cKind As String = ""
                            If cTypeNa.Contains("CHAR") OrElse cTypeNa.Contains("TEXT") OrElse cTypeNa.Contains("CLOB") Then
                                cKind = "T"
                            ElseIf cTypeNa.Contains("INT") Then
                                cKind = "I"
                            ElseIf cTypeNa.Contains("DATE") OrElse cTypeNa.Contains("TIME") Then
                                cKind = "D"
                            End If
                            Dim cOld As String = Nothing
                            If oKinds.TryGetValue(oRdr.GetString(0), cOld) AndAlso cOld <> cKind Then cKind = ""
                            oKinds(oRdr.GetString(0)) = cKind
                        End While
                    End Using
                End Using
                zo_ColKinds = oKinds
            End If
            Dim cRes As String = Nothing
            If zo_ColKinds.TryGetValue(cName, cRes) Then Return cRes
            Return ""
        End Function

        Friend Function GetSqlite() As SqliteConnection
            If zo_Conn Is Nothing OrElse zo_Conn.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteNonQuery requires an open and available Connection. The connection's current state is Closed.")
            End If
            Return zo_Conn
        End Function

        ' 从连接串取 Data Source (其余如 Password, Max Database Size 不用)
        Friend Shared Function GetDataSource(ByVal cConnStr As String) As String
            For Each cPart As String In cConnStr.Split(";"c)
                Dim n As Integer = cPart.IndexOf("="c)
                If n < 0 Then Continue For
                Dim cKey As String = cPart.Substring(0, n).Trim().ToLowerInvariant().Replace(" ", "")
                If cKey = "datasource" OrElse cKey = "data source" Then
                    Return cPart.Substring(n + 1).Trim().Trim(""""c, "'"c)
                End If
            Next
            Return ""
        End Function

        ' 路径里的 \ 换成本机分隔符 (SQLite 自己开文件)
        Friend Shared Function LocalPath(ByVal cPath As String) As String
            If cPath Is Nothing Then Return ""
            If Path.DirectorySeparatorChar = "/"c Then cPath = cPath.Replace("\"c, "/"c)
            Return cPath
        End Function
    End Class
End Namespace
