'日期工具
Imports System.Globalization

Public Module namDates

    ''' <summary>日期时间到秒的文本 "yyyy-MM-dd HH:mm:ss"，也用作 SQL 的日期常量。</summary>
    Public Function DateToStr_s(ByVal dDate As Date) As String
        ' The invariant culture keeps "-" and ":" fixed regardless of the machine's regional
        ' settings.
        Return dDate.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>日期的文本 "yyyy-MM-dd"。</summary>
    Public Function DateToStr_d(ByVal dDate As Date) As String
        Return dDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' 文本转日期；不是日期时返回 dDefault。nFlag=0 只取日期部分，1 保留时间。
    ''' </summary>
    Public Function StrToDate(ByVal cText As String, Optional ByVal dDefault As Date = Nothing, _
            Optional ByVal nFlag As Integer = 0) As Date
        Dim dRes As Date
        If cText Is Nothing Then Return dDefault
        cText = cText.Trim
        ' The invariant culture is tried first, then the current culture. Only when both fail is
        ' dDefault returned.
        If Not Date.TryParse(cText, CultureInfo.InvariantCulture, DateTimeStyles.None, dRes) _
                AndAlso Not Date.TryParse(cText, dRes) Then
            Return dDefault
        End If
        ' Any nFlag other than 0 keeps the time part. With 0, the result is midnight of the parsed
        ' day.
        If nFlag = 0 Then Return dRes.Date
        Return dRes
    End Function

    ''' <summary>
    ''' 两时间之差 dDate1 - dDate2，单位 nMode: 1 年, 2 月, 3 日, 4 时, 5 分, 6 秒, 其它 毫秒。
    ''' </summary>
    Public Function TimesMinus(ByVal dDate1 As Date, ByVal dDate2 As Date, ByVal nMode As Integer) As Long
        Select Case nMode
            Case 1
                ' DateDiff counts calendar year boundaries crossed, so one day spanning a new year
                ' already gives 1. Case 2 does the same with months.
                Return DateDiff(DateInterval.Year, dDate2, dDate1)
            Case 2
                Return DateDiff(DateInterval.Month, dDate2, dDate1)
            Case 3
                ' Cases 3 to 6 take elapsed time and floor it. 36 hours gives 1 day, and -1.5 days
                ' gives -2, not -1.
                Return CLng(Math.Floor((dDate1 - dDate2).TotalDays))
            Case 4
                Return CLng(Math.Floor((dDate1 - dDate2).TotalHours))
            Case 5
                Return CLng(Math.Floor((dDate1 - dDate2).TotalMinutes))
            Case 6
                Return CLng(Math.Floor((dDate1 - dDate2).TotalSeconds))
            Case Else
                Return CLng(Math.Floor((dDate1 - dDate2).TotalMilliseconds))
        End Select
    End Function

End Module
