' 替代品: SQL Server Compact 的 SqlCeDataReader, 包着 SQLite 的读取器
' (自增列在 SQLite 里须声明为 INTEGER, 这里按 SQL CE 的 int 交回 Int32)
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe
    ''' <summary>
    ''' Stands in for SqlCeDataReader by wrapping a SqliteDataReader and the SqliteCommand that
    ''' produced it; Close disposes that command and also closes the connection when the command ran
    ''' with CloseConnection. GetValue turns Long values in INTEGER columns into Integer and falls
    ''' back to RawValue when SQLite cannot parse a stored date or Guid text. Most typed getters
    ''' convert GetValue's result with Convert instead of using SQLite's typed accessors.
    ''' </summary>
    Public Class SqlCeDataReader
        Inherits DbDataReader

        Private ReadOnly zo_Cmd As SqliteCommand
        Private ReadOnly zo_Rdr As SqliteDataReader
        Private ReadOnly zo_CloseConn As SqlCeConnection
        Private za_Int32 As Boolean()

        Friend Sub New(ByVal oCmd As SqliteCommand, ByVal oRdr As SqliteDataReader, ByVal oCloseConn As SqlCeConnection)
            zo_Cmd = oCmd
            zo_Rdr = oRdr
            zo_CloseConn = oCloseConn
        End Sub

        ' 声明为 INTEGER 的列 (由 int IDENTITY 译来) 作 Int32
        Private Function IsInt32(ByVal i As Integer) As Boolean
            If za_Int32 Is Nothing Then
                Dim a(zo_Rdr.FieldCount - 1) As Boolean
                For j As Integer = 0 To a.Length - 1
                    ' Every column whose SQLite declared type is INTEGER counts, whatever type it
                    ' had in SQL Server Compact, so a stored value outside the Int32 range makes
                    ' CInt in GetValue throw OverflowException, where the real reader would return
                    ' Int64 for a bigint column.
                    a(j) = String.Equals(zo_Rdr.GetDataTypeName(j), "INTEGER", StringComparison.OrdinalIgnoreCase)
                Next
                za_Int32 = a
            End If
            Return za_Int32(i)
        End Function

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return zo_Rdr.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return zo_Rdr.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return zo_Rdr.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return zo_Rdr.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return zo_Rdr.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Sub Close()
            If Not zo_Rdr.IsClosed Then zo_Rdr.Close()
            zo_Cmd.Dispose()
            If zo_CloseConn IsNot Nothing Then zo_CloseConn.Close()
        End Sub

        Public Overrides Function Read() As Boolean
            Try
                Return zo_Rdr.Read()
            Catch ex As Exception
                Throw SqlCeException.FromSqlite(ex)
            End Try
        End Function

        Public Overrides Function NextResult() As Boolean
            Return zo_Rdr.NextResult()
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return zo_Rdr.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return zo_Rdr.GetOrdinal(name)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return zo_Rdr.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            If IsInt32(ordinal) Then Return GetType(Integer)
            Return zo_Rdr.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Dim o As Object
            Try
                o = zo_Rdr.GetValue(ordinal)
            Catch ex As FormatException
                o = RawValue(ordinal)
            End Try
            If IsInt32(ordinal) AndAlso TypeOf o Is Long Then Return CInt(o)
            Return o
        End Function

        ' 日期列里 SQLite 读不出的文本 (如 '2024-1-5', ''): 按 SQL CE 转换文本的规则, '' 为 1900-01-01
        Private Function RawValue(ByVal ordinal As Integer) As Object
            Dim cText As String = zo_Rdr.GetString(ordinal)
            Dim oType As Type = zo_Rdr.GetFieldType(ordinal)
            If oType Is GetType(Date) Then
                If cText.Trim() = "" Then Return New Date(1900, 1, 1)
                Dim d As Date
                If Date.TryParse(cText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            ElseIf oType Is GetType(Guid) Then
                Dim g As Guid
                If Guid.TryParse(cText, g) Then Return g
            End If
            Throw New SqlCeException("Data conversion failed. [ OLE DB status value (if known) = 2 ] " & cText)
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return zo_Rdr.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return zo_Rdr.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return zo_Rdr.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return zo_Rdr.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Dim o As Object = GetValue(ordinal)
            If TypeOf o Is Guid Then Return DirectCast(o, Guid)
            Return New Guid(o.ToString())
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ' 结构表 (DbCommandBuilder 与 AddWithKey 要用); INTEGER 列改报 Int32
        Public Overrides Function GetSchemaTable() As DataTable
            Dim oTb As DataTable = zo_Rdr.GetSchemaTable()
            For i As Integer = 0 To oTb.Rows.Count - 1
                If i < FieldCount AndAlso IsInt32(i) Then oTb.Rows(i)("DataType") = GetType(Integer)
            Next
            Return oTb
        End Function
    End Class
End Namespace
