Imports System.IO
Imports Xunit
Imports dllEvrerel_cj
Imports dllEvrerel_cj2
Imports SchoolAll

'附件：输入文件、附件管理（z_FjManga）、输出文件、附件预览；记录都在学生考试成绩库 403 的类别 08x 中
<Collection("App")>
Public Class AttachmentTests
    ''' <summary>
    ''' F is the shared fixture that xUnit passes to the constructor; all UI work goes through F.Ui.
    ''' </summary>
    Private ReadOnly F As AppFixture

    Public Sub New(ByVal oFixture As AppFixture)
        F = oFixture
    End Sub

    '新的临时文件夹，含文本文件 aFiles（文件名, 内容, ...）
    Private Function z_Folder(ByVal ParamArray aFiles() As String) As String
        Dim cPath As String = Path.Combine(Path.GetTempPath(), "SchoolAllFj_" & Path.GetRandomFileName())
        Directory.CreateDirectory(cPath)
        ' Arguments come in name/content pairs; with no arguments the result is an empty folder,
        ' as the empty-folder test needs.
        For i As Integer = 0 To aFiles.Length - 1 Step 2
            File.WriteAllText(Path.Combine(cPath, aFiles(i)), aFiles(i + 1))
        Next
        Return cPath
    End Function

    '输入文件夹 cPath 到学生考试成绩库 403 的类别 cWjfl，返回该类别的记录（按附件名）
    Private Function z_FilesIn(ByVal cPath As String, ByVal cWjfl As String) As DataRow()
        Dim nCount As Integer
        ' The error text must be empty; the count of files read in is not checked here.
        Assert.Equal("", forFilesIn.z_FilesIn(F.Wj8RowV(2), "403", cWjfl, cPath, False, nCount))
        Return z_Records(cWjfl)
    End Function

    Private Function z_Records(ByVal cWjfl As String) As DataRow()
        ' Records are ordered by filenames, so records made from a.txt, b.txt and c.txt come back
        ' at indexes 0, 1 and 2.
        Return claDatumBusi.GetXxkTable("wj1_403", F.Wj8RowV(2), "Select * From wj1_403 Where wjfl='" & cWjfl & "' Order By filenames").Select()
    End Function

    <Fact>
    Public Sub FilesIn_FolderBecomesRecordsWithAttachmentsListedByManager()
        Dim cPath As String = z_Folder("a.txt", "甲", "b.txt", "乙", "c.txt", "丙")
        Dim aResult() As Object = F.Ui(
            Function()
                Dim aRow() As DataRow = z_FilesIn(cPath, "08a")
                ' The current library, table and category are globals that OpenWjglq reads; they
                ' are saved, set to library 2, table 403 and category 08a, and then restored so
                ' later tests see the old values.
                Dim nOld As Integer = claPubuni2.CurXxkbh, cOldBmc As String = claPubuni2.CurBmc, cOldFl As String = claPubuni2.Curwjfl
                claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "403" : claPubuni2.Curwjfl = "08a"
                modGlobal.shaSearUnique = "--NO"
                modMainMdi.OpenWjglq()
                ' The manager's view should hold exactly the three records just read in.
                Dim nGrid As Integer = forFileMana_.zo_FileMana_cur.wj1View.Count
                claPubuni2.CurXxkbh = nOld : claPubuni2.CurBmc = cOldBmc : claPubuni2.Curwjfl = cOldFl
                Return New Object() {aRow, nGrid}
            End Function)
        Dim aRows() As DataRow = CType(aResult(0), DataRow())
        Assert.Equal(3, aResult(1))
        For Each cName As String In {"a.txt", "b.txt", "c.txt"}
            ' The index is worked out from the file name: "b.txt" gives Asc("b") - Asc("a") = 1,
            ' the second record in filenames order.
            Dim oRow As DataRow = aRows(Asc(cName) - Asc("a"))
            Assert.Equal(New String() {cName}, modEvrerelFunc.FilenamesToNameArr(oRow("filenames")))
            ' Each attachment must exist as a file in its record's attachment folder, found from
            ' the record's rqsj.
            Assert.True(File.Exists(claDatumBusi.GetLjwjJ(F.Wj8RowV(2), "403", oRow("rqsj").ToString) & "\" & cName))
        Next
    End Sub

    <Fact>
    Public Sub FilesIn_EmptyOrMissingFolderAddsNothing()
        ' nCount starts at -1 so the assertion below proves that the call sets it to 0.
        Dim nCount As Integer = -1
        Dim cErr As String = F.Ui(Function() forFilesIn.z_FilesIn(F.Wj8RowV(2), "403", "08e", z_Folder(), False, nCount))
        Assert.StartsWith("文件夹中没有文件", cErr)
        Assert.Equal(0, nCount)
        ' A path that does not exist gives a different error; nCount is not checked after this
        ' second call.
        cErr = F.Ui(Function() forFilesIn.z_FilesIn(F.Wj8RowV(2), "403", "08e", "/no/such/folder", False, nCount))
        Assert.StartsWith("文件夹不存在", cErr)
    End Sub

    '附件管理：添加（同名时改名）、改名、删除，附件清单与文件夹随之改变
    <Fact>
    Public Sub FjManga_AddsRenamesAndDeletesAttachments()
        Dim cPath As String = z_Folder("r.txt", "记录")
        Dim cAdd As String = z_Folder("r.txt", "同名", "n.txt", "新")
        Dim aResult() As String = F.Ui(
            Function()
                Dim oWj8RowV As DataRowView = F.Wj8RowV(2)
                Dim oRow As DataRow = z_FilesIn(cPath, "08m")(0)
                ' Two files are passed as one string joined by "~,~". Because r.txt already exists
                ' on the record, the new r.txt is stored as r(2).txt, giving the list
                ' r.txt|r(2).txt|n.txt.
                modLjwjManager.z_FjManga(Nothing, oWj8RowV, oRow, Nothing, Path.Combine(cAdd, "r.txt") & "~,~" & Path.Combine(cAdd, "n.txt"), Nothing, False, 0, False)
                oRow = z_Records("08m")(0)
                Dim cFirst As String = oRow("filenames").ToString
                Dim oTable As New DataTable
                oTable.Columns.Add("wjmc")
                For Each cName As String In modEvrerelFunc.FilenamesToNameArr(oRow("filenames"))
                    oTable.Rows.Add(cName)
                Next
                ' After AcceptChanges the name table counts as unchanged, so the rename of row 0
                ' and the deletion of row 2 below show up as Modified and Deleted rows.
                oTable.AcceptChanges()
                ' Row 0 is r.txt, renamed to 改名.txt, and row 2 is n.txt, deleted; r(2).txt is left
                ' as it is.
                oTable.Rows(0)("wjmc") = "改名.txt" : oTable.Rows(2).Delete()
                modLjwjManager.z_FjManga(Nothing, oWj8RowV, oRow, oTable, "", Nothing, False, 0, False)
                oRow = z_Records("08m")(0)
                Dim cFolder As String = claDatumBusi.GetLjwjJ(oWj8RowV, "403", oRow("rqsj").ToString)
                Return New String() {String.Join("|", modEvrerelFunc.FilenamesToNameArr(cFirst)),
                                     String.Join("|", modEvrerelFunc.FilenamesToNameArr(oRow("filenames"))),
                                     String.Join("|", Directory.GetFiles(cFolder).Select(Function(c) Path.GetFileName(c)).OrderBy(Function(c) c))}
            End Function)
        Assert.Equal("r.txt|r(2).txt|n.txt", aResult(0))
        Assert.Equal("改名.txt|r(2).txt", aResult(1))
        ' The folder listing must match the new attachment list, sorted by file name.
        Assert.Equal("r(2).txt|改名.txt", aResult(2))
    End Sub

    <Fact>
    Public Sub FilesOut_WritesRecordsAndTheirAttachments()
        Dim cTarget As String = Path.Combine(Path.GetTempPath(), "SchoolAllOut_" & Path.GetRandomFileName())
        Dim aRows() As DataRow = F.Ui(
            Function()
                Dim aRow() As DataRow = z_FilesIn(z_Folder("x.txt", "一", "y.txt", "二"), "08o")
                ' The target folder is not created beforehand, and the last argument is True; the
                ' export writes wj1_403.xml plus one subfolder per record, named by its rqsj.
                Assert.Equal("", forFilesOut.z_FilesOut(F.Wj8RowV(2), aRow(0).Table.DefaultView, cTarget, True))
                Return aRow
            End Function)
        Dim oTable As New DataTable
        oTable.ReadXml(Path.Combine(cTarget, "wj1_403.xml"))
        Assert.Equal(2, oTable.Rows.Count)
        ' Records are ordered by filenames, so row 0 holds x.txt and row 1 holds y.txt.
        Assert.Equal("一", File.ReadAllText(Path.Combine(cTarget, aRows(0)("rqsj").ToString, "x.txt")))
        Assert.Equal("二", File.ReadAllText(Path.Combine(cTarget, aRows(1)("rqsj").ToString, "y.txt")))
    End Sub

    '数据管理器的附件预览：回到记录 A（其间经过没有附件的 B）、打开附件清空预览后点同一记录的另一格，都重新显示 A 的附件
    <Fact>
    Public Sub Preview_ManagerShowsRecordAgainOnReturn()
        Dim aResult() As String = F.Ui(
            Function()
                Dim cA As String = z_FilesIn(z_Folder("alpha.txt", "甲文"), "08r")(0)("rqsj").ToString
                ' Record B gets only a category and so has no attachments, which makes the preview
                ' switch to an empty record between the two visits to A.
                Dim cB As String = F.AddRecords(2, "403", {"wjfl", "08r"})(0)
                Dim nOld As Integer = claPubuni2.CurXxkbh, cOldBmc As String = claPubuni2.CurBmc, cOldFl As String = claPubuni2.Curwjfl
                claPubuni2.CurXxkbh = 2 : claPubuni2.CurBmc = "403" : claPubuni2.Curwjfl = "08r"
                modGlobal.shaSearUnique = "--NO"
                modMainMdi.OpenWjglq()
                claPubuni2.CurXxkbh = nOld : claPubuni2.CurBmc = cOldBmc : claPubuni2.Curwjfl = cOldFl
                Dim oMana As forFileMana_ = forFileMana_.zo_FileMana_cur
                Dim oGrid As DataGridView = CType(oMana.Controls.Find("CjWj1Grid1", True)(0), DataGridView)
                Dim aCols() As Integer = oGrid.Columns.Cast(Of DataGridViewColumn).Where(Function(o) o.Visible).Select(Function(o) o.Index).ToArray
                ' A grid row is found by the trimmed rqsj of its bound record.
                Dim z_Row As Func(Of String, Integer) = Function(c) oGrid.Rows.Cast(Of DataGridViewRow).First(Function(o) CType(o.DataBoundItem, DataRowView)("rqsj").ToString.Trim = c).Index
                Dim aText As New List(Of String)
                ' Selecting A, then B, then A again must end with A's attachment text in the
                ' preview.
                For Each cRqsj As String In {cA, cB, cA}
                    oGrid.CurrentCell = oGrid.Rows(z_Row(cRqsj)).Cells(aCols(0))
                Next
                aText.Add(oMana.zo_FjTextView.texFj.Text)
                oMana.zo_FjTextView.z_FjWindowClea2()     '同 claDatumBusi.OpenLjwj
                ' After the preview is cleared, selecting a different visible cell in the same row
                ' must still bring A's attachment back.
                oGrid.CurrentCell = oGrid.Rows(z_Row(cA)).Cells(aCols(1))
                aText.Add(oMana.zo_FjTextView.texFj.Text)
                oMana.Close()
                Return aText.ToArray
            End Function)
        Assert.Equal({"甲文", "甲文"}, aResult)
    End Sub

    '附件预览：Word 文档（RTF）的文字经 RichTextBox 取出，并记入附件文本表；预览文件为附件的副本
    <Fact>
    Public Sub Preview_RtfAttachmentGivesPlainTextAndPreviewCopy()
        ' The file is plain RTF text named .doc: "Hello " followed by "world" in bold, ending with
        ' a paragraph mark.
        Dim cRtf As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Hello \b world\b0\par}"
        Dim aResult() As String = F.Ui(
            Function()
                Dim oRow As DataRow = z_FilesIn(z_Folder("题.doc", cRtf), "08p")(0)
                Dim oWj1c As New DataTable
                oWj1c.Columns.Add("rqsj_1c") : oWj1c.Columns.Add("wjmc_1c") : oWj1c.Columns.Add("wbnr_1c")
                ' The extracted text is also recorded in oWj1c, whose three columns are built just
                ' above; the row count is checked below.
                Dim cText As String = modAppData.z_GetFjText(F.Wj8RowV(2), Nothing, oRow, oWj1c, "题.doc")
                Dim cFile As String = modAppData.z_GetPreviewFile(F.Wj8RowV(2), Nothing, oRow, "题.doc", modEvrerelFunc.FilenamesToTime("题.doc", oRow("filenames")))
                Return New String() {cText, oWj1c.Rows.Count.ToString, File.ReadAllText(cFile)}
            End Function)
        ' Trim drops the line break that the closing \par leaves in the RichTextBox text.
        Assert.Equal("Hello world", aResult(0).Trim)
        Assert.Equal("1", aResult(1))
        ' The preview file must be a byte-for-byte copy of the attachment, so its text equals the
        ' RTF written in.
        Assert.Equal(cRtf, aResult(2))
    End Sub
End Class
