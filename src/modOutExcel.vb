'把报表数据按 Excel 样板输出为 .xls 文件；编辑 Excel 样板（.xls 由 NPOI 读写）
'样板的格式：第 1 行为标题（可自定义），第 2 行为报表名称，第 4 行为报表各列的抬头，数据从第 5 行起
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

''' <summary>
''' Writes report rows from a DataView into an .xls worksheet with NPOI, optionally on top of a
''' template workbook, and also creates or edits such templates. z_OutputExcel and z_OutExce_Yb both
''' open a book through z_OpenBook, write values through z_SetCell and z_PutRow, reuse formatting
''' already present in the template's cells via z_RowStyles, and finish with z_SaveBook. When there
''' is no template, bold styles from z_BoldStyle and widths from z_TextWidth stand in for the
''' template's formatting. The zero-based row constants are shared by both functions, so a template
''' edited by z_OutExce_Yb lines up with the rows z_OutputExcel fills.
''' </summary>
Public Module modOutExcel
    ''' <summary>
    ''' Zero-based NPOI row indexes: 0 is sheet row 1 (title), 1 is row 2 (report name), 3 is row 4
    ''' (column heads), so data starts at index 4, which is sheet row 5.
    ''' </summary>
    Private Const zn_RowTitle As Integer = 0, zn_RowTitle2 As Integer = 1, zn_RowHead As Integer = 3

    ''' <summary>
    ''' 按样板 cYbFile 输出报表到 cOutFile：aSxZdmc 为输出列 (名称, 字段, 宽度)，oDtView 为数据。
    ''' 没有样板时第 1 行为 cTitleText，lColPx 时按 aSxZdmc(i,2) 设列宽；cTitle2 为报表名称；
    ''' nRptType 大于 0 时每 nRptType 行数据前重复抬头行；aEndNote 为数据后的注释行；
    ''' cStatiCol 不空时另加一列（名称为 cStatiCol，取自 wjzy），合并每个学生的 nBt2Num 行。
    ''' 返回 1 成功，0 不提示地放弃，-1 出错。
    ''' </summary>
    Public Function z_OutputExcel(ByVal aSxZdmc(,) As String, ByVal cYbFile As String, ByVal cTitleText As String,
                                  ByVal cOutFile As String, ByVal oWaitMess As Label, ByVal oDtView As DataView,
                                  ByVal lColPx As Boolean, ByVal nRptType As Integer, ByVal cTitle2 As String,
                                  Optional ByVal nSheetNum As Integer = 1, Optional ByVal aEndNote() As String = Nothing,
                                  Optional ByVal cStatiCol As Object = Nothing, Optional ByVal nBt2Num As Integer = 0) As Integer
        ' Missing columns or data give 0 without any message, before the wait message is shown.
        If aSxZdmc Is Nothing OrElse oDtView Is Nothing Then Return 0
        If cOutFile Is Nothing OrElse cOutFile.Trim = "" Then
            MessageBox.Show("没有指定‘报表文件’！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return 0
        End If
        ShowMess("正在输出 Excel 文件 ... ", oWaitMess)
        Try
            ' A template is used only when the path is given and the file exists; otherwise a
            ' fresh one-sheet workbook is built and the template-only formatting steps below are
            ' skipped.
            Dim lYb As Boolean = cYbFile IsNot Nothing AndAlso File.Exists(cYbFile)
            Dim oBook As HSSFWorkbook = z_OpenBook(If(lYb, cYbFile, Nothing))
            ' nSheetNum is 1-based: asking for sheet 3 in a one-sheet book adds two sheets, then
            ' index 2 is taken.
            While oBook.NumberOfSheets < nSheetNum
                oBook.CreateSheet()
            End While
            Dim oSheet As ISheet = oBook.GetSheetAt(nSheetNum - 1)
            Dim nCols As Integer = aSxZdmc.GetLength(0)
            ' The extra merged column is added only when its name is non-empty and the data table
            ' really has a wjzy column; otherwise cStatiCol is ignored.
            Dim lPingyu As Boolean = cStatiCol IsNot Nothing AndAlso CStr(cStatiCol) <> "" AndAlso oDtView.Table.Columns.Contains("wjzy")
            ' aHead has nCols entries, or nCols + 1 when the extra column is on, and its length
            ' sizes the style and value arrays below.
            Dim aHead(nCols - 1 + If(lPingyu, 1, 0)) As String
            For j As Integer = 0 To nCols - 1
                aHead(j) = aSxZdmc(j, 0)
            Next
            If lPingyu Then aHead(nCols) = CStr(cStatiCol)

            If Not lYb Then
                ' Only a new workbook gets the bold 14-point title style, so a template keeps its
                ' own title formatting.
                z_SetCell(oSheet, zn_RowTitle, 0, cTitleText).CellStyle = z_BoldStyle(oBook, 14)
                If lColPx Then
                    For j As Integer = 0 To aHead.Length - 1
                        Dim nWidth As Integer = z_TextWidth(aHead(j))
                        ' Width is the larger of the header's display width and aSxZdmc(j,2); the
                        ' extra column has no width entry and uses its header only.
                        If j < nCols Then nWidth = Math.Max(nWidth, CInt(Val(aSxZdmc(j, 2))))
                        ' Example: header "姓名" measures 4, width entry "10" wins, 10 + 2 = 12,
                        ' times 256 gives 3072 (Excel units of 1/256 character); anything past 58
                        ' is capped at 60 characters.
                        oSheet.SetColumnWidth(j, Math.Min(nWidth + 2, 60) * 256)
                    Next
                End If
            ElseIf cTitleText <> "" Then
                ' With a template, an empty cTitleText leaves the template's own title text in
                ' place.
                z_SetCell(oSheet, zn_RowTitle, 0, cTitleText)
            End If
            ' The report name is always written; Nothing blanks that cell.
            z_SetCell(oSheet, zn_RowTitle2, 0, cTitle2)

            '抬头行及数据行的格式取自样板的第 4、5 行
            Dim aHeadStyle() As ICellStyle = z_RowStyles(oSheet, zn_RowHead, aHead.Length)
            ' Data styles come from template row 5 and are applied to every data row, so one
            ' formatted sample row formats the whole report; cells without a style there come back
            ' as Nothing and keep the default.
            Dim aDataStyle() As ICellStyle = z_RowStyles(oSheet, zn_RowHead + 1, aHead.Length)
            ' A new workbook has no rows 4 or 5, so both style arrays are all Nothing; only the
            ' header gets one shared bold style, created once rather than per cell.
            If Not lYb Then
                Dim oBold As ICellStyle = z_BoldStyle(oBook, 0)
                For j As Integer = 0 To aHead.Length - 1
                    aHeadStyle(j) = oBold
                Next
            End If
            z_PutRow(oSheet, zn_RowHead, aHead, aHeadStyle)

            Dim nRow As Integer = zn_RowHead + 1
            For i As Integer = 0 To oDtView.Count - 1
                ' With nRptType = 20 the header is repeated before data rows i = 20, 40, …; nRow
                ' advances separately from i to account for those inserted rows.
                If nRptType > 0 AndAlso i > 0 AndAlso i Mod nRptType = 0 Then
                    z_PutRow(oSheet, nRow, aHead, aHeadStyle)
                    nRow += 1
                End If
                ' Fields not present in the data table stay Nothing and become blank cells.
                Dim aValue(aHead.Length - 1) As Object
                For j As Integer = 0 To nCols - 1
                    If oDtView.Table.Columns.Contains(aSxZdmc(j, 1)) Then aValue(j) = oDtView(i)(aSxZdmc(j, 1))
                Next
                ' With nBt2Num = 3, wjzy is written only for i = 0, 3, 6, … and its cell is merged
                ' down over that row and the next two; the rows in between leave the column blank.
                ' nBt2Num of 0 or 1 writes wjzy on every row without merging.
                If lPingyu AndAlso (nBt2Num <= 1 OrElse i Mod nBt2Num = 0) Then
                    aValue(nCols) = oDtView(i)("wjzy")
                    If nBt2Num > 1 Then oSheet.AddMergedRegion(New CellRangeAddress(nRow, nRow + nBt2Num - 1, nCols, nCols))
                End If
                z_PutRow(oSheet, nRow, aValue, aDataStyle)
                nRow += 1
            Next

            ' One empty row separates the data from the notes, each note going into column A of
            ' its own row.
            If aEndNote IsNot Nothing Then
                nRow += 1
                For Each cNote As String In aEndNote
                    z_SetCell(oSheet, nRow, 0, cNote)
                    nRow += 1
                Next
            End If
            ' The file is written only after every cell is filled; any exception along the way
            ' shows the path and message and the function returns 0.
            z_SaveBook(oBook, cOutFile)
            Return 1
        Catch ex As Exception
            MessageBox.Show("输出 Excel 文件有误：" & vbCrLf & cOutFile & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return 0
        Finally
            ' Runs on success and on error, so the wait message is always cleared.
            NoShow(oWaitMess)
        End Try
    End Function

    ''' <summary>
    ''' 创建或修改 Excel 样板 cYbFile：lModiHead 时第 4 行写入列名 aSxZdmc(i,0)；lAddCaption 且 cCaptionText
    ''' 不空时第 nRowOneNum 行写入标题。保存后用本机关联的程序打开，让用户设计。
    ''' 返回 1 成功，0 不提示地放弃，-1 出错。
    ''' </summary>
    Public Function z_OutExce_Yb(ByVal lModiHead As Boolean, ByVal lAddCaption As Boolean, ByVal aSxZdmc(,) As String,
                                 ByVal cYbFile As String, ByVal cCaptionText As String, ByVal oWaitMess As Label,
                                 ByVal nRowOneNum As Integer) As Integer
        ' An empty template path returns 0 silently, before any wait message is shown.
        If cYbFile Is Nothing OrElse cYbFile.Trim = "" Then Return 0
        ShowMess("正在准备样板文件 ... ", oWaitMess)
        Try
            ' Formatting (bold title, bold heads, column widths) is applied only to a newly
            ' created workbook, so an existing template's design is left as the user made it.
            Dim lNew As Boolean = Not File.Exists(cYbFile)
            Dim oBook As HSSFWorkbook = z_OpenBook(If(lNew, Nothing, cYbFile))
            If oBook.NumberOfSheets = 0 Then oBook.CreateSheet()
            Dim oSheet As ISheet = oBook.GetSheetAt(0)
            ' nRowOneNum is a 1-based sheet row; the caption goes into column A of index
            ' nRowOneNum - 1.
            If lAddCaption AndAlso nRowOneNum > 0 AndAlso cCaptionText <> "" Then
                Dim oCell As ICell = z_SetCell(oSheet, nRowOneNum - 1, 0, cCaptionText)
                If lNew Then oCell.CellStyle = z_BoldStyle(oBook, 14)
            End If
            If lModiHead AndAlso aSxZdmc IsNot Nothing Then
                Dim aHead(aSxZdmc.GetLength(0) - 1) As String
                For j As Integer = 0 To aHead.Length - 1
                    aHead(j) = aSxZdmc(j, 0)
                Next
                ' Existing header cell styles are read before rewriting, so renamed heads keep the
                ' template's formatting.
                Dim aStyle() As ICellStyle = z_RowStyles(oSheet, zn_RowHead, aHead.Length)
                If lNew Then
                    Dim oBold As ICellStyle = z_BoldStyle(oBook, 0)
                    For j As Integer = 0 To aHead.Length - 1
                        aStyle(j) = oBold
                        ' Same width rule as in z_OutputExcel: larger of text width and
                        ' aSxZdmc(j,2), plus 2, capped at 60 characters.
                        oSheet.SetColumnWidth(j, Math.Min(Math.Max(z_TextWidth(aHead(j)), CInt(Val(aSxZdmc(j, 2)))) + 2, 60) * 256)
                    Next
                End If
                Dim oHeadRow As IRow = oSheet.GetRow(zn_RowHead)
                If oHeadRow IsNot Nothing Then        '原有的多余列名去掉
                    ' LastCellNum is one past the last cell, so with 8 old heads and 5 new ones,
                    ' cells 7 down to 5 are removed, leaving no stale head to the right.
                    For j As Integer = oHeadRow.LastCellNum - 1 To aHead.Length Step -1
                        If oHeadRow.GetCell(j) IsNot Nothing Then oHeadRow.RemoveCell(oHeadRow.GetCell(j))
                    Next
                End If
                z_PutRow(oSheet, zn_RowHead, aHead, aStyle)
            End If
            z_SaveBook(oBook, cYbFile)
        Catch ex As Exception
            MessageBox.Show("样板文件有误：" & vbCrLf & cYbFile & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return -1
        Finally
            NoShow(oWaitMess)
        End Try
        ' Reached only after a successful save; this call is outside the Try, so its errors are
        ' not caught here.
        dllEvrerel_cj2.modOpenFile.OpenFileID(cYbFile)
        Return 1
    End Function

    '打开 .xls 文件（cFile 为 Nothing 时新建，含一个工作表）
    Private Function z_OpenBook(ByVal cFile As String) As HSSFWorkbook
        ' Nothing means "no file": a new book gets one sheet named Sheet1 so GetSheetAt(0) always
        ' works.
        If cFile Is Nothing Then
            Dim oNew As New HSSFWorkbook
            oNew.CreateSheet("Sheet1")
            Return oNew
        End If
        ' The read stream is closed as soon as the workbook has loaded, so the same path can be
        ' rewritten later by z_SaveBook.
        Using oStream As New FileStream(cFile, FileMode.Open, FileAccess.Read)
            Return New HSSFWorkbook(oStream)
        End Using
    End Function

    Private Sub z_SaveBook(ByVal oBook As HSSFWorkbook, ByVal cFile As String)
        Dim cDir As String = Path.GetDirectoryName(cFile)
        ' GetDirectoryName gives "" for a bare file name, which then writes into the current
        ' directory.
        If cDir <> "" AndAlso Not Directory.Exists(cDir) Then Directory.CreateDirectory(cDir)
        ' FileMode.Create replaces any existing file of that name.
        Using oStream As New FileStream(cFile, FileMode.Create, FileAccess.Write)
            oBook.Write(oStream)
        End Using
    End Sub

    '单元格：数值写为数字，日期写为 yyyy-MM-dd，空值不写
    Private Function z_SetCell(ByVal oSheet As ISheet, ByVal nRow As Integer, ByVal nCol As Integer, ByVal oValue As Object) As ICell
        ' Existing rows and cells are reused so template formatting on them survives; only missing
        ' ones are created.
        Dim oRow As IRow = If(oSheet.GetRow(nRow), oSheet.CreateRow(nRow))
        Dim oCell As ICell = If(oRow.GetCell(nCol), oRow.CreateCell(nCol))
        If oValue Is Nothing OrElse oValue Is DBNull.Value Then
            oCell.SetCellType(CellType.Blank)
        ElseIf TypeOf oValue Is Date Then
            ' Dates are stored as text, not as Excel date values.
            oCell.SetCellValue(CDate(oValue).ToString("yyyy-MM-dd"))
        ElseIf TypeOf oValue Is String OrElse TypeOf oValue Is Boolean OrElse Not IsNumeric(oValue) Then
            oCell.SetCellValue(oValue.ToString.Trim)
        Else
            ' Remaining numeric values become Excel numbers via Double.
            oCell.SetCellValue(CDbl(oValue))
        End If
        Return oCell
    End Function

    ''' <summary>
    ''' aStyle must have at least as many entries as aValue; a Nothing style leaves the cell's
    ''' current style untouched.
    ''' </summary>
    Private Sub z_PutRow(ByVal oSheet As ISheet, ByVal nRow As Integer, ByVal aValue As IList, ByVal aStyle() As ICellStyle)
        For j As Integer = 0 To aValue.Count - 1
            Dim oCell As ICell = z_SetCell(oSheet, nRow, j, aValue(j))
            If aStyle(j) IsNot Nothing Then oCell.CellStyle = aStyle(j)
        Next
    End Sub

    '第 nRow 行前 nCols 个单元格的格式（没有的为 Nothing）
    Private Function z_RowStyles(ByVal oSheet As ISheet, ByVal nRow As Integer, ByVal nCols As Integer) As ICellStyle()
        ' A missing row yields an array of Nothing, which callers treat as "no template style".
        Dim aStyle(nCols - 1) As ICellStyle
        Dim oRow As IRow = oSheet.GetRow(nRow)
        If oRow Is Nothing Then Return aStyle
        For j As Integer = 0 To nCols - 1
            If oRow.GetCell(j) IsNot Nothing Then aStyle(j) = oRow.GetCell(j).CellStyle
        Next
        Return aStyle
    End Function

    Private Function z_BoldStyle(ByVal oBook As HSSFWorkbook, ByVal nPoints As Integer) As ICellStyle
        ' Every call adds a new font and cell style to the workbook; nPoints of 0 keeps the
        ' default font size.
        Dim oFont As IFont = oBook.CreateFont()
        oFont.IsBold = True
        If nPoints > 0 Then oFont.FontHeightInPoints = nPoints
        Dim oStyle As ICellStyle = oBook.CreateCellStyle()
        oStyle.SetFont(oFont)
        Return oStyle
    End Function

    '文字的显示宽度（汉字算 2 个字符）
    Private Function z_TextWidth(ByVal cText As String) As Integer
        Dim nWidth As Integer = 0
        For Each c As Char In If(cText, "")
            ' Any character above code 255 counts as 2: "姓名ab" measures 6; Nothing measures 0.
            nWidth += If(AscW(c) > 255, 2, 1)
        Next
        Return nWidth
    End Function
End Module
