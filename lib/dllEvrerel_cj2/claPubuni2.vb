'界面设置 (claPubuni2) 与私用参数 (claPriPara): 保存在数据集目录的文本文件中
Imports System.IO

'界面设置: 数据集目录\Pubuni2.ini, 每行 "名称=值"
Public Class claPubuni2
    ''' <summary>
    ''' Used when the file has no MainCaption line or its value is empty.
    ''' </summary>
    Public Shared MainCaption As String = Application.ProductName   '主窗口标题
    Public Shared MainToolStrip As String = ""      '快捷工具条: 显示的按钮名, 以 "," 分隔; "" 为全部显示
    Public Shared MainWindowState As Integer = 0    '0 正常, 2 最大化
    Public Shared MainWidth As Integer = 1000
    Public Shared MainHeight As Integer = 700
    Public Shared MainPicFile As String = ""        '主窗口背景图片
    Public Shared cMc_Xxk As String = "信息库"      '“信息库”的称呼
    Public Shared cMc_Xm As String = "项目"         '“项目”的称呼
    Public Shared nFlExpand As Integer = 1          '分类树默认展开的层数
    Public Shared CurXxkbh As Integer = 0           '最近使用的信息库、项目、分类
    Public Shared CurBmc As String = ""
    Public Shared Curwjfl As String = ""

    Private Shared Function z_File() As String
        ' The data-set folder is joined to the file name with a backslash as is.
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\Pubuni2.ini"
    End Function

    '读入全部设置; 文件不存在或某项缺少时保留默认值
    Public Shared Sub InitPropValue()
        Dim cFile As String = z_File()
        If Not File.Exists(cFile) Then Exit Sub
        ' Read as UTF-8 to match SavePubunit; names not listed below are ignored, and a name
        ' repeated later overrides the earlier one.
        For Each cLine As String In File.ReadAllLines(cFile, System.Text.Encoding.UTF8)
            Dim n As Integer = cLine.IndexOf("="c)
            ' n <= 0 skips lines without "=" and lines whose name part is empty (line starts with
            ' "=").
            If n <= 0 Then Continue For
            ' The value is everything after the first "=", untrimmed, so it may itself contain
            ' "=": "CurBmc= A=B" gives " A=B".
            Dim cVal As String = cLine.Substring(n + 1)
            ' The name is trimmed but matched case-sensitively.
            Select Case cLine.Substring(0, n).Trim
                ' For MainCaption, cMc_Xxk and cMc_Xm an empty value keeps the default; the other
                ' string settings accept "".
                Case "MainCaption" : If cVal <> "" Then MainCaption = cVal
                Case "MainToolStrip" : MainToolStrip = cVal
                ' Val reads the leading number and ignores the rest ("2x" gives 2, "abc" gives 0);
                ' CInt then rounds, so "700.6" gives 701.
                Case "MainWindowState" : MainWindowState = CInt(Val(cVal))
                Case "MainWidth" : MainWidth = CInt(Val(cVal))
                Case "MainHeight" : MainHeight = CInt(Val(cVal))
                Case "MainPicFile" : MainPicFile = cVal
                Case "cMc_Xxk" : If cVal <> "" Then cMc_Xxk = cVal
                Case "cMc_Xm" : If cVal <> "" Then cMc_Xm = cVal
                Case "nFlExpand" : nFlExpand = CInt(Val(cVal))
                Case "CurXxkbh" : CurXxkbh = CInt(Val(cVal))
                Case "CurBmc" : CurBmc = cVal
                Case "Curwjfl" : Curwjfl = cVal
            End Select
        Next
    End Sub

    '保存全部设置
    Public Shared Sub SavePubunit()
        ' All twelve settings are written in a fixed order, replacing the whole file; the Integer
        ' settings become their decimal text through "&".
        Dim aLines() As String = {"MainCaption=" & MainCaption, "MainToolStrip=" & MainToolStrip, _
            "MainWindowState=" & MainWindowState, "MainWidth=" & MainWidth, "MainHeight=" & MainHeight, _
            "MainPicFile=" & MainPicFile, "cMc_Xxk=" & cMc_Xxk, "cMc_Xm=" & cMc_Xm, "nFlExpand=" & nFlExpand, _
            "CurXxkbh=" & CurXxkbh, "CurBmc=" & CurBmc, "Curwjfl=" & Curwjfl}
        File.WriteAllLines(z_File(), aLines, System.Text.Encoding.UTF8)
    End Sub
End Class

'私用参数: 数据集目录\PriPara.txt, 每行 "名称<Tab>值1<Tab>值2..."
Public Class claPriPara
    Private Shared Function z_File() As String
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\PriPara.txt"
    End Function

    Private Shared Function z_ReadLines() As List(Of String)
        Dim cFile As String = z_File()
        ' A missing file reads as no lines, so z_GetArr returns Nothing and z_PutArr creates the
        ' file.
        If Not File.Exists(cFile) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(cFile, System.Text.Encoding.UTF8))
    End Function

    '名称为 cKey 的参数数组; 没有时返回 Nothing
    Public Shared Function z_GetArr(ByVal cKey As String) As String()
        For Each cLine As String In z_ReadLines()
            ' Fields are split on Tab, and the first field is the key, compared exactly
            ' (case-sensitive, untrimmed).
            Dim aVal() As String = cLine.Split(ControlChars.Tab)
            If aVal(0) = cKey Then
                ' aOut holds every field after the key: "WordTest<Tab>3<Tab>b1" gives {"3","b1"},
                ' and a line holding only the key gives an empty array.
                Dim aOut(aVal.Length - 2) As String
                Array.Copy(aVal, 1, aOut, 0, aOut.Length)
                Return aOut
            End If
        Next
        ' Nothing means the key is absent, which callers can tell apart from a key saved with no
        ' values (empty array).
        Return Nothing
    End Function

    '保存名称为 cKey 的参数数组 (替换原有的)
    Public Shared Sub z_PutArr(ByVal cKey As String, ByVal aVal() As String)
        Dim lisLines As List(Of String) = z_ReadLines()
        ' Every earlier line with this key is removed, so duplicates collapse into the one line
        ' added below.
        lisLines.RemoveAll(Function(c) c.Split(ControlChars.Tab)(0) = cKey)
        Dim cLine As String = cKey
        If aVal IsNot Nothing Then
            For Each c As String In aVal
                ' Nothing is stored as "", and Tab, CR and LF become spaces so a value cannot
                ' split the record: "a<Tab>b" reads back as "a b".
                cLine = cLine & ControlChars.Tab & If(c, "").Replace(ControlChars.Tab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
            Next
        End If
        ' The rewritten entry always goes to the end of the file, so line order changes with each
        ' save.
        lisLines.Add(cLine)
        File.WriteAllLines(z_File(), lisLines.ToArray, System.Text.Encoding.UTF8)
    End Sub

    '导入Word试题－高级设置 (7 个 "1"/"0")
    Public Shared Function z_Get_WordInpu_1() As String()
        ' Each Get/Put pair below only fixes the key; a Get returns Nothing until its Put has run
        ' at least once.
        Return z_GetArr("WordInpu_1")
    End Function
    Public Shared Sub z_Put_WordInpu_1(ByVal aVal() As String)
        z_PutArr("WordInpu_1", aVal)
    End Sub

    '导入Word试题－分步详解 (不自动打开)
    Public Shared Function z_Get_WordInpu_xd() As String()
        Return z_GetArr("WordInpu_xd")
    End Function
    Public Shared Sub z_Put_WordInpu_xd(ByVal aVal() As String)
        z_PutArr("WordInpu_xd", aVal)
    End Sub

    '试卷生成器 (xxkbh, bmc, wjfl, uniquekey, 样板, 忽略格式, 宽, 高)
    Public Shared Function z_Get_WordTest() As String()
        Return z_GetArr("WordTest")
    End Function
    Public Shared Sub z_Put_WordTest(ByVal aVal() As String)
        z_PutArr("WordTest", aVal)
    End Sub

    '成绩统计表 (xxkbh, bmc, wjfl)
    Public Shared Function z_Get_XlsReport() As String()
        Return z_GetArr("XlsReport")
    End Function
    Public Shared Sub z_Put_XlsReport(ByVal aVal() As String)
        z_PutArr("XlsReport", aVal)
    End Sub

    '保存的窗口大小可用时返回 True, 并把它限制在屏幕的工作区内
    Public Shared Function z_GetFormSize(ByRef nWidth As Integer, ByRef nHeight As Integer) As Boolean
        ' Zero or negative sizes are rejected and left unchanged.
        If nWidth <= 0 OrElse nHeight <= 0 Then Return False
        Dim oArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Only the size is clamped, to the primary screen's working area, regardless of where the
        ' window will sit: 1600×1000 on a 1366×728 area becomes 1366×728.
        nWidth = Math.Min(nWidth, oArea.Width)
        nHeight = Math.Min(nHeight, oArea.Height)
        Return True
    End Function

    '调整弹出窗口的位置 (nLeft, nTop), 使大小为 nWidth×nHeight 的窗口完全落在屏幕的工作区内
    Public Shared Sub z_GetFormLocation(ByVal nWidth As Integer, ByVal nHeight As Integer, ByRef nLeft As Integer, ByRef nTop As Integer)
        ' The working area is taken for the screen at the window's proposed top-left corner, so
        ' multi-monitor positions are kept on that screen.
        Dim oArea As Rectangle = Screen.GetWorkingArea(New Point(nLeft, nTop))
        ' Right and bottom overflow are pulled back first, then left and top are clamped; for a
        ' window larger than the area the left/top edge wins. Example: area right 1366, width 400,
        ' left 1200 gives left 966.
        If nLeft + nWidth > oArea.Right Then nLeft = oArea.Right - nWidth
        If nTop + nHeight > oArea.Bottom Then nTop = oArea.Bottom - nHeight
        If nLeft < oArea.Left Then nLeft = oArea.Left
        If nTop < oArea.Top Then nTop = oArea.Top
    End Sub
End Class
