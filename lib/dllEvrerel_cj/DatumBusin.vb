'数据业务类: 本地库 (New DatumBusin("")) 与 Web 库的客户端
Namespace DatumBusin
    Public Class DatumBusin
        Public Sub New(ByVal cUrlDatumFile As String)
        End Sub
    End Class
End Namespace
