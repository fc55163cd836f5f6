'通用工具: 中文序号与整数的转换
Public Module namCommon

    Private Const conChinaNum As String = "零一二三四五六七八九"

    ''' <summary>整数转中文序号：1 -> "一"，10 -> "十"，23 -> "二十三"，105 -> "一百零五"（1~9999）。</summary>
    Public Function IntToChinaXh(ByVal nNum As Integer) As String
        ' Zero and negative numbers both give "零", the first character of conChinaNum.
        If nNum <= 0 Then Return conChinaNum.Substring(0, 1)
        ' Numbers above 9999 fall back to plain Arabic digits because there are only four unit
        ' positions.
        If nNum > 9999 Then Return nNum.ToString
        Dim aUnit() As String = {"", "十", "百", "千"}
        Dim cDigits As String = nNum.ToString
        Dim cRes As String = ""
        Dim lZero As Boolean = False
        Dim nLen As Integer = cDigits.Length
        For i As Integer = 0 To nLen - 1
            ' d is the digit value and nPos its power of ten. For 23, i=0 gives d=2, nPos=1, which
            ' appends "二十".
            Dim d As Integer = AscW(cDigits(i)) - AscW("0"c)
            Dim nPos As Integer = nLen - 1 - i
            If d = 0 Then
                lZero = True
            Else
                ' Any run of zeros before a nonzero digit writes one "零". For 105 the middle 0
                ' sets lZero, and 5 then appends "零五". Trailing zeros, as in 20, write nothing.
                If lZero Then cRes &= "零"
                lZero = False
                '十几 读作 "十…"，不读 "一十…"
                If Not (d = 1 AndAlso nPos = 1 AndAlso i = 0) Then cRes &= conChinaNum.Substring(d, 1)
                cRes &= aUnit(nPos)
            End If
        Next
        Return cRes
    End Function

    ''' <summary>
    ''' 中文序号转整数："一"->1，"十二"->12，"二十"->20，"一百零五"->105；也接受 "两" "〇"。
    ''' 不是中文序号（含其它字符或为空）时返回 0。
    ''' </summary>
    Public Function ChinaXhToInt(ByVal cXh As String) As Integer
        If cXh Is Nothing Then Return 0
        cXh = cXh.Trim
        If cXh = "" Then Return 0
        Dim nTotal As Integer = 0
        Dim nDigit As Integer = -1
        For Each c As Char In cXh
            ' IndexOf returns -1 for characters outside conChinaNum. The next two lines map "〇"
            ' and "两", which that string lacks.
            Dim d As Integer = conChinaNum.IndexOf(c)
            If c = "〇"c Then d = 0
            If c = "两"c Then d = 2
            If d >= 0 Then
                nDigit = d
                Continue For
            End If
            Dim nUnit As Integer
            Select Case c
                Case "十"c : nUnit = 10
                Case "百"c : nUnit = 100
                Case "千"c : nUnit = 1000
                Case Else : Return 0
            End Select
            ' A unit with no digit before it counts as one. So "十二" adds 1*10, then 二 remains and
            ' gives 12.
            If nDigit < 0 Then nDigit = 1
            nTotal += nDigit * nUnit
            nDigit = -1
        Next
        ' The last pending digit is added as units: "一百零五" adds 100, then 零 and 五 leave nDigit=5,
        ' total 105.
        If nDigit > 0 Then nTotal += nDigit
        Return nTotal
    End Function

End Module
