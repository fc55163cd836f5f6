' 替代品 SQL Server Compact over SQLite: 把程序用到的 T-SQL 函数注册为 SQLite 函数
' LEN (不计尾部空格), SUBSTRING (T-SQL 的起点规则), STUFF
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    Friend Module modSqliteFunc
        Private zl_Done As Boolean

        Friend Sub RegisterAll()
            If zl_Done Then Return
            zl_Done = True
            For Each oType As Type In New Type() {GetType(SqlFuncLen), GetType(SqlFuncSubstring), GetType(SqlFuncStuff)}
                SqliteFunction.RegisterFunction(oType)
            Next
        End Sub

        Friend Function IsNull(ByVal o As Object) As Boolean
            Return o Is Nothing OrElse TypeOf o Is DBNull
        End Function

        ' T-SQL SUBSTRING(s, start, len): 起点 < 1 时少取相应的字符
        Friend Function TSubstring(ByVal s As String, ByVal nStart As Long, ByVal nLen As Long) As String
            If nLen < 0 Then Throw New ArgumentException("Invalid length parameter passed to the substring function.")
            Dim nEnd As Long = nStart + nLen          ' 不含
            If nStart < 1 Then nStart = 1
            If nEnd > s.Length + 1 Then nEnd = s.Length + 1
            If nEnd <= nStart Then Return ""
            Return s.Substring(CInt(nStart - 1), CInt(nEnd - nStart))
        End Function
    End Module

    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class SqlFuncLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            If IsNull(args(0)) Then Return DBNull.Value
            Return CLng(Convert.ToString(args(0)).TrimEnd(" "c).Length)
        End Function
    End Class

    <SqliteFunction(Name:="SUBSTRING", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Friend Class SqlFuncSubstring
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            If IsNull(args(0)) OrElse IsNull(args(1)) OrElse IsNull(args(2)) Then Return DBNull.Value
            Return TSubstring(Convert.ToString(args(0)), Convert.ToInt64(args(1)), Convert.ToInt64(args(2)))
        End Function
    End Class

    ' STUFF(s, start, len, repl): 删去 start 起 len 个字符再插入 repl
    <SqliteFunction(Name:="STUFF", Arguments:=4, FuncType:=FunctionType.Scalar)>
    Friend Class SqlFuncStuff
        Inherits SqliteFunction
        Public Overrides Function Invoke(args() As Object) As Object
            If IsNull(args(0)) OrElse IsNull(args(1)) OrElse IsNull(args(2)) Then Return DBNull.Value
            Dim s As String = Convert.ToString(args(0))
            Dim nStart As Long = Convert.ToInt64(args(1))
            Dim nLen As Long = Convert.ToInt64(args(2))
            If nStart < 1 OrElse nStart > s.Length OrElse nLen < 0 Then Return DBNull.Value
            Dim cRepl As String = If(IsNull(args(3)), "", Convert.ToString(args(3)))
            Return s.Substring(0, CInt(nStart - 1)) & cRepl & s.Substring(CInt(Math.Min(s.Length, nStart - 1 + nLen)))
        End Function
    End Class

End Namespace
