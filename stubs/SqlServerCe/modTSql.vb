' 替代品 SQL Server Compact over SQLite: 把程序发出的 T-SQL 译成 SQLite 能接受的语句
' 只译程序实际发出而 SQLite 不收的写法:
'   N'..' -> '..';  ? -> @__pN;  SELECT [DISTINCT] TOP (n)/TOP n ... -> ... LIMIT n;  ISNULL( -> IFNULL(;
'   OFFSET n ROWS FETCH NEXT m ROWS ONLY -> LIMIT m OFFSET n;  A JOIN B JOIN C ON c1 ON c2 -> ... ON (c1) AND (c2);  AVG(整数表达式) -> CAST(AVG(..) AS INTEGER);
'   GETDATE() -> datetime('now','localtime');  字符串的 + -> ||;  DELETE tb WHERE -> DELETE FROM tb WHERE;
'   CREATE TABLE / ALTER TABLE ADD 的类型: int IDENTITY -> INTEGER PRIMARY KEY AUTOINCREMENT,
'   文本列加 COLLATE NOCASE (SQL CE 默认不分大小写), CLUSTERED/NONCLUSTERED/ROWGUIDCOL 去掉.
'   与日期列比较/赋值的日期常量 -> 'yyyy-MM-dd HH:mm:ss';  INFORMATION_SCHEMA.COLUMNS -> sqlite_master/pragma_table_info 子查询;
'   ORDER BY 列 (与选择列表中的 x.列 同名) -> ORDER BY x.列;
'   LEN, SUBSTRING, STUFF 由 modSqliteFunc 注册为 SQLite 函数.
Imports System.Text

Namespace System.Data.SqlServerCe
    Friend Module modTSql
        Friend Enum TokKind
            Space
            Str
            QuotedId
            Word
            Num
            Param
            Op
        End Enum

        Friend Class SqlTok
            Public Kind As TokKind
            Public Text As String
            Public Sub New(ByVal nKind As TokKind, ByVal cText As String)
                Kind = nKind
                Text = cText
            End Sub
        End Class

        ' 交回字符串值的函数 (判断 + 是否为字符串连接)
        Private ReadOnly za_StrFunc As String() = {"RTRIM", "LTRIM", "TRIM", "SUBSTRING", "SUBSTR", "REPLACE", "STUFF", "UPPER", "LOWER",
            "NCHAR", "CHAR", "SPACE", "REPLICATE", "STR", "IFNULL", "COALESCE"}

        Friend Const zc_PosPara As String = "@__p"

        Friend Function PosParaName(ByVal nPos As Integer) As String
            Return zc_PosPara & nPos.ToString()
        End Function

        ' oIsTextCol: 列名的类别 ("T" 文本, "I" 整数); oIsTextPara: 参数名是否为字符串值; nPos 交回 ? 的个数
        Friend Function Translate(ByVal cSql As String, Optional ByVal oIsTextCol As Func(Of String, String) = Nothing,
                                  Optional ByVal oIsTextPara As Func(Of String, Boolean) = Nothing, Optional ByRef nPos As Integer = 0) As String
            Dim aTok As List(Of SqlTok) = Tokenize(cSql)
            nPos = 0
            ' 逐词替换
            For i As Integer = 0 To aTok.Count - 1
                Dim t As SqlTok = aTok(i)
                Select Case t.Kind
                    Case TokKind.Str
                        If t.Text.StartsWith("N", StringComparison.OrdinalIgnoreCase) Then t.Text = t.Text.Substring(1)
                    Case TokKind.Param
                        If t.Text = "?" Then
                            nPos += 1
                            t.Text = PosParaName(nPos)
                        End If
                    Case TokKind.Word
                        Dim nNext As Integer = NextTok(aTok, i)
                        Dim lCall As Boolean = nNext >= 0 AndAlso aTok(nNext).Text = "("
                        If lCall AndAlso IsWord(t, "ISNULL") Then
                            t.Text = "IFNULL"
                        ElseIf lCall AndAlso IsWord(t, "GETDATE") Then
                            Dim nClose As Integer = NextTok(aTok, nNext)
                            If nClose >= 0 AndAlso aTok(nClose).Text = ")" Then
                                ' SQLite's datetime('now','localtime') gives local time as text to
                                ' whole seconds, in the 'yyyy-MM-dd HH:mm:ss' form that
                                ' TranslateDates writes, whereas GETDATE in SQL Server Compact
                                ' returns a datetime that keeps milliseconds.
                                t.Text = "DATETIME('now','localtime')"
                                Blank(aTok(nNext))
                                Blank(aTok(nClose))
                            End If
                        End If
                End Select
            Next

            TranslateInfoSchema(aTok)
            Dim nFirst As Integer = NextTok(aTok, -1)
            If nFirst < 0 Then Return cSql
            Dim nSecond As Integer = NextTok(aTok, nFirst)
            If IsWord(aTok(nFirst), "DELETE") AndAlso nSecond >= 0 AndAlso Not IsWord(aTok(nSecond), "FROM") Then
                aTok(nFirst).Text &= " FROM"
            ElseIf IsWord(aTok(nFirst), "CREATE") OrElse IsWord(aTok(nFirst), "ALTER") Then
                TranslateDdl(aTok)
            End If

            TranslateOnChain(aTok)
            TranslateTop(aTok)
            TranslateOrderBy(aTok)
            TranslateOffset(aTok)
            TranslatePlus(aTok, oIsTextCol, oIsTextPara)
            TranslateAvg(aTok, oIsTextCol)
            TranslateDates(aTok, oIsTextCol)

            Dim sb As New StringBuilder()
            For Each t As SqlTok In aTok
                sb.Append(t.Text)
            Next
            Return sb.ToString()
        End Function

        ' 去掉一个词 (当作空白, 不再参与括号配对)
        Private Sub Blank(ByVal t As SqlTok, Optional ByVal cText As String = "")
            t.Kind = TokKind.Space
            t.Text = cText
        End Sub

        Friend Function IsWord(ByVal t As SqlTok, ByVal cWord As String) As Boolean
            Return t.Kind = TokKind.Word AndAlso String.Equals(t.Text, cWord, StringComparison.OrdinalIgnoreCase)
        End Function

        Friend Function NextTok(ByVal aTok As List(Of SqlTok), ByVal i As Integer) As Integer
            For j As Integer = i + 1 To aTok.Count - 1
                If aTok(j).Kind <> TokKind.Space Then Return j
            Next
            Return -1
        End Function

        Friend Function PrevTok(ByVal aTok As List(Of SqlTok), ByVal i As Integer) As Integer
            For j As Integer = i - 1 To 0 Step -1
                If aTok(j).Kind <> TokKind.Space Then Return j
            Next
            Return -1
        End Function

        ' 与 aTok(i) 的 "(" 配对的 ")"; 或反向
        Private Function MatchParen(ByVal aTok As List(Of SqlTok), ByVal i As Integer) As Integer
            Dim nStep As Integer = If(aTok(i).Text = "(", 1, -1)
            Dim nDepth As Integer = 0
            Dim j As Integer = i
            While j >= 0 AndAlso j < aTok.Count
                If aTok(j).Kind = TokKind.Op Then
                    If aTok(j).Text = "(" Then nDepth += nStep
                    If aTok(j).Text = ")" Then nDepth -= nStep
                    If nDepth = 0 Then Return j
                End If
                j += nStep
            End While
            Return -1
        End Function

        ' ---- 分词: 空白/注释, '字符串' (N'..'), [名] "名", 词, 数, @参数 ?, 其他符号 ----
        Friend Function Tokenize(ByVal cSql As String) As List(Of SqlTok)
            Dim aTok As New List(Of SqlTok)
            Dim i As Integer = 0
            Dim n As Integer = cSql.Length
            While i < n
                Dim c As Char = cSql(i)
                Dim j As Integer = i + 1
                Dim nKind As TokKind
                If Char.IsWhiteSpace(c) Then
                    While j < n AndAlso Char.IsWhiteSpace(cSql(j)) : j += 1 : End While
                    nKind = TokKind.Space
                ElseIf c = "-"c AndAlso j < n AndAlso cSql(j) = "-"c Then
                    While j < n AndAlso cSql(j) <> vbLf(0) : j += 1 : End While
                    nKind = TokKind.Space
                ElseIf c = "/"c AndAlso j < n AndAlso cSql(j) = "*"c Then
                    Dim k As Integer = cSql.IndexOf("*/", j + 1, StringComparison.Ordinal)
                    j = If(k < 0, n, k + 2)
                    nKind = TokKind.Space
                ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso j < n AndAlso cSql(j) = "'"c) Then
                    If c <> "'"c Then j += 1
                    While j < n
                        If cSql(j) = "'"c Then
                            If j + 1 < n AndAlso cSql(j + 1) = "'"c Then
                                j += 2
                                Continue While
                            End If
                            j += 1
                            Exit While
                        End If
                        j += 1
                    End While
                    nKind = TokKind.Str
                ElseIf c = "["c Then
                    While j < n
                        If cSql(j) = "]"c Then
                            If j + 1 < n AndAlso cSql(j + 1) = "]"c Then
                                j += 2
                                Continue While
                            End If
                            j += 1
                            Exit While
                        End If
                        j += 1
                    End While
                    nKind = TokKind.QuotedId
                ElseIf c = """"c Then
                    Dim k As Integer = cSql.IndexOf(""""c, j)
                    j = If(k < 0, n, k + 1)
                    nKind = TokKind.QuotedId
                ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                    While j < n AndAlso (Char.IsLetterOrDigit(cSql(j)) OrElse cSql(j) = "_"c OrElse cSql(j) = "$"c OrElse cSql(j) = "#"c) : j += 1 : End While
                    nKind = TokKind.Word
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(cSql(j))) Then
                    While j < n AndAlso (Char.IsLetterOrDigit(cSql(j)) OrElse cSql(j) = "."c) : j += 1 : End While
                    nKind = TokKind.Num
                ElseIf c = "@"c OrElse c = ":"c AndAlso j < n AndAlso Char.IsLetter(cSql(j)) Then
                    While j < n AndAlso (Char.IsLetterOrDigit(cSql(j)) OrElse cSql(j) = "_"c) : j += 1 : End While
                    nKind = TokKind.Param
                ElseIf c = "?"c Then
                    nKind = TokKind.Param
                Else
                    If j < n AndAlso "<>!=|".IndexOf(c) >= 0 AndAlso "<>=|".IndexOf(cSql(j)) >= 0 Then j += 1
                    nKind = TokKind.Op
                End If
                aTok.Add(New SqlTok(nKind, cSql.Substring(i, j - i)))
                i = j
            End While
            Return aTok
        End Function

        ' ---- SELECT [DISTINCT|ALL] TOP (n) ... -> SELECT ... LIMIT n (放在该 SELECT 的末尾) ----
        Private Sub TranslateTop(ByVal aTok As List(Of SqlTok))
            Dim i As Integer = -1
            While i < aTok.Count - 1
                i += 1
                If Not IsWord(aTok(i), "SELECT") Then Continue While
                Dim j As Integer = NextTok(aTok, i)
                If j >= 0 AndAlso (IsWord(aTok(j), "DISTINCT") OrElse IsWord(aTok(j), "ALL")) Then j = NextTok(aTok, j)
                If j < 0 OrElse Not IsWord(aTok(j), "TOP") Then Continue While
                Dim k As Integer = NextTok(aTok, j)
                If k < 0 Then Continue While
                Dim nEnd As Integer = k
                If aTok(k).Text = "(" Then nEnd = MatchParen(aTok, k)
                If nEnd < 0 Then Continue While
                Dim sb As New StringBuilder()
                For m As Integer = k To nEnd
                    sb.Append(aTok(m).Text)
                    Blank(aTok(m))
                Next
                Blank(aTok(j))
                ' 该 SELECT 的末尾: 同层的 ")" 或 ";" 或语句尾
                Dim nDepth As Integer = 0
                Dim nStop As Integer = aTok.Count
                For m As Integer = nEnd + 1 To aTok.Count - 1
                    If aTok(m).Kind <> TokKind.Op Then Continue For
                    If aTok(m).Text = "(" Then nDepth += 1
                    If aTok(m).Text = ")" Then
                        nDepth -= 1
                        If nDepth < 0 Then nStop = m : Exit For
                    End If
                    If aTok(m).Text = ";" AndAlso nDepth = 0 Then nStop = m : Exit For
                Next
                aTok.Insert(PrevTok(aTok, nStop) + 1, New SqlTok(TokKind.Space, " LIMIT " & sb.ToString()))
            End While
        End Sub

        ' ---- ORDER BY 中不带前缀的列名: SQL CE 先按选择列表解析, SQLite 按各表 (联接时 ambiguous column name);
        '      与选择列表中无别名的 x.列 同名时写成 x.列 (复合查询不译) ----
        Private Sub TranslateOrderBy(ByVal aTok As List(Of SqlTok))
            For i As Integer = 0 To aTok.Count - 1
                Dim b As Integer = NextTok(aTok, i)
                If Not IsWord(aTok(i), "ORDER") OrElse b < 0 OrElse Not IsWord(aTok(b), "BY") Then Continue For
                ' 同层往前: 该 SELECT 与其 FROM
                Dim nDepth As Integer = 0, s As Integer = -1, f As Integer = -1
                For m As Integer = i - 1 To 0 Step -1
                    If aTok(m).Kind = TokKind.Op AndAlso aTok(m).Text = ")" Then nDepth += 1
                    If aTok(m).Kind = TokKind.Op AndAlso aTok(m).Text = "(" Then nDepth -= 1
                    If nDepth < 0 OrElse (nDepth = 0 AndAlso (IsWord(aTok(m), "UNION") OrElse IsWord(aTok(m), "EXCEPT") OrElse IsWord(aTok(m), "INTERSECT"))) Then Exit For
                    If nDepth = 0 AndAlso IsWord(aTok(m), "FROM") Then f = m
                    If nDepth = 0 AndAlso IsWord(aTok(m), "SELECT") Then s = m : Exit For
                Next
                If s < 0 OrElse f < 0 Then Continue For
                ' 选择列表中只是 x.列 的项: 列名 -> x.列
                Dim oQual As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim aItem As New List(Of SqlTok)
                nDepth = 0
                For m As Integer = s + 1 To f
                    Dim t As SqlTok = aTok(m)
                    If t.Kind = TokKind.Op AndAlso t.Text = "(" Then nDepth += 1
                    If t.Kind = TokKind.Op AndAlso t.Text = ")" Then nDepth -= 1
                    If m = f OrElse (nDepth = 0 AndAlso t.Text = ",") Then
                        If aItem.Count = 3 AndAlso aItem(1).Text = "." AndAlso aItem(2).Kind <> TokKind.Op AndAlso Not oQual.ContainsKey(UnQuote(aItem(2).Text)) Then
                            oQual.Add(UnQuote(aItem(2).Text), aItem(0).Text & "." & aItem(2).Text)
                        End If
                        aItem.Clear()
                    ElseIf t.Kind <> TokKind.Space Then
                        aItem.Add(t)
                    End If
                Next
                ' 各排序项的开头
                Dim lStart As Boolean = True
                nDepth = 0
                For m As Integer = b + 1 To aTok.Count - 1
                    Dim t As SqlTok = aTok(m)
                    If t.Kind = TokKind.Space Then Continue For
                    If t.Kind = TokKind.Op AndAlso t.Text = "(" Then nDepth += 1
                    If t.Kind = TokKind.Op AndAlso t.Text = ")" Then nDepth -= 1
                    If nDepth < 0 OrElse t.Text = ";" OrElse IsWord(t, "OFFSET") Then Exit For
                    If nDepth = 0 AndAlso t.Text = "," Then lStart = True : Continue For
                    If lStart AndAlso (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QuotedId) Then
                        Dim r As Integer = NextTok(aTok, m)
                        If (r < 0 OrElse (aTok(r).Text <> "." AndAlso aTok(r).Text <> "(")) AndAlso oQual.ContainsKey(UnQuote(t.Text)) Then t.Text = oQual(UnQuote(t.Text))
                    End If
                    lStart = False
                Next
            Next
        End Sub

        ' ---- INFORMATION_SCHEMA.COLUMNS -> 由 sqlite_master 与 pragma_table_info 得出的子查询 (名字不分大小写) ----
        Private Const zc_InfoColumns As String = "(SELECT m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME," _
            & " p.cid + 1 AS ORDINAL_POSITION, p.type AS DATA_TYPE, CASE p.""notnull"" WHEN 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE" _
            & " FROM sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type = 'table')"

        Private Sub TranslateInfoSchema(ByVal aTok As List(Of SqlTok))
            For i As Integer = 0 To aTok.Count - 1
                If Not IsWord(aTok(i), "INFORMATION_SCHEMA") Then Continue For
                Dim d As Integer = NextTok(aTok, i)
                Dim c As Integer = If(d < 0, -1, NextTok(aTok, d))
                If c < 0 OrElse aTok(d).Text <> "." OrElse Not IsWord(aTok(c), "COLUMNS") Then Continue For
                ' The subquery has only five columns, and DATA_TYPE is the declared type as
                ' written, with its length: nvarchar(50), where SQL Server Compact gives nvarchar
                ' and puts 50 in CHARACTER_MAXIMUM_LENGTH. sqlite_sequence, the table SQLite
                ' creates once any table uses AUTOINCREMENT, is listed like the program's own
                ' tables.
                aTok(i).Text = zc_InfoColumns
                Blank(aTok(d))
                Dim a As Integer = NextTok(aTok, c)
                Dim lAlias As Boolean = a >= 0 AndAlso (aTok(a).Kind = TokKind.QuotedId OrElse (aTok(a).Kind = TokKind.Word AndAlso
                    Array.IndexOf(za_OnEnd, aTok(a).Text.ToUpperInvariant()) < 0))
                aTok(c).Text = If(lAlias, "", " AS COLUMNS")
            Next
        End Sub

        ' ---- 嵌套联接 A INNER JOIN B INNER JOIN C ON 条件1 ON 条件2 (SQLite 不收) -> ... ON (条件1) AND (条件2) ----
        ' (程序只对 INNER JOIN 这样写, 内联接时两者等价)
        Private ReadOnly za_OnEnd As String() = {"ON", "WHERE", "GROUP", "ORDER", "HAVING", "INNER", "LEFT", "RIGHT", "FULL",
            "CROSS", "JOIN", "UNION", "LIMIT", "OFFSET"}

        Private Function OnClauseEnd(ByVal aTok As List(Of SqlTok), ByVal i As Integer) As Integer
            Dim nDepth As Integer = 0
            For m As Integer = i + 1 To aTok.Count - 1
                Dim t As SqlTok = aTok(m)
                If t.Kind = TokKind.Op Then
                    If t.Text = "(" Then nDepth += 1
                    If t.Text = ")" Then
                        If nDepth = 0 Then Return m
                        nDepth -= 1
                    End If
                    If t.Text = ";" AndAlso nDepth = 0 Then Return m
                ElseIf nDepth = 0 AndAlso t.Kind = TokKind.Word AndAlso Array.IndexOf(za_OnEnd, t.Text.ToUpperInvariant()) >= 0 Then
                    Return m
                End If
            Next
            Return aTok.Count
        End Function

        Private Sub TranslateOnChain(ByVal aTok As List(Of SqlTok))
            Dim i As Integer = 0
            While i < aTok.Count
                If IsWord(aTok(i), "ON") Then
                    Dim aOn As New List(Of Integer) From {i}
                    Dim e As Integer = OnClauseEnd(aTok, i)
                    While e < aTok.Count AndAlso IsWord(aTok(e), "ON")
                        aOn.Add(e)
                        e = OnClauseEnd(aTok, e)
                    End While
                    If aOn.Count > 1 Then
                        aTok(aOn(0)).Text = "ON ("
                        For k As Integer = 1 To aOn.Count - 1
                            aTok(aOn(k)).Text = ") AND ("
                        Next
                        aTok.Insert(PrevTok(aTok, e) + 1, New SqlTok(TokKind.Space, ")"))
                        e += 1
                    End If
                    i = e
                Else
                    i += 1
                End If
            End While
        End Sub

        ' ---- ORDER BY ... OFFSET n ROWS [FETCH NEXT|FIRST m ROWS ONLY] -> LIMIT m OFFSET n ----
        Private Sub TranslateOffset(ByVal aTok As List(Of SqlTok))
            For i As Integer = 0 To aTok.Count - 1
                If Not IsWord(aTok(i), "OFFSET") Then Continue For
                Dim n As Integer = NextTok(aTok, i)
                Dim r As Integer = If(n < 0, -1, NextTok(aTok, n))
                If r < 0 OrElse Not (IsWord(aTok(r), "ROWS") OrElse IsWord(aTok(r), "ROW")) Then Continue For
                Dim cLimit As String = "-1"
                Dim nEnd As Integer = r
                Dim f As Integer = NextTok(aTok, r)
                If f >= 0 AndAlso IsWord(aTok(f), "FETCH") Then
                    Dim k As Integer = NextTok(aTok, NextTok(aTok, f))   ' NEXT / FIRST 之后
                    Dim e As Integer = If(k < 0, -1, NextTok(aTok, NextTok(aTok, k)))   ' ROWS 之后的 ONLY
                    If e >= 0 AndAlso IsWord(aTok(e), "ONLY") Then
                        cLimit = aTok(k).Text
                        nEnd = e
                    End If
                End If
                Dim cOffset As String = aTok(n).Text
                For m As Integer = i To nEnd
                    Blank(aTok(m))
                Next
                aTok(i).Text = "LIMIT " & cLimit & " OFFSET " & cOffset
            Next
        End Sub

        ' ---- + 两边有一边是字符串 (常量、文本列、字符串函数、字符串参数) 时改为 || ----
        Private Sub TranslatePlus(ByVal aTok As List(Of SqlTok), ByVal oIsTextCol As Func(Of String, String),
                                  ByVal oIsTextPara As Func(Of String, Boolean))
            For i As Integer = 0 To aTok.Count - 1
                If aTok(i).Kind <> TokKind.Op OrElse aTok(i).Text <> "+" Then Continue For
                Dim p As Integer = PrevTok(aTok, i)
                Dim q As Integer = NextTok(aTok, i)
                If p < 0 OrElse q < 0 Then Continue For
                ' Either side being text is enough, so '12' + 1 becomes '12' || 1 and yields
                ' '121', whereas T-SQL converts the string to the number's type and yields 13.
                If IsStrBefore(aTok, p, oIsTextCol, oIsTextPara) OrElse IsStrAfter(aTok, q, oIsTextCol, oIsTextPara) Then
                    aTok(i).Text = "||"
                End If
            Next
        End Sub

        ' ---- T-SQL 的 AVG(整数表达式) 交回整数 (截去小数): 参数只由整数列、整数和 + - * 组成时包上 CAST(... AS INTEGER) ----
        Private Sub TranslateAvg(ByVal aTok As List(Of SqlTok), ByVal oColKind As Func(Of String, String))
            If oColKind Is Nothing Then Return
            For i As Integer = 0 To aTok.Count - 1
                If Not IsWord(aTok(i), "AVG") Then Continue For
                Dim o As Integer = NextTok(aTok, i)
                If o < 0 OrElse aTok(o).Text <> "(" Then Continue For
                Dim c As Integer = MatchParen(aTok, o)
                If c < 0 Then Continue For
                Dim lInt As Boolean = True
                For m As Integer = o + 1 To c - 1
                    Dim t As SqlTok = aTok(m)
                    Select Case t.Kind
                        Case TokKind.Space
                        Case TokKind.Num
                            If Not t.Text.All(AddressOf Char.IsDigit) Then lInt = False
                        Case TokKind.Word, TokKind.QuotedId
                            Dim r As Integer = NextTok(aTok, m)
                            If Not (r >= 0 AndAlso aTok(r).Text = ".") AndAlso oColKind(UnQuote(t.Text)) <> "I" Then lInt = False
                        Case TokKind.Op
                            If "+-*().".IndexOf(t.Text) < 0 OrElse t.Text.Length <> 1 Then lInt = False
                        Case Else
                            lInt = False
                    End Select
                Next
                If lInt Then
                    aTok(i).Text = "CAST(AVG"
                    aTok.Insert(c + 1, New SqlTok(TokKind.Space, " AS INTEGER)"))
                End If
            Next
        End Sub

        ' ---- 与日期列比较或赋给日期列的日期常量 ('2024-1-5', '2024/1/5 8:00') 写成库里的样子 'yyyy-MM-dd HH:mm:ss',
        '      文本比较才与 SQL CE 的日期比较一致 ----
        Private ReadOnly za_CmpOps As String() = {"=", "<", ">", "<=", ">=", "<>", "!="}

        Private Sub TranslateDates(ByVal aTok As List(Of SqlTok), ByVal oColKind As Func(Of String, String))
            If oColKind Is Nothing Then Return
            For i As Integer = 0 To aTok.Count - 1
                Dim t As SqlTok = aTok(i)
                If t.Kind <> TokKind.Str OrElse t.Text.Length < 10 OrElse Not Char.IsDigit(t.Text(1)) Then Continue For
                Dim cText As String = t.Text.Substring(1, t.Text.Length - 2)
                Dim d As Date
                If Not Text.RegularExpressions.Regex.IsMatch(cText, "^\d{4}[-/]\d{1,2}[-/]\d{1,2}( +\d{1,2}:\d{1,2}(:\d{1,2}(\.\d+)?)?)?$") _
                    OrElse Not Date.TryParse(cText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Continue For
                Dim lDateCol As Boolean = False
                Dim p As Integer = PrevTok(aTok, i)
                If p >= 0 AndAlso Array.IndexOf(za_CmpOps, aTok(p).Text) >= 0 Then
                    Dim c As Integer = PrevTok(aTok, p)
                    lDateCol = c >= 0 AndAlso (aTok(c).Kind = TokKind.Word OrElse aTok(c).Kind = TokKind.QuotedId) AndAlso oColKind(UnQuote(aTok(c).Text)) = "D"
                End If
                Dim q As Integer = NextTok(aTok, i)
                If Not lDateCol AndAlso q >= 0 AndAlso Array.IndexOf(za_CmpOps, aTok(q).Text) >= 0 Then
                    Dim c As Integer = NextTok(aTok, q)
                    While c >= 0 AndAlso NextTok(aTok, c) >= 0 AndAlso aTok(NextTok(aTok, c)).Text = "."   ' a.col
                        c = NextTok(aTok, NextTok(aTok, c))
                    End While
                    lDateCol = c >= 0 AndAlso (aTok(c).Kind = TokKind.Word OrElse aTok(c).Kind = TokKind.QuotedId) AndAlso oColKind(UnQuote(aTok(c).Text)) = "D"
                End If
                ' The format drops fractional seconds, so a constant ending in :30.5 is written
                ' ending in :30, whereas SQL Server Compact's datetime comparison keeps the
                ' milliseconds.
                If lDateCol Then t.Text = "'" & d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
            Next
        End Sub

        ' 以 aTok(p) 结尾的运算对象是否为字符串
        Private Function IsStrBefore(ByVal aTok As List(Of SqlTok), ByVal p As Integer, ByVal oIsTextCol As Func(Of String, String),
                                     ByVal oIsTextPara As Func(Of String, Boolean)) As Boolean
            Dim t As SqlTok = aTok(p)
            If t.Text = ")" Then
                Dim o As Integer = MatchParen(aTok, p)
                If o < 0 Then Return False
                Dim f As Integer = PrevTok(aTok, o)
                If f >= 0 AndAlso aTok(f).Kind = TokKind.Word Then Return IsStrFunc(aTok(f).Text)
                Return IsStrGroup(aTok, o, p, oIsTextCol, oIsTextPara)
            End If
            Return IsStrAtom(t, oIsTextCol, oIsTextPara)
        End Function

        ' 以 aTok(q) 开头的运算对象是否为字符串
        Private Function IsStrAfter(ByVal aTok As List(Of SqlTok), ByVal q As Integer, ByVal oIsTextCol As Func(Of String, String),
                                    ByVal oIsTextPara As Func(Of String, Boolean)) As Boolean
            Dim t As SqlTok = aTok(q)
            Dim r As Integer = NextTok(aTok, q)
            If t.Kind = TokKind.Word AndAlso r >= 0 AndAlso aTok(r).Text = "(" Then Return IsStrFunc(t.Text)
            If t.Text = "(" Then
                Dim c As Integer = MatchParen(aTok, q)
                If c < 0 Then Return False
                Return IsStrGroup(aTok, q, c, oIsTextCol, oIsTextPara)
            End If
            ' 带前缀的列名 a.wjfl
            While r >= 0 AndAlso aTok(r).Text = "." AndAlso NextTok(aTok, r) >= 0
                q = NextTok(aTok, r)
                t = aTok(q)
                r = NextTok(aTok, q)
            End While
            Return IsStrAtom(t, oIsTextCol, oIsTextPara)
        End Function

        ' 括号内同层有字符串运算对象或 ||
        Private Function IsStrGroup(ByVal aTok As List(Of SqlTok), ByVal o As Integer, ByVal c As Integer, ByVal oIsTextCol As Func(Of String, String),
                                    ByVal oIsTextPara As Func(Of String, Boolean)) As Boolean
            Dim nDepth As Integer = 0
            For m As Integer = o + 1 To c - 1
                Dim t As SqlTok = aTok(m)
                If t.Text = "(" Then nDepth += 1
                If t.Text = ")" Then nDepth -= 1
                If nDepth = 0 AndAlso (t.Text = "||" OrElse t.Kind = TokKind.Str) Then Return True
                If nDepth = 0 AndAlso IsWord(t, "SELECT") Then Return False
            Next
            Dim f As Integer = NextTok(aTok, o)
            Return f >= 0 AndAlso NextTok(aTok, f) = c AndAlso IsStrAtom(aTok(f), oIsTextCol, oIsTextPara)
        End Function

        Private Function IsStrAtom(ByVal t As SqlTok, ByVal oIsTextCol As Func(Of String, String),
                                   ByVal oIsTextPara As Func(Of String, Boolean)) As Boolean
            Select Case t.Kind
                Case TokKind.Str
                    Return True
                Case TokKind.Word, TokKind.QuotedId
                    Return oIsTextCol IsNot Nothing AndAlso oIsTextCol(UnQuote(t.Text)) = "T"
                Case TokKind.Param
                    Return oIsTextPara IsNot Nothing AndAlso oIsTextPara(t.Text)
            End Select
            Return False
        End Function

        Private Function IsStrFunc(ByVal cName As String) As Boolean
            Return Array.IndexOf(za_StrFunc, cName.ToUpperInvariant()) >= 0
        End Function

        Friend Function UnQuote(ByVal cName As String) As String
            If cName.Length >= 2 AndAlso (cName(0) = "["c OrElse cName(0) = """"c) Then
                Return cName.Substring(1, cName.Length - 2).Replace("]]", "]")
            End If
            Return cName
        End Function

        ' ---- CREATE TABLE / ALTER TABLE ADD / CREATE INDEX ----
        Private Sub TranslateDdl(ByVal aTok As List(Of SqlTok))
            ' CLUSTERED / NONCLUSTERED / ROWGUIDCOL 去掉
            For Each t As SqlTok In aTok
                If IsWord(t, "CLUSTERED") OrElse IsWord(t, "NONCLUSTERED") OrElse IsWord(t, "ROWGUIDCOL") Then Blank(t)
            Next
            Dim i1 As Integer = NextTok(aTok, -1)
            Dim i2 As Integer = NextTok(aTok, i1)
            If i2 < 0 OrElse Not IsWord(aTok(i2), "TABLE") Then Return
            If IsWord(aTok(i1), "CREATE") Then
                Dim o As Integer = -1
                For m As Integer = i2 To aTok.Count - 1
                    If aTok(m).Text = "(" Then o = m : Exit For
                Next
                If o < 0 Then Return
                Dim c As Integer = MatchParen(aTok, o)
                If c < 0 Then Return
                ' 按同层逗号分开各列定义
                Dim aDefs As New List(Of Integer())
                Dim nStart As Integer = o + 1
                Dim nDepth As Integer = 0
                For m As Integer = o + 1 To c
                    If aTok(m).Text = "(" Then nDepth += 1
                    If aTok(m).Text = ")" AndAlso m < c Then nDepth -= 1
                    If (aTok(m).Text = "," AndAlso nDepth = 0) OrElse m = c Then
                        aDefs.Add(New Integer() {nStart, m - 1})
                        nStart = m + 1
                    End If
                Next
                Dim cIdentCol As String = ""
                For Each a As Integer() In aDefs
                    Dim cCol As String = ColumnDef(aTok, a(0), a(1))
                    If cCol <> "" Then cIdentCol = cCol
                Next
                If cIdentCol <> "" Then
                    ' 自增列已是主键: 表级 PRIMARY KEY (自增列) 去掉, 别的列上的主键改为 UNIQUE
                    For Each a As Integer() In aDefs
                        TableKeyDef(aTok, a(0), a(1), cIdentCol)
                    Next
                End If
            ElseIf IsWord(aTok(i1), "ALTER") Then
                For m As Integer = i2 To aTok.Count - 1
                    If IsWord(aTok(m), "ADD") Then
                        Dim n1 As Integer = NextTok(aTok, m)
                        If n1 >= 0 AndAlso Not IsWord(aTok(n1), "CONSTRAINT") AndAlso Not IsWord(aTok(n1), "PRIMARY") Then ColumnDef(aTok, n1, aTok.Count - 1)
                        Exit For
                    End If
                Next
            End If
        End Sub

        ' 一个列定义: 文本类型加 COLLATE NOCASE; IDENTITY 列改为 INTEGER PRIMARY KEY AUTOINCREMENT (交回该列名)
        Private Function ColumnDef(ByVal aTok As List(Of SqlTok), ByVal a As Integer, ByVal b As Integer) As String
            Dim nName As Integer = NextTok(aTok, a - 1)
            If nName < 0 OrElse nName > b Then Return ""
            If IsWord(aTok(nName), "CONSTRAINT") OrElse IsWord(aTok(nName), "PRIMARY") OrElse IsWord(aTok(nName), "UNIQUE") _
                OrElse IsWord(aTok(nName), "FOREIGN") OrElse IsWord(aTok(nName), "CHECK") Then Return ""
            Dim nType As Integer = NextTok(aTok, nName)
            If nType < 0 OrElse nType > b Then Return ""
            Dim nIdent As Integer = -1
            Dim lCollate As Boolean = False
            For m As Integer = nType To b
                If IsWord(aTok(m), "IDENTITY") Then nIdent = m
                If IsWord(aTok(m), "COLLATE") Then lCollate = True
            Next
            If nIdent >= 0 Then
                ' 除 NULL 约束外重写整列
                For m As Integer = nType To b
                    Blank(aTok(m), If(aTok(m).Kind = TokKind.Space, " ", ""))
                Next
                ' IDENTITY's seed and increment are removed with the rest of the column. SQLite's
                ' AUTOINCREMENT numbers from 1, each new key one above the largest used, so
                ' IDENTITY(100, 5) gives 1, 2, 3 here rather than 100, 105, 110.
                aTok(nType).Text = "INTEGER PRIMARY KEY AUTOINCREMENT"
                Return UnQuote(aTok(nName).Text)
            End If
            Dim cTypeNa As String = UnQuote(aTok(nType).Text).ToUpperInvariant()
            If Not lCollate AndAlso (cTypeNa = "NVARCHAR" OrElse cTypeNa = "NCHAR" OrElse cTypeNa = "NTEXT" OrElse cTypeNa = "VARCHAR" _
                    OrElse cTypeNa = "CHAR" OrElse cTypeNa = "TEXT") Then
                Dim nAfter As Integer = nType
                Dim r As Integer = NextTok(aTok, nType)
                If r >= 0 AndAlso r <= b AndAlso aTok(r).Text = "(" Then nAfter = MatchParen(aTok, r)
                ' SQLite's NOCASE folds only the ASCII letters A to Z, so 'Ä' and 'ä' still
                ' differ, whereas SQL Server Compact's default case-insensitive collation treats
                ' them as equal.
                If nAfter >= 0 Then aTok(nAfter).Text &= " COLLATE NOCASE"
            End If
            Return ""
        End Function

        ' 表级主键约束 (自增列之外)
        Private Sub TableKeyDef(ByVal aTok As List(Of SqlTok), ByVal a As Integer, ByVal b As Integer, ByVal cIdentCol As String)
            Dim n1 As Integer = NextTok(aTok, a - 1)
            If n1 < 0 OrElse n1 > b Then Return
            Dim nPk As Integer = n1
            If Not IsWord(aTok(n1), "CONSTRAINT") AndAlso Not IsWord(aTok(n1), "PRIMARY") Then
                ' 别的列上的列级主键改为 UNIQUE
                If String.Equals(UnQuote(aTok(n1).Text), cIdentCol, StringComparison.OrdinalIgnoreCase) Then Return
                For m As Integer = n1 To b
                    If IsWord(aTok(m), "PRIMARY") Then
                        ' SQLite lets a UNIQUE column hold NULL in any number of rows, whereas the
                        ' PRIMARY KEY it replaces admits no NULL in SQL Server Compact.
                        aTok(m).Text = "UNIQUE"
                        Dim k As Integer = NextTok(aTok, m)
                        If k >= 0 AndAlso IsWord(aTok(k), "KEY") Then Blank(aTok(k))
                    End If
                Next
                Return
            End If
            If IsWord(aTok(n1), "CONSTRAINT") Then
                nPk = NextTok(aTok, NextTok(aTok, n1))
                If nPk < 0 OrElse nPk > b Then Return
            End If
            If Not IsWord(aTok(nPk), "PRIMARY") Then Return
            Dim o As Integer = -1
            For m As Integer = nPk To b
                If aTok(m).Text = "(" Then o = m : Exit For
            Next
            If o < 0 Then Return
            Dim aCols As New List(Of String)
            For m As Integer = o + 1 To b
                If aTok(m).Kind = TokKind.Word OrElse aTok(m).Kind = TokKind.QuotedId Then
                    If Not IsWord(aTok(m), "ASC") AndAlso Not IsWord(aTok(m), "DESC") Then aCols.Add(UnQuote(aTok(m).Text))
                End If
            Next
            If aCols.Count = 1 AndAlso String.Equals(aCols(0), cIdentCol, StringComparison.OrdinalIgnoreCase) Then
                ' 去掉整个约束及其前面的逗号
                For m As Integer = a To b
                    Blank(aTok(m))
                Next
                Dim pc As Integer = PrevTok(aTok, a)
                If pc >= 0 AndAlso aTok(pc).Text = "," Then Blank(aTok(pc))
            Else
                aTok(nPk).Text = "UNIQUE"
                Dim k As Integer = NextTok(aTok, nPk)
                If k >= 0 AndAlso IsWord(aTok(k), "KEY") Then Blank(aTok(k))
            End If
        End Sub
    End Module
End Namespace
