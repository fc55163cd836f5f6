' 替代品: SQL Server Compact 的 SqlCeParameter / SqlCeParameterCollection (交给 SQLite 的参数)
Imports System.Data.Common

Namespace System.Data.SqlServerCe
    Public Class SqlCeParameter
        Inherits DbParameter

        Private zc_Name As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal cName As String, ByVal oValue As Object)
            zc_Name = cName
            Value = oValue
        End Sub

        Public Overrides Property ParameterName As String
            Get
                Return zc_Name
            End Get
            Set(value As String)
                zc_Name = If(value, "")
            End Set
        End Property

        ' SQLite 按值本身的类型存放, DbType 只记下不用
        Public Overrides Property Value As Object
        ''' <summary>
        ''' DbType stays String whatever Value holds, even after the name-and-value constructor,
        ''' whereas SQL Server Compact's SqlCeParameter infers the type from Value when none has
        ''' been set explicitly.
        ''' </summary>
        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current

        ''' <summary>
        ''' In this stub the reset always sets String, whereas in SQL Server Compact a reset makes
        ''' the type be inferred from Value again.
        ''' </summary>
        Public Overrides Sub ResetDbType()
            DbType = DbType.String
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly zo_List As New List(Of SqlCeParameter)

        Public Overloads Function Add(ByVal oPara As SqlCeParameter) As SqlCeParameter
            zo_List.Add(oPara)
            Return oPara
        End Function

        Public Overrides Function Add(value As Object) As Integer
            zo_List.Add(DirectCast(value, SqlCeParameter))
            Return zo_List.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each o As Object In values
                Add(o)
            Next
        End Sub

        Default Public Shadows Property Item(ByVal index As Integer) As SqlCeParameter
            Get
                Return zo_List(index)
            End Get
            Set(value As SqlCeParameter)
                zo_List(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal parameterName As String) As SqlCeParameter
            Get
                Return zo_List(IndexOf(parameterName))
            End Get
            Set(value As SqlCeParameter)
                zo_List(IndexOf(parameterName)) = value
            End Set
        End Property

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return zo_List.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return zo_List
            End Get
        End Property

        Public Overrides Sub Clear()
            zo_List.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return zo_List.Contains(TryCast(value, SqlCeParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            DirectCast(zo_List, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return zo_List.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return zo_List.IndexOf(TryCast(value, SqlCeParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Dim cName As String = parameterName.TrimStart("@"c)
            For i As Integer = 0 To zo_List.Count - 1
                If String.Equals(zo_List(i).ParameterName.TrimStart("@"c), cName, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            zo_List.Insert(index, DirectCast(value, SqlCeParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            zo_List.Remove(DirectCast(value, SqlCeParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            zo_List.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            zo_List.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return zo_List(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return zo_List(IndexOf(parameterName))
        End Function

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            zo_List(index) = DirectCast(value, SqlCeParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            zo_List(IndexOf(parameterName)) = DirectCast(value, SqlCeParameter)
        End Sub
    End Class
End Namespace
