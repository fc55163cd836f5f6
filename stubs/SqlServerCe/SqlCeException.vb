' 替代品: SQL Server Compact 的 SqlCeException; SQLite 的错误以它抛出
Imports System.Data.Common

Namespace System.Data.SqlServerCe
    ''' <summary>
    ''' Unlike SQL Server Compact's class, this one has no Errors collection or NativeError.
    ''' </summary>
    <Serializable>
    Public Class SqlCeException
        Inherits DbException

        Public Sub New(ByVal cMessage As String)
            MyBase.New(cMessage)
        End Sub

        Public Sub New(ByVal cMessage As String, ByVal oInner As Exception)
            MyBase.New(cMessage, oInner)
        End Sub

        Friend Shared Function FromSqlite(ByVal ex As Exception) As Exception
            If TypeOf ex Is SqlCeException OrElse TypeOf ex Is InvalidOperationException Then Return ex
            Return New SqlCeException(ex.Message, ex)
        End Function
    End Class
End Namespace
