Namespace System.Data.SqlServerCe
    Public Class SqlCeConnection
    End Class
End Namespace
