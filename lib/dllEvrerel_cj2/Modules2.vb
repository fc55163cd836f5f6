'dllEvrerel_cj2 的公用模块: 全局变量, 附件目录, 打开文件, 重复试题核查
Imports System.IO
Imports dllEvrerel_cj.Enums

Public Module modGloba2
    '信息库登记表 wj8 的视图 (按 xxksx 排序, 含 Tmp_ 列)
    Public shaWJ8_v As DataView

    '新建信息库所用样板库的目录 (其下有 _ModXxk\Slwl_wj.sdf 等); 样板库均为 SQL CE 库
    Public Function Model_Path(ByVal nSjkType As SjkTYpe) As String
        ' Returns the same folder whatever the database type passed in.
        Return dllEvrerel_cj.modGlobal.shaDefaultPath & "\model_sdf"
    End Function

    '清理字符串: nFlag=0 去掉控制字符 (Word 的段落、单元格标记等) 及首尾空格
    Public Sub CheckChar(ByRef cText As String, ByVal nFlag As Integer)
        If cText Is Nothing Then Exit Sub
        ' Every Char.IsControl character is dropped, including tabs and line breaks, and the
        ' result is then trimmed. Nothing is left as Nothing.
        Dim oSb As New System.Text.StringBuilder(cText.Length)
        For Each c As Char In cText
            If Not Char.IsControl(c) Then oSb.Append(c)
        Next
        cText = oSb.ToString.Trim
    End Sub
End Module

Public Module modBmc_Xmml
    Public Const zc_FjPath As String = "Slwl_fj"

    '信息库的附件根目录: <cXxkPath>\Slwl_fj; cXxkPath 为 "" 时返回相对路径 "Slwl_fj"
    Public Function BmcToLjwjPath(ByVal cXxkPath As String) As String
        If cXxkPath Is Nothing OrElse cXxkPath = "" Then Return zc_FjPath
        ' For example, "D:\x" gives "D:\x\Slwl_fj". The overload below then adds "\Ljwj_" plus the
        ' trimmed project name.
        Return cXxkPath & "\" & zc_FjPath
    End Function

    '项目 bmc 的附件目录: <cXxkPath>\Slwl_fj\Ljwj_<bmc>
    Public Function BmcToLjwjPath(ByVal cXxkPath As String, ByVal cBmc As String) As String
        Return BmcToLjwjPath(cXxkPath) & "\Ljwj_" & cBmc.Trim
    End Function
End Module

Public Module modOpenFile
    '用关联的程序打开文件或文件夹; 返回进程号 (无新进程时为 0), 出错返回 -1
    Public Function OpenFileID(ByVal cPath As String, Optional ByVal nStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Integer
        Try
            Dim oInfo As New ProcessStartInfo(cPath)
            ' Shell execution lets documents and folders open in their associated program instead
            ' of being run as executables.
            oInfo.UseShellExecute = True
            oInfo.WindowStyle = nStyle
            Using oProc As Process = Process.Start(oInfo)
                ' Process.Start returns Nothing when no new process is started, and that is
                ' reported as 0. The Using releases only the handle, and the started program keeps
                ' running.
                If oProc Is Nothing Then Return 0
                Return oProc.Id
            End Using
        Catch ex As Exception
            ' Any failure shows the path and message to the user and returns -1.
            MessageBox.Show("不能打开：" & cPath & vbCrLf & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End Try
    End Function
End Module

Public Module modRepeatCheck
    Private Const zn_MinLen As Integer = 6

    '试题文本的核查关键字 (wbnr_sy): 只留文字和数字并转为大写, 取其前 40 个字、长度和 MD5;
    '文本太短时返回 "" (不核查)
    Public Function z_GetDocKeys_sy(ByVal cText As String) As String
        If cText Is Nothing Then Return ""
        Dim oSb As New System.Text.StringBuilder
        For Each c As Char In cText
            ' Only letters and digits are kept, in invariant upper case, so texts that differ only
            ' in spacing, punctuation or case get the same key.
            If Char.IsLetterOrDigit(c) Then oSb.Append(Char.ToUpperInvariant(c))
        Next
        Dim cNorm As String = oSb.ToString
        ' Normalised text shorter than 6 characters returns "", and that text is not checked.
        If cNorm.Length < zn_MinLen Then Return ""
        Dim aHash() As Byte
        Using oMd5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            aHash = oMd5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(cNorm))
        End Using
        ' The key is the first 40 characters at most, "#", the length, "#", and the 32-digit hex
        ' MD5 of the UTF-8 bytes. For example, "ab c,d1234" gives "ABCD1234#8#" followed by the
        ' hash.
        Return cNorm.Substring(0, Math.Min(40, cNorm.Length)) & "#" & cNorm.Length.ToString & "#" & BitConverter.ToString(aHash).Replace("-", "")
    End Function

    '查找同一关键字的 题.doc 的语句 (返回该题的 rqsj); cRqsj 非空时只找比它早的题 (一对重复题只报较新的一个);
    '没有关键字时返回 Nothing
    Public Function z_GetRepeaTiSQL_sy(ByVal cBmc As String, ByVal cRqsj As String, ByVal cKeys As String) As String
        If cKeys Is Nothing OrElse cKeys.Trim = "" Then Return Nothing
        ' Single quotes are doubled so the key stays a valid SQL literal. The table is Wj1_<bmc>c.
        Dim cSql As String = "Select Top (1) rqsj_1c From Wj1_" & cBmc.Trim & "c Where wjmc_1c='题.doc' AND wbnr_sy='" & cKeys.Replace("'", "''") & "'"
        If cRqsj IsNot Nothing AndAlso cRqsj.Trim <> "" Then
            ' rqsj values compare as text. Keys from UniqueStr2 are yyyyMMddHHmmssfffffff, so text
            ' order is time order.
            cSql = cSql & " AND rqsj_1c<'" & cRqsj.Trim.Replace("'", "''") & "'"
        End If
        ' Together with Top (1), this returns the earliest matching question.
        Return cSql & " Order By rqsj_1c"
    End Function
End Module

Public Module modSearCds
    '检索的说明: 检索范围, 再加检索条件
    Public Function GetJsms_jh(ByVal cJsfwms As String, ByVal cJstjms As String) As String
        If cJstjms Is Nothing OrElse cJstjms.Trim = "" Then Return cJsfwms
        ' Scope and conditions are joined with a full-width semicolon. Blank conditions return the
        ' scope alone.
        Return cJsfwms & "；" & cJstjms
    End Function
End Module

Public Module modBaseData
    '表格中选中的记录 (按表格中的顺序), 复制到一个同结构的新表; 没有选中时返回 Nothing
    Public Function z_GetSeleDtView(ByVal oView As DataView, ByVal oGrid As dllEvrerel_cj.cjGridView) As DataView
        If oView Is Nothing OrElse oGrid Is Nothing OrElse oGrid.SelectedRows.Count <= 0 Then Return Nothing
        Dim lisRows As New List(Of DataGridViewRow)
        For Each oGridRow As DataGridViewRow In oGrid.SelectedRows
            lisRows.Add(oGridRow)
        Next
        ' SelectedRows does not follow display order, so rows are sorted by their grid index.
        lisRows.Sort(Function(a, b) a.Index.CompareTo(b.Index))
        ' Clone copies only the columns and constraints, so the new table starts empty.
        Dim oTable As DataTable = oView.Table.Clone
        For Each oGridRow As DataGridViewRow In lisRows
            Dim oRowV As DataRowView = TryCast(oGridRow.DataBoundItem, DataRowView)
            ' Grid rows not bound to a DataRowView are skipped. ImportRow copies the values and
            ' the row state.
            If oRowV IsNot Nothing Then oTable.ImportRow(oRowV.Row)
        Next
        Return New DataView(oTable)
    End Function

    '试题库的字段定义视图 (同 wj1b: sx_zd, sx_mc, sx_cd, sx_kd, sx_sx): 试卷生成器两个表格的栏目及检索的栏目
    Public Function z_CreaWj1bView_tk() As DataView
        Dim aSxZdmc(,) As String = {{"WJ1_Ctx", "题型", "20"}, {"WJ1_C01", "标题", "255"}, {"WJ1_I02", "难度", "2"},
                                    {"WJ1_I03", "分值", "4"}, {"WJ1_I04", "用时(分钟)", "4"}, {"WJ1_I98", "使用次数", "6"}}
        Dim oTable As DataTable = dllEvrerel_cj.DataBase2.z_CreaWj1bTable()
        For i As Integer = 0 To aSxZdmc.GetLength(0) - 1
            Dim oRow As DataRow = oTable.NewRow
            oRow("sx_zd") = aSxZdmc(i, 0)
            oRow("sx_mc") = aSxZdmc(i, 1)
            oRow("sx_cd") = CInt(aSxZdmc(i, 2))
            ' The title column (row 1) is 300 wide and the others 60. sx_sx values 1 to 6 set the
            ' column order.
            oRow("sx_kd") = If(i = 1, 300, 60)
            oRow("sx_sx") = i + 1
            oRow("sx_tp") = "0"
            oTable.Rows.Add(oRow)
        Next
        ' Rows are committed as Unchanged, and the view is sorted by sx_sx.
        oTable.AcceptChanges()
        Return New DataView(oTable, "", "sx_sx", DataViewRowState.CurrentRows)
    End Function

    '给检索结果表添加临时列: 检索时未取的基本栏目 (如 wjzy), 使其与新记录表 (Wj1Table_new) 的结构一致
    Public Sub Wj1TempFd_add(ByVal oTable As DataTable)
        If oTable Is Nothing Then Exit Sub
        For Each oCol As DataColumn In dllEvrerel_cj.DataBase.Wj1BaseTable().Columns
            ' Only base columns missing by name are added, with the base table's type. Existing
            ' columns and their data are left as they are.
            If Not oTable.Columns.Contains(oCol.ColumnName) Then oTable.Columns.Add(oCol.ColumnName, oCol.DataType)
        Next
    End Sub
End Module
