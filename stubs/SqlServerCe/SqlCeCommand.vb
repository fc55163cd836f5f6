' 替代品: SQL Server Compact 的 SqlCeCommand; T-SQL 经 modTSql 译成 SQLite 语句后交给 Mono.Data.Sqlite 执行
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    ''' <summary>
    ''' Stands in for SqlCeCommand without the SQL Server Compact engine: each execution passes
    ''' CommandText through modTSql.Translate into SQLite syntax and runs it on a new SqliteCommand
    ''' over the connection's SQLite handle. MakeSqlite builds that command for ExecuteNonQuery and
    ''' ExecuteReader, matches parameters to ? placeholders by order and to the others by name, and
    ''' advances the shared column-kind cache counter after CREATE, ALTER or DROP.
    ''' </summary>
    Public Class SqlCeCommand
        Inherits DbCommand

        Private zo_Conn As SqlCeConnection
        Private zo_Tran As SqlCeTransaction
        Private ReadOnly zo_Paras As New SqlCeParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cSql As String, ByVal oConn As SqlCeConnection)
            CommandText = cSql
            zo_Conn = oConn
        End Sub

        Public Sub New(ByVal cSql As String, ByVal oConn As SqlCeConnection, ByVal oTran As SqlCeTransaction)
            Me.New(cSql, oConn)
            zo_Tran = oTran
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Public Shadows Property Connection As SqlCeConnection
            Get
                Return zo_Conn
            End Get
            Set(value As SqlCeConnection)
                zo_Conn = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return zo_Conn
            End Get
            Set(value As DbConnection)
                zo_Conn = DirectCast(value, SqlCeConnection)
            End Set
        End Property

        Public Shadows Property Transaction As SqlCeTransaction
            Get
                Return zo_Tran
            End Get
            Set(value As SqlCeTransaction)
                zo_Tran = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return zo_Tran
            End Get
            Set(value As DbTransaction)
                zo_Tran = DirectCast(value, SqlCeTransaction)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return zo_Paras
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return zo_Paras
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqlCeParameter()
        End Function

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Dim oCmd As SqliteCommand = Nothing
            Try
                oCmd = MakeSqlite()
                Return oCmd.ExecuteNonQuery()
            Catch ex As Exception
                Throw SqlCeException.FromSqlite(ex)
            Finally
                If oCmd IsNot Nothing Then oCmd.Dispose()
            End Try
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using oRdr As SqlCeDataReader = ExecuteReader()
                If oRdr.Read() AndAlso oRdr.FieldCount > 0 Then Return oRdr.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As SqlCeDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As SqlCeDataReader
            Dim oCmd As SqliteCommand = Nothing
            Try
                oCmd = MakeSqlite()
                Return New SqlCeDataReader(oCmd, oCmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection), If((behavior And CommandBehavior.CloseConnection) <> 0, zo_Conn, Nothing))
            Catch ex As Exception
                If oCmd IsNot Nothing Then oCmd.Dispose()
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        ' 参数 (@name 或 ? 译成的 @__pN) 的值是否为字符串
        Private Function IsTextPara(ByVal cName As String) As Boolean
            Dim n As Integer = zo_Paras.IndexOf(cName)
            If cName.StartsWith(modTSql.zc_PosPara) Then n = CInt(cName.Substring(modTSql.zc_PosPara.Length)) - 1
            Return n >= 0 AndAlso n < zo_Paras.Count AndAlso TypeOf zo_Paras(n).Value Is String
        End Function

        ' 译出 SQLite 语句, 并把参数按位置 (?) 或按名 (@name) 交过去
        Private Function MakeSqlite() As SqliteCommand
            If zo_Conn Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Dim oSqlite As SqliteConnection = zo_Conn.GetSqlite()
            Dim nQuest As Integer
            Dim cSql As String = modTSql.Translate(CommandText, AddressOf zo_Conn.ColumnKind, AddressOf IsTextPara, nQuest)
            If cSql.TrimStart().StartsWith("CREATE", StringComparison.OrdinalIgnoreCase) OrElse cSql.TrimStart().StartsWith("ALTER", StringComparison.OrdinalIgnoreCase) _
                OrElse cSql.TrimStart().StartsWith("DROP", StringComparison.OrdinalIgnoreCase) Then SqlCeConnection.ResetColumnCache()
            Dim oCmd As New SqliteCommand(cSql, oSqlite)
            If zo_Tran IsNot Nothing Then oCmd.Transaction = zo_Tran.zo_Tran
            Dim nPos As Integer = 0
            For Each oPara As SqlCeParameter In zo_Paras
                Dim cName As String = oPara.ParameterName
                If nPos < nQuest Then   ' 语句里有 ? 时, 参数按次序对上
                    nPos += 1
                    cName = modTSql.PosParaName(nPos)
                ElseIf Not cName.StartsWith("@") Then
                    cName = "@" & cName
                End If
                Dim oValue As Object = If(oPara.Value, DBNull.Value)
                ' A Guid parameter is bound as its hyphenated text form, whereas SQL Server
                ' Compact passes it as a native uniqueidentifier value.
                If TypeOf oValue Is Guid Then oValue = oValue.ToString()
                oCmd.Parameters.Add(New SqliteParameter(cName, oValue))
            Next
            Return oCmd
        End Function
    End Class
End Namespace
