'本机识别码 (机器码): 由本机的计算机名与网卡地址导出的稳定代码. 它不是注册码, 也不生成注册码.
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text

Public Class claZchm
    Private Shared zc_Zchm As String

    ''' <summary>计算本机识别码并保存; nGroup 为每组的字符数 (各组以 "-" 连接)</summary>
    Public Function z_GetZchm(ByVal lRefresh As Boolean, ByVal nGroup As Integer) As String
        ' The code is cached in a Shared field, so every instance and GetZCHM1 return the same
        ' value. Only lRefresh True recomputes it, and that also replaces what later calls see.
        If zc_Zchm IsNot Nothing AndAlso Not lRefresh Then Return zc_Zchm
        ' With zero or a negative group size the grouping falls back to 5. With 5, the 20
        ' characters come out as four groups joined by three dashes.
        If nGroup <= 0 Then nGroup = 5
        Dim cFacts As String = Environment.MachineName.ToUpper & "|" & z_MacAddress()
        Dim aHash() As Byte
        Using oSha As SHA256 = SHA256.Create()
            aHash = oSha.ComputeHash(Encoding.UTF8.GetBytes(cFacts))
        End Using
        Const cChars As String = "0123456789ABCDEFGHJKLMNPQRSTUVWXYZ"
        Dim oCode As New StringBuilder
        ' Only the first 20 hash bytes are used. Each byte picks a character by its remainder
        ' modulo the 34-character alphabet, so a byte of 200 gives index 30.
        For i As Integer = 0 To 19
            ' A dash goes before every character whose position is a non-zero multiple of nGroup.
            ' With nGroup 3, dashes come before positions 3, 6, 9, 12, 15 and 18.
            If i > 0 AndAlso i Mod nGroup = 0 Then oCode.Append("-"c)
            oCode.Append(cChars(aHash(i) Mod cChars.Length))
        Next
        zc_Zchm = oCode.ToString
        Return zc_Zchm
    End Function

    ''' <summary>本机识别码</summary>
    Public Shared Function GetZCHM1() As String
        If zc_Zchm Is Nothing Then Call (New claZchm).z_GetZchm(False, 5)
        Return zc_Zchm
    End Function

    '按名称排序后的第一个非回环网卡的物理地址
    Private Shared Function z_MacAddress() As String
        Try
            ' The machine part of the key stays empty when no interface qualifies or enumeration
            ' throws. In that case the code depends on the machine name alone.
            Dim aNic = NetworkInterface.GetAllNetworkInterfaces() _
                .Where(Function(o) o.NetworkInterfaceType <> NetworkInterfaceType.Loopback) _
                .Select(Function(o) o.GetPhysicalAddress().ToString()) _
                .Where(Function(c) c <> "" AndAlso c.Trim("0"c) <> "") _
                .OrderBy(Function(c) c).ToArray()
            If aNic.Length > 0 Then Return aNic(0)
        Catch ex As Exception
        End Try
        Return ""
    End Function
End Class
