'附件(Ljwj)的样板文件，附件管理的后台操作（复制、添加、删除、改名）
Imports dllEvrerel_cj.Enums
Imports dllCommon_cj.namStrings

Public Module modLjwjManager

    ''' <summary>附件样板的文件夹</summary>
    Public Function z_GetFjybPath() As String
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\_Fjyb"
    End Function

    ''' <summary>某种附件样板的文件名（如 "Word文档.doc"）</summary>
    Public Function z_GetFjybFName(ByVal cYbName As String) As String
        ' The template file name is the template name itself, returned unchanged.
        Return cYbName
    End Function

    ''' <summary>复制或剪切的附件（附件剪贴板）：复制到临时文件夹中的文件；剪切时粘贴后删除源附件</summary>
    Public za_ClipFiles() As String = Nothing
    Public zl_ClipMove As Boolean = False
    Public zo_ClipWj8RowV As DataRowView, zo_ClipWj1Row As DataRow

    ''' <summary>附件剪贴板的临时文件夹</summary>
    Public Function z_ClipPath() As String
        Return dllEvrerel_cj.modGlobal.shaDataConllPath & "\Temp\FjClip"
    End Function

    ''' <summary>等待 claDatumBus_1 的后台线程 nIndex 结束（-1 为线程都在使用，-2 为出错）</summary>
    Public Sub z_WaitThread(ByVal nIndex As Integer)
        ' A negative index means no background thread was started. The user is told, and there is
        ' nothing to wait for.
        If nIndex < 0 Then
            MessageBox.Show("不能开始后台操作，请稍后再试。", "提示") : Exit Sub
        End If
        Dim oThread As Threading.Thread = claDatumBus_1.za_AsyncThread(nIndex)
        ' Join with a 50 ms timeout plus DoEvents keeps the UI responsive while waiting. A missing
        ' thread ends the wait at once.
        While oThread IsNot Nothing AndAlso Not oThread.Join(50)
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>把记录（cBmc, cRqsj）的附件 aFNames 复制（Web 信息库为下载）到文件夹 cTargetF（后台线程执行）</summary>
    Public Sub z_FjCopy(ByVal cTargetF As String, ByVal cBmc As String, ByVal cRqsj As String, _
                        ByVal aFNames() As String, ByVal oWj8RowV As DataRowView)
        IO.Directory.CreateDirectory(cTargetF)
        For Each cName As String In aFNames
            ' Any existing file of the same name is removed first, so the fetched copy replaces
            ' it.
            If IO.File.Exists(cTargetF & "\" & cName) Then IO.File.Delete(cTargetF & "\" & cName)
            claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cName, cTargetF & "\" & cName, DatumOperDetail.OpenSourceFile_use)
        Next
    End Sub

    ''' <summary>
    ''' 附件管理：按 oLjwjTable（栏目 wjmc，记录 oWj1Row 的附件）的改动（删除的行、改了 wjmc 的行）及新加的文件 cAddFiles_jh
    '''（以 "~,~" 分隔）更新记录 oWj1Row 的附件、附件清单（filenames）及附件文本。新加的文件与已有附件同名时：nFlag = 1 覆盖，
    ''' 否则改名为“名称(2).扩展名”等。IsMove 时新加的文件加入后删除（剪切），aTempNewFj 为加入后删除的临时文件；
    ''' IsChanYhmc 时修改人改为信息库的用户（后台线程执行时 oFileManagerForm 为 Nothing）
    ''' </summary>
    Public Sub z_FjManga(ByVal oFileManagerForm As forFileMana_, ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, _
                         ByVal oLjwjTable As DataTable, ByVal cAddFiles_jh As String, ByVal aTempNewFj() As String, _
                         ByVal IsMove As Boolean, ByVal nFlag As Integer, ByVal IsChanYhmc As Boolean)
        Dim cBmc As String = oWj1Row("bmc").ToString.Trim, cRqsj As String = oWj1Row("rqsj").ToString.Trim
        Dim aLines As New List(Of String)(oWj1Row("filenames").ToString.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        ' Returns the index of the list line whose name part, the text left of "~,~", equals cName
        ' ignoring case, or -1. Appending "~,~" lets a line without a separator count as a bare
        ' name.
        Dim fLine As Func(Of String, Integer) = Function(cName) aLines.FindIndex(Function(c) String.Compare(GetFgfLeft(c & "~,~", "~,~").Trim, cName, True) = 0)
        Dim cErr As String = ""
        '删除、改名
        If oLjwjTable IsNot Nothing Then
            For Each oRow As DataRow In oLjwjTable.Rows
                If oRow.RowState = DataRowState.Deleted Then
                    ' The Original version is needed because a deleted row's current values cannot
                    ' be read.
                    Dim cName As String = oRow("wjmc", DataRowVersion.Original).ToString
                    cErr &= claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cName, "", DatumOperDetail.DeleFj)
                    If fLine(cName) >= 0 Then aLines.RemoveAt(fLine(cName))
                ElseIf oRow.RowState = DataRowState.Modified AndAlso oRow("wjmc", DataRowVersion.Original).ToString <> oRow("wjmc").ToString Then
                    Dim cName As String = oRow("wjmc", DataRowVersion.Original).ToString, cNew As String = oRow("wjmc").ToString
                    Dim cErr1 As String = claDatumBusi.OperLjwjFile(oWj8RowV, cBmc, cRqsj, cName, cNew, DatumOperDetail.RenameFile)
                    ' The list line is renamed only if the file rename succeeded, and the text
                    ' right of "~,~" (size and time) is kept.
                    If cErr1 = "" AndAlso fLine(cName) >= 0 Then
                        aLines(fLine(cName)) = cNew & "~,~" & GetFgfRight(aLines(fLine(cName)), "~,~")
                    End If
                    cErr &= cErr1
                End If
            Next
        End If
        '新加的文件
        Dim oExtractTex As New claExtractTex
        ' A null file list is treated as "", and empty entries produced by Split are skipped.
        For Each cFile As String In Split(If(cAddFiles_jh, ""), "~,~")
            If cFile = "" OrElse Not IO.File.Exists(cFile) Then Continue For
            Dim cName As String = IO.Path.GetFileName(cFile)
            ' Unless nFlag is 1, a name clash is resolved by numbering. If "a.doc" exists it
            ' becomes "a(2).doc", then "a(3).doc" if that is also taken. With nFlag 1 the name is
            ' kept and the existing attachment is overwritten.
            If nFlag <> 1 Then
                Dim n As Integer = 1
                While fLine(cName) >= 0
                    n += 1
                    cName = IO.Path.GetFileNameWithoutExtension(cFile) & "(" & n & ")" & IO.Path.GetExtension(cFile)
                End While
            End If
            Dim cErr1 As String = claDatumBusi.AddFileToLjwj(oWj8RowV, cBmc, cRqsj, cName, cFile)
            If cErr1 = "" Then
                Dim cLocal As String = claDatumBusi.GetLjwjJ(oWj8RowV, cBmc, cRqsj) & "\" & cName
                ' Text is extracted from the stored copy when it exists, otherwise from the source
                ' file.
                claDatumBusi.Wj1cUpdate(oWj8RowV, cBmc, cRqsj, If(IO.File.Exists(cLocal), cLocal, cFile), oExtractTex)
                ' When overwriting, the old line of the same name is removed before the new one is
                ' added, so each name appears once in the list.
                If fLine(cName) >= 0 Then aLines.RemoveAt(fLine(cName))
                aLines.Add(FInfoToFilenames(New IO.FileInfo(cFile), cName))
                ' The source is deleted only after it was added successfully.
                If IsMove Then IO.File.Delete(cFile)
            End If
            cErr &= cErr1
        Next
        ' Temporary files are deleted whether or not adding them succeeded.
        If aTempNewFj IsNot Nothing Then
            For Each cFile As String In aTempNewFj
                If IO.File.Exists(cFile) Then IO.File.Delete(cFile)
            Next
        End If
        '记录的附件清单（及修改人）
        Dim cTbName As String = "wj1_" & cBmc, cWhere As String = " Where rqsj='" & Replace(cRqsj, "'", "''") & "'"
        ' The list is written even when some steps failed, so it reflects only the operations that
        ' succeeded.
        claDatumBusi.ChangeTable(oWj8RowV, "Update " & cTbName & " Set filenames= ?" & cWhere, String.Join(vbCrLf, aLines.ToArray))
        If IsChanYhmc AndAlso oWj1Row.Table.Columns.Contains("yhname") Then
            claDatumBusi.ChangeTable(oWj8RowV, "Update " & cTbName & " Set yhname= ?" & cWhere, oWj8RowV("yhname").ToString.Trim)
        End If
        If cErr <> "" Then z_EndShowDia("附件管理有误：" & vbCrLf & cErr, 1)
    End Sub
End Module
