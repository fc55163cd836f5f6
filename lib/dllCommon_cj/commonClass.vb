'通用的字符串处理（共享成员）
Public Class commonClass

    ''' <summary>
    ''' 为 LIKE 的匹配串转义：通配符 % _ [ 以及转义符本身前加 cEsc，
    ''' 与 "… Like '%…%' Escape 'cEsc'" 配合使用。如 ("5%", "$"c) -> "5$%"。
    ''' </summary>
    Public Shared Function z_ChecLikeStri(ByVal cStri As String, ByVal cEsc As Char) As String
        If cStri Is Nothing Then Return ""
        Dim oSb As New System.Text.StringBuilder
        For Each c As Char In cStri
            If c = cEsc OrElse c = "%"c OrElse c = "_"c OrElse c = "["c Then oSb.Append(cEsc)
            oSb.Append(c)
        Next
        Return oSb.ToString
    End Function

End Class
